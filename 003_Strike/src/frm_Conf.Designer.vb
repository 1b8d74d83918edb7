Partial Public Class frm_Conf
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.Tab_Impostazioni = New System.Windows.Forms.TabControl()
        Me.Tab_Connessione = New System.Windows.Forms.TabPage()
        Me.KryptonPanel6 = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.KryptonLabel7 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txt_Password = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txt_LocalIP = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.KryptonLabel11 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel8 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txt_UserName = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.txt_BoardIP = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.KryptonLabel10 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel9 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txt_BoardPort = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.Tab_ConfigLaser = New System.Windows.Forms.TabPage()
        Me.KryptonLabel61 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_PipelineDelay = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel60 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel43 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel42 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel41 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel40 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel39 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel38 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel37 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel36 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel35 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_LaserOffDelayPendenza = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.num_LaserOnDelayPendenza = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel25 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel23 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbl_FreqMinima = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbl_freqMassima = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel21 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel12 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_PeriodoMassimo = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.num_LaserModulationDelay = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.num_PeriodoMinimo = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.num_PeriodoPreionizzazione = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.num_DutyPreionizzazione = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel4 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_FPKposition = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.num_FPKduration = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.num_DutyMassimo = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.num_LaserOffDelay = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.num_LaserEnableDelay = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.num_LaserEnableTimeout = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.num_LaserOnDelay = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.num_TimingResolution = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Tab_ConfigFocale = New System.Windows.Forms.TabPage()
        Me.KryptonPanel5 = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.KryptonLabel51 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_AreaLavoroXY = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel5 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_Kmm2BitXY = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel19 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbl_Max95XY = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbl_MaxXY = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel22 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.num_guadagnoZ = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.num_guadagnoY = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.num_guadagnoX = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel59 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_Rotazione = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.chk_InvertiX = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chk_InvertiY = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chk_InvertiZ = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.KryptonLabel6 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_Kmm2BitZ = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.lbl_max95Z = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel26 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel24 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbl_MaxZ = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.Tab_grafica = New System.Windows.Forms.TabPage()
        Me.KryptonPanel4 = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.KryptonLabel17 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.col_Sfondo = New ComponentFactory.Krypton.Toolkit.KryptonColorButton()
        Me.KryptonLabel20 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.Col_AssiXY = New ComponentFactory.Krypton.Toolkit.KryptonColorButton()
        Me.col_AngoliBoundingBox = New ComponentFactory.Krypton.Toolkit.KryptonColorButton()
        Me.KryptonLabel13 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel14 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel15 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel16 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.col_ObjBoundSelected = New ComponentFactory.Krypton.Toolkit.KryptonColorButton()
        Me.col_ObjBound = New ComponentFactory.Krypton.Toolkit.KryptonColorButton()
        Me.num_Kmm2Pix = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.Tab_ProfMarcatura = New System.Windows.Forms.TabPage()
        Me.KryptonPanel3 = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.num_PeriodoDefault = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel54 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel55 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_PotenzaDefault = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.num_variJumpLength = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel58 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_variJumpDelay = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel57 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.chk_variPolyDelay = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.KryptonLabel56 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_polyDelay = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.num_jumpDelay = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel52 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_markDelay = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel53 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Num_PixelAcc = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel45 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_RitardoRitornoAcapo = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel44 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.com_TriggerStart = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.KryptonLabel33 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.com_ModoStart = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.KryptonLabel34 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.KryptonSeparator2 = New ComponentFactory.Krypton.Toolkit.KryptonSeparator()
        Me.KryptonSeparator1 = New ComponentFactory.Krypton.Toolkit.KryptonSeparator()
        Me.KryptonLabel2 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_StepTimeJump = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel3 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_StepSizeJump = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel18 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbl_velocitaJump = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel28 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_StepTimeMark = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel29 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbl_VelocitaIngombro = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbl_VelocitaDefaultMark = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel30 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_StepSizeMark = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel31 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel27 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_StepSizeIng = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.num_StepTimeIng = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel32 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.Tab_IO = New System.Windows.Forms.TabPage()
        Me.grp = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.list_MapInput = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.col_Segnale = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_Funzione = New ComponentFactory.Krypton.Toolkit.KryptonDataGridViewComboBoxColumn()
        Me.chk_AbilitaInterlock = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chk_Interlock4 = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.KryptonHeader6 = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        Me.chk_Interlock1 = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chk_Interlock3 = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.chk_refreshIO = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.chk_Interlock2 = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.Panel_IO = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.Flag_StartMark = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.Flag_UserIn4 = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.Flag_UserIn3 = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.Flag_UserIn1 = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.Flag_UserIn2 = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.Flag_UserIn0 = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.KryptonHeader2 = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        Me.Flag_Interlock4 = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.Flag_Interlock2 = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.Flag_Interlock3 = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.Flag_Interlock1 = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.KryptonHeader1 = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        Me.Flag_MarkInProgress = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.Flag_Errore = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.Flag_JobActive = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.Flag_Busy = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.Flag_UserOut4 = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.Flag_UserOut2 = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.Flag_UserOut3 = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.Flag_UserOut1 = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.Tab_Macro = New System.Windows.Forms.TabPage()
        Me.KryptonPanel1 = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.KryptonHeader5 = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        Me.chk_Mcr_OnInterrupt = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.chk_Mcr_SpegniMacchina = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.KryptonHeader4 = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        Me.chk_Mcr_AccendiMacchina = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.chk_Mcr_PrimaMark = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.chk_Mcr_PrimaLayer = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.chk_Mcr_PrimaConnessione = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.chk_Mcr_DopoJob = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.chk_Mcr_DopoConnessione = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.chk_Mcr_DopoLayer = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.KryptonHeader3 = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        Me.chk_Mcr_PrimaJob = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.chk_Mcr_PrimaDisconnessione = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.chk_Mcr_PrimaObj = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.chk_Mcr_DopoMark = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.chk_Mcr_DopoDisconnessione = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.chk_Mcr_DopoObj = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.btn_compila = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btn_SalvaMacro = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.txt_Macro = New ComponentFactory.Krypton.Toolkit.KryptonRichTextBox()
        Me.List_error = New ComponentFactory.Krypton.Toolkit.KryptonListBox()
        Me.KryptonManager = New ComponentFactory.Krypton.Toolkit.KryptonManager(Me.components)
        Me.ColorDialog = New System.Windows.Forms.ColorDialog()
        Me.KryptonLabel46 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonNumericUpDown1 = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel47 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel48 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel49 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel50 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.btn_Salva = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        CType(Me.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel.SuspendLayout()
        Me.Tab_Impostazioni.SuspendLayout()
        Me.Tab_Connessione.SuspendLayout()
        CType(Me.KryptonPanel6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPanel6.SuspendLayout()
        Me.Tab_ConfigLaser.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tab_ConfigFocale.SuspendLayout()
        CType(Me.KryptonPanel5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPanel5.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Tab_grafica.SuspendLayout()
        CType(Me.KryptonPanel4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPanel4.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Tab_ProfMarcatura.SuspendLayout()
        CType(Me.KryptonPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPanel3.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.com_TriggerStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.com_ModoStart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        CType(Me.KryptonSeparator2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonSeparator1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tab_IO.SuspendLayout()
        CType(Me.grp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp.SuspendLayout()
        CType(Me.list_MapInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel_IO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_IO.SuspendLayout()
        Me.Tab_Macro.SuspendLayout()
        CType(Me.KryptonPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel
        '
        Me.Panel.Controls.Add(Me.btn_Salva)
        Me.Panel.Controls.Add(Me.Tab_Impostazioni)
        Me.Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel.Location = New System.Drawing.Point(0, 0)
        Me.Panel.Name = "Panel"
        Me.Panel.Size = New System.Drawing.Size(965, 560)
        Me.Panel.TabIndex = 0
        '
        'Tab_Impostazioni
        '
        Me.Tab_Impostazioni.Controls.Add(Me.Tab_Connessione)
        Me.Tab_Impostazioni.Controls.Add(Me.Tab_ConfigLaser)
        Me.Tab_Impostazioni.Controls.Add(Me.Tab_ConfigFocale)
        Me.Tab_Impostazioni.Controls.Add(Me.Tab_grafica)
        Me.Tab_Impostazioni.Controls.Add(Me.Tab_ProfMarcatura)
        Me.Tab_Impostazioni.Controls.Add(Me.Tab_IO)
        Me.Tab_Impostazioni.Controls.Add(Me.Tab_Macro)
        Me.Tab_Impostazioni.Location = New System.Drawing.Point(0, 1)
        Me.Tab_Impostazioni.Name = "Tab_Impostazioni"
        Me.Tab_Impostazioni.SelectedIndex = 0
        Me.Tab_Impostazioni.Size = New System.Drawing.Size(966, 516)
        Me.Tab_Impostazioni.TabIndex = 1
        '
        'Tab_Connessione
        '
        Me.Tab_Connessione.Controls.Add(Me.KryptonPanel6)
        Me.Tab_Connessione.Location = New System.Drawing.Point(4, 22)
        Me.Tab_Connessione.Name = "Tab_Connessione"
        Me.Tab_Connessione.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab_Connessione.Size = New System.Drawing.Size(958, 490)
        Me.Tab_Connessione.TabIndex = 0
        Me.Tab_Connessione.Text = "Connessione"
        Me.Tab_Connessione.UseVisualStyleBackColor = True
        '
        'KryptonPanel6
        '
        Me.KryptonPanel6.Controls.Add(Me.KryptonLabel7)
        Me.KryptonPanel6.Controls.Add(Me.txt_Password)
        Me.KryptonPanel6.Controls.Add(Me.txt_LocalIP)
        Me.KryptonPanel6.Controls.Add(Me.KryptonLabel11)
        Me.KryptonPanel6.Controls.Add(Me.KryptonLabel8)
        Me.KryptonPanel6.Controls.Add(Me.txt_UserName)
        Me.KryptonPanel6.Controls.Add(Me.txt_BoardIP)
        Me.KryptonPanel6.Controls.Add(Me.KryptonLabel10)
        Me.KryptonPanel6.Controls.Add(Me.KryptonLabel9)
        Me.KryptonPanel6.Controls.Add(Me.txt_BoardPort)
        Me.KryptonPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KryptonPanel6.Location = New System.Drawing.Point(3, 3)
        Me.KryptonPanel6.Name = "KryptonPanel6"
        Me.KryptonPanel6.Size = New System.Drawing.Size(952, 484)
        Me.KryptonPanel6.TabIndex = 27
        '
        'KryptonLabel7
        '
        Me.KryptonLabel7.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.BoldPanel
        Me.KryptonLabel7.Location = New System.Drawing.Point(3, 3)
        Me.KryptonLabel7.Name = "KryptonLabel7"
        Me.KryptonLabel7.Size = New System.Drawing.Size(88, 20)
        Me.KryptonLabel7.TabIndex = 17
        Me.KryptonLabel7.Values.Text = "Indirizzo IP PC"
        '
        'txt_Password
        '
        Me.txt_Password.Location = New System.Drawing.Point(147, 119)
        Me.txt_Password.Name = "txt_Password"
        Me.txt_Password.Size = New System.Drawing.Size(159, 20)
        Me.txt_Password.TabIndex = 26
        '
        'txt_LocalIP
        '
        Me.txt_LocalIP.Location = New System.Drawing.Point(147, 3)
        Me.txt_LocalIP.Name = "txt_LocalIP"
        Me.txt_LocalIP.Size = New System.Drawing.Size(159, 20)
        Me.txt_LocalIP.TabIndex = 18
        '
        'KryptonLabel11
        '
        Me.KryptonLabel11.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.BoldPanel
        Me.KryptonLabel11.Location = New System.Drawing.Point(3, 119)
        Me.KryptonLabel11.Name = "KryptonLabel11"
        Me.KryptonLabel11.Size = New System.Drawing.Size(62, 20)
        Me.KryptonLabel11.TabIndex = 25
        Me.KryptonLabel11.Values.Text = "Password"
        '
        'KryptonLabel8
        '
        Me.KryptonLabel8.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.BoldPanel
        Me.KryptonLabel8.Location = New System.Drawing.Point(3, 29)
        Me.KryptonLabel8.Name = "KryptonLabel8"
        Me.KryptonLabel8.Size = New System.Drawing.Size(113, 20)
        Me.KryptonLabel8.TabIndex = 19
        Me.KryptonLabel8.Values.Text = "Indirizzo IP Scheda"
        '
        'txt_UserName
        '
        Me.txt_UserName.Location = New System.Drawing.Point(147, 93)
        Me.txt_UserName.Name = "txt_UserName"
        Me.txt_UserName.Size = New System.Drawing.Size(159, 20)
        Me.txt_UserName.TabIndex = 24
        '
        'txt_BoardIP
        '
        Me.txt_BoardIP.Location = New System.Drawing.Point(147, 29)
        Me.txt_BoardIP.Name = "txt_BoardIP"
        Me.txt_BoardIP.Size = New System.Drawing.Size(159, 20)
        Me.txt_BoardIP.TabIndex = 20
        '
        'KryptonLabel10
        '
        Me.KryptonLabel10.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.BoldPanel
        Me.KryptonLabel10.Location = New System.Drawing.Point(3, 93)
        Me.KryptonLabel10.Name = "KryptonLabel10"
        Me.KryptonLabel10.Size = New System.Drawing.Size(84, 20)
        Me.KryptonLabel10.TabIndex = 23
        Me.KryptonLabel10.Values.Text = "Nome Utente"
        '
        'KryptonLabel9
        '
        Me.KryptonLabel9.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.BoldPanel
        Me.KryptonLabel9.Location = New System.Drawing.Point(3, 55)
        Me.KryptonLabel9.Name = "KryptonLabel9"
        Me.KryptonLabel9.Size = New System.Drawing.Size(138, 20)
        Me.KryptonLabel9.TabIndex = 21
        Me.KryptonLabel9.Values.Text = "Porta di comunicazione"
        '
        'txt_BoardPort
        '
        Me.txt_BoardPort.Location = New System.Drawing.Point(147, 55)
        Me.txt_BoardPort.Name = "txt_BoardPort"
        Me.txt_BoardPort.Size = New System.Drawing.Size(159, 20)
        Me.txt_BoardPort.TabIndex = 22
        '
        'Tab_ConfigLaser
        '
        Me.Tab_ConfigLaser.Controls.Add(Me.KryptonLabel61)
        Me.Tab_ConfigLaser.Controls.Add(Me.num_PipelineDelay)
        Me.Tab_ConfigLaser.Controls.Add(Me.KryptonLabel60)
        Me.Tab_ConfigLaser.Controls.Add(Me.KryptonLabel43)
        Me.Tab_ConfigLaser.Controls.Add(Me.KryptonLabel42)
        Me.Tab_ConfigLaser.Controls.Add(Me.KryptonLabel41)
        Me.Tab_ConfigLaser.Controls.Add(Me.KryptonLabel40)
        Me.Tab_ConfigLaser.Controls.Add(Me.KryptonLabel39)
        Me.Tab_ConfigLaser.Controls.Add(Me.KryptonLabel38)
        Me.Tab_ConfigLaser.Controls.Add(Me.KryptonLabel37)
        Me.Tab_ConfigLaser.Controls.Add(Me.KryptonLabel36)
        Me.Tab_ConfigLaser.Controls.Add(Me.KryptonLabel35)
        Me.Tab_ConfigLaser.Controls.Add(Me.num_LaserOffDelayPendenza)
        Me.Tab_ConfigLaser.Controls.Add(Me.num_LaserOnDelayPendenza)
        Me.Tab_ConfigLaser.Controls.Add(Me.KryptonLabel25)
        Me.Tab_ConfigLaser.Controls.Add(Me.KryptonLabel23)
        Me.Tab_ConfigLaser.Controls.Add(Me.lbl_FreqMinima)
        Me.Tab_ConfigLaser.Controls.Add(Me.lbl_freqMassima)
        Me.Tab_ConfigLaser.Controls.Add(Me.KryptonLabel21)
        Me.Tab_ConfigLaser.Controls.Add(Me.KryptonLabel1)
        Me.Tab_ConfigLaser.Controls.Add(Me.KryptonLabel12)
        Me.Tab_ConfigLaser.Controls.Add(Me.num_PeriodoMassimo)
        Me.Tab_ConfigLaser.Controls.Add(Me.num_LaserModulationDelay)
        Me.Tab_ConfigLaser.Controls.Add(Me.num_PeriodoMinimo)
        Me.Tab_ConfigLaser.Controls.Add(Me.num_PeriodoPreionizzazione)
        Me.Tab_ConfigLaser.Controls.Add(Me.num_DutyPreionizzazione)
        Me.Tab_ConfigLaser.Controls.Add(Me.KryptonLabel4)
        Me.Tab_ConfigLaser.Controls.Add(Me.num_FPKposition)
        Me.Tab_ConfigLaser.Controls.Add(Me.num_FPKduration)
        Me.Tab_ConfigLaser.Controls.Add(Me.num_DutyMassimo)
        Me.Tab_ConfigLaser.Controls.Add(Me.num_LaserOffDelay)
        Me.Tab_ConfigLaser.Controls.Add(Me.num_LaserEnableDelay)
        Me.Tab_ConfigLaser.Controls.Add(Me.num_LaserEnableTimeout)
        Me.Tab_ConfigLaser.Controls.Add(Me.num_LaserOnDelay)
        Me.Tab_ConfigLaser.Controls.Add(Me.num_TimingResolution)
        Me.Tab_ConfigLaser.Controls.Add(Me.PictureBox1)
        Me.Tab_ConfigLaser.Location = New System.Drawing.Point(4, 22)
        Me.Tab_ConfigLaser.Name = "Tab_ConfigLaser"
        Me.Tab_ConfigLaser.Size = New System.Drawing.Size(958, 490)
        Me.Tab_ConfigLaser.TabIndex = 2
        Me.Tab_ConfigLaser.Text = "Configurazione Laser"
        Me.Tab_ConfigLaser.UseVisualStyleBackColor = True
        '
        'KryptonLabel61
        '
        Me.KryptonLabel61.Location = New System.Drawing.Point(726, 226)
        Me.KryptonLabel61.Name = "KryptonLabel61"
        Me.KryptonLabel61.Size = New System.Drawing.Size(142, 20)
        Me.KryptonLabel61.TabIndex = 46
        Me.KryptonLabel61.Values.Text = "Laser Pipeline Delay (µs)"
        '
        'num_PipelineDelay
        '
        Me.num_PipelineDelay.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.num_PipelineDelay.Location = New System.Drawing.Point(874, 226)
        Me.num_PipelineDelay.Maximum = New Decimal(New Integer() {4000, 0, 0, 0})
        Me.num_PipelineDelay.Name = "num_PipelineDelay"
        Me.num_PipelineDelay.Size = New System.Drawing.Size(62, 22)
        Me.num_PipelineDelay.TabIndex = 45
        Me.num_PipelineDelay.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'KryptonLabel60
        '
        Me.KryptonLabel60.Location = New System.Drawing.Point(776, 15)
        Me.KryptonLabel60.Name = "KryptonLabel60"
        Me.KryptonLabel60.Size = New System.Drawing.Size(66, 20)
        Me.KryptonLabel60.TabIndex = 44
        Me.KryptonLabel60.Values.Text = "Tipo Laser"
        '
        'KryptonLabel43
        '
        Me.KryptonLabel43.Location = New System.Drawing.Point(122, 412)
        Me.KryptonLabel43.Name = "KryptonLabel43"
        Me.KryptonLabel43.Size = New System.Drawing.Size(21, 20)
        Me.KryptonLabel43.TabIndex = 43
        Me.KryptonLabel43.Values.Text = "%"
        '
        'KryptonLabel42
        '
        Me.KryptonLabel42.Location = New System.Drawing.Point(253, 411)
        Me.KryptonLabel42.Name = "KryptonLabel42"
        Me.KryptonLabel42.Size = New System.Drawing.Size(23, 20)
        Me.KryptonLabel42.TabIndex = 42
        Me.KryptonLabel42.Values.Text = "µs"
        '
        'KryptonLabel41
        '
        Me.KryptonLabel41.Location = New System.Drawing.Point(374, 350)
        Me.KryptonLabel41.Name = "KryptonLabel41"
        Me.KryptonLabel41.Size = New System.Drawing.Size(23, 20)
        Me.KryptonLabel41.TabIndex = 41
        Me.KryptonLabel41.Values.Text = "ns"
        '
        'KryptonLabel40
        '
        Me.KryptonLabel40.Location = New System.Drawing.Point(160, 302)
        Me.KryptonLabel40.Name = "KryptonLabel40"
        Me.KryptonLabel40.Size = New System.Drawing.Size(23, 20)
        Me.KryptonLabel40.TabIndex = 40
        Me.KryptonLabel40.Values.Text = "ns"
        '
        'KryptonLabel39
        '
        Me.KryptonLabel39.Location = New System.Drawing.Point(471, 299)
        Me.KryptonLabel39.Name = "KryptonLabel39"
        Me.KryptonLabel39.Size = New System.Drawing.Size(23, 20)
        Me.KryptonLabel39.TabIndex = 39
        Me.KryptonLabel39.Values.Text = "ns"
        '
        'KryptonLabel38
        '
        Me.KryptonLabel38.Location = New System.Drawing.Point(662, 201)
        Me.KryptonLabel38.Name = "KryptonLabel38"
        Me.KryptonLabel38.Size = New System.Drawing.Size(26, 20)
        Me.KryptonLabel38.TabIndex = 38
        Me.KryptonLabel38.Values.Text = "ms"
        '
        'KryptonLabel37
        '
        Me.KryptonLabel37.Location = New System.Drawing.Point(438, 173)
        Me.KryptonLabel37.Name = "KryptonLabel37"
        Me.KryptonLabel37.Size = New System.Drawing.Size(23, 20)
        Me.KryptonLabel37.TabIndex = 37
        Me.KryptonLabel37.Values.Text = "µs"
        '
        'KryptonLabel36
        '
        Me.KryptonLabel36.Location = New System.Drawing.Point(205, 192)
        Me.KryptonLabel36.Name = "KryptonLabel36"
        Me.KryptonLabel36.Size = New System.Drawing.Size(26, 20)
        Me.KryptonLabel36.TabIndex = 36
        Me.KryptonLabel36.Values.Text = "ms"
        '
        'KryptonLabel35
        '
        Me.KryptonLabel35.Location = New System.Drawing.Point(439, 84)
        Me.KryptonLabel35.Name = "KryptonLabel35"
        Me.KryptonLabel35.Size = New System.Drawing.Size(23, 20)
        Me.KryptonLabel35.TabIndex = 35
        Me.KryptonLabel35.Values.Text = "µs"
        '
        'num_LaserOffDelayPendenza
        '
        Me.num_LaserOffDelayPendenza.DecimalPlaces = 6
        Me.num_LaserOffDelayPendenza.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.num_LaserOffDelayPendenza.Location = New System.Drawing.Point(363, 200)
        Me.num_LaserOffDelayPendenza.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.num_LaserOffDelayPendenza.Name = "num_LaserOffDelayPendenza"
        Me.num_LaserOffDelayPendenza.Size = New System.Drawing.Size(74, 22)
        Me.num_LaserOffDelayPendenza.TabIndex = 34
        '
        'num_LaserOnDelayPendenza
        '
        Me.num_LaserOnDelayPendenza.DecimalPlaces = 6
        Me.num_LaserOnDelayPendenza.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.num_LaserOnDelayPendenza.Location = New System.Drawing.Point(363, 111)
        Me.num_LaserOnDelayPendenza.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.num_LaserOnDelayPendenza.Name = "num_LaserOnDelayPendenza"
        Me.num_LaserOnDelayPendenza.Size = New System.Drawing.Size(74, 22)
        Me.num_LaserOnDelayPendenza.TabIndex = 33
        '
        'KryptonLabel25
        '
        Me.KryptonLabel25.Location = New System.Drawing.Point(731, 200)
        Me.KryptonLabel25.Name = "KryptonLabel25"
        Me.KryptonLabel25.Size = New System.Drawing.Size(137, 20)
        Me.KryptonLabel25.TabIndex = 32
        Me.KryptonLabel25.Values.Text = "Frequenza Minima (Hz)"
        '
        'KryptonLabel23
        '
        Me.KryptonLabel23.Location = New System.Drawing.Point(731, 148)
        Me.KryptonLabel23.Name = "KryptonLabel23"
        Me.KryptonLabel23.Size = New System.Drawing.Size(143, 20)
        Me.KryptonLabel23.TabIndex = 31
        Me.KryptonLabel23.Values.Text = "Frequenza Massima (Hz)"
        '
        'lbl_FreqMinima
        '
        Me.lbl_FreqMinima.Location = New System.Drawing.Point(880, 200)
        Me.lbl_FreqMinima.Name = "lbl_FreqMinima"
        Me.lbl_FreqMinima.Size = New System.Drawing.Size(17, 20)
        Me.lbl_FreqMinima.TabIndex = 30
        Me.lbl_FreqMinima.Values.Text = "1"
        '
        'lbl_freqMassima
        '
        Me.lbl_freqMassima.Location = New System.Drawing.Point(880, 148)
        Me.lbl_freqMassima.Name = "lbl_freqMassima"
        Me.lbl_freqMassima.Size = New System.Drawing.Size(17, 20)
        Me.lbl_freqMassima.TabIndex = 29
        Me.lbl_freqMassima.Values.Text = "1"
        '
        'KryptonLabel21
        '
        Me.KryptonLabel21.Location = New System.Drawing.Point(731, 174)
        Me.KryptonLabel21.Name = "KryptonLabel21"
        Me.KryptonLabel21.Size = New System.Drawing.Size(128, 20)
        Me.KryptonLabel21.TabIndex = 28
        Me.KryptonLabel21.Values.Text = "Periodo Massimo (µs)"
        '
        'KryptonLabel1
        '
        Me.KryptonLabel1.Location = New System.Drawing.Point(731, 122)
        Me.KryptonLabel1.Name = "KryptonLabel1"
        Me.KryptonLabel1.Size = New System.Drawing.Size(122, 20)
        Me.KryptonLabel1.TabIndex = 27
        Me.KryptonLabel1.Values.Text = "Periodo Minimo (µs)"
        '
        'KryptonLabel12
        '
        Me.KryptonLabel12.Location = New System.Drawing.Point(757, 41)
        Me.KryptonLabel12.Name = "KryptonLabel12"
        Me.KryptonLabel12.Size = New System.Drawing.Size(102, 20)
        Me.KryptonLabel12.TabIndex = 25
        Me.KryptonLabel12.Values.Text = "Laser Timing (ns)"
        '
        'num_PeriodoMassimo
        '
        Me.num_PeriodoMassimo.DecimalPlaces = 3
        Me.num_PeriodoMassimo.Location = New System.Drawing.Point(865, 174)
        Me.num_PeriodoMassimo.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.num_PeriodoMassimo.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.num_PeriodoMassimo.Name = "num_PeriodoMassimo"
        Me.num_PeriodoMassimo.Size = New System.Drawing.Size(62, 22)
        Me.num_PeriodoMassimo.TabIndex = 2
        Me.num_PeriodoMassimo.Value = New Decimal(New Integer() {1, 0, 0, 196608})
        '
        'num_LaserModulationDelay
        '
        Me.num_LaserModulationDelay.Location = New System.Drawing.Point(302, 349)
        Me.num_LaserModulationDelay.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.num_LaserModulationDelay.Name = "num_LaserModulationDelay"
        Me.num_LaserModulationDelay.Size = New System.Drawing.Size(72, 22)
        Me.num_LaserModulationDelay.TabIndex = 24
        '
        'num_PeriodoMinimo
        '
        Me.num_PeriodoMinimo.DecimalPlaces = 3
        Me.num_PeriodoMinimo.Location = New System.Drawing.Point(865, 122)
        Me.num_PeriodoMinimo.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.num_PeriodoMinimo.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.num_PeriodoMinimo.Name = "num_PeriodoMinimo"
        Me.num_PeriodoMinimo.Size = New System.Drawing.Size(62, 22)
        Me.num_PeriodoMinimo.TabIndex = 1
        Me.num_PeriodoMinimo.Value = New Decimal(New Integer() {1, 0, 0, 196608})
        '
        'num_PeriodoPreionizzazione
        '
        Me.num_PeriodoPreionizzazione.Location = New System.Drawing.Point(179, 410)
        Me.num_PeriodoPreionizzazione.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.num_PeriodoPreionizzazione.Name = "num_PeriodoPreionizzazione"
        Me.num_PeriodoPreionizzazione.Size = New System.Drawing.Size(73, 22)
        Me.num_PeriodoPreionizzazione.TabIndex = 6
        '
        'num_DutyPreionizzazione
        '
        Me.num_DutyPreionizzazione.DecimalPlaces = 2
        Me.num_DutyPreionizzazione.Location = New System.Drawing.Point(60, 411)
        Me.num_DutyPreionizzazione.Name = "num_DutyPreionizzazione"
        Me.num_DutyPreionizzazione.Size = New System.Drawing.Size(62, 22)
        Me.num_DutyPreionizzazione.TabIndex = 7
        '
        'KryptonLabel4
        '
        Me.KryptonLabel4.Location = New System.Drawing.Point(748, 81)
        Me.KryptonLabel4.Name = "KryptonLabel4"
        Me.KryptonLabel4.Size = New System.Drawing.Size(109, 20)
        Me.KryptonLabel4.TabIndex = 14
        Me.KryptonLabel4.Values.Text = "Duty Massimo (%)"
        '
        'num_FPKposition
        '
        Me.num_FPKposition.Location = New System.Drawing.Point(88, 300)
        Me.num_FPKposition.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.num_FPKposition.Minimum = New Decimal(New Integer() {10000000, 0, 0, -2147483648})
        Me.num_FPKposition.Name = "num_FPKposition"
        Me.num_FPKposition.Size = New System.Drawing.Size(71, 22)
        Me.num_FPKposition.TabIndex = 17
        '
        'num_FPKduration
        '
        Me.num_FPKduration.Location = New System.Drawing.Point(399, 298)
        Me.num_FPKduration.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.num_FPKduration.Name = "num_FPKduration"
        Me.num_FPKduration.Size = New System.Drawing.Size(71, 22)
        Me.num_FPKduration.TabIndex = 18
        '
        'num_DutyMassimo
        '
        Me.num_DutyMassimo.DecimalPlaces = 2
        Me.num_DutyMassimo.Location = New System.Drawing.Point(863, 81)
        Me.num_DutyMassimo.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.num_DutyMassimo.Name = "num_DutyMassimo"
        Me.num_DutyMassimo.Size = New System.Drawing.Size(62, 22)
        Me.num_DutyMassimo.TabIndex = 3
        Me.num_DutyMassimo.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'num_LaserOffDelay
        '
        Me.num_LaserOffDelay.Location = New System.Drawing.Point(363, 172)
        Me.num_LaserOffDelay.Maximum = New Decimal(New Integer() {35000, 0, 0, 0})
        Me.num_LaserOffDelay.Minimum = New Decimal(New Integer() {35000, 0, 0, -2147483648})
        Me.num_LaserOffDelay.Name = "num_LaserOffDelay"
        Me.num_LaserOffDelay.Size = New System.Drawing.Size(74, 22)
        Me.num_LaserOffDelay.TabIndex = 23
        '
        'num_LaserEnableDelay
        '
        Me.num_LaserEnableDelay.Location = New System.Drawing.Point(141, 191)
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub
End Class
