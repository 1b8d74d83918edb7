Partial Class frm_main
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_main))
        Me.Panel_Main = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.grp_Esegui = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.Panel_Esegui = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.txt_OffsetField = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.num_velocitaMOTF = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.com_DirezioneMOTF = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btn_EseguiContinuo = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btn_Ingombro = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.lbl_tm = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.Pic_Busy = New System.Windows.Forms.PictureBox()
        Me.KryptonLabel17 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.lbl_DurataObj = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel15 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.btn_marcaLayer = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btn_marcaTutto = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btn_marcaObj = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.Bar_main = New System.Windows.Forms.ProgressBar()
        Me.btn_stoplaser = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.KryptonPanel2 = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.grp_Penne = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btn_UtilityPenne = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.Panel_Penne = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.list_Penne = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.grp_Oggetti = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.Panel_Oggetti = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.btn_NewObj = New ComponentFactory.Krypton.Toolkit.KryptonDropButton()
        Me.conMenu_AddObj = New ComponentFactory.Krypton.Toolkit.KryptonContextMenu()
        Me.KryptonContextMenuItems3 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems()
        Me.conMenuItem_ObjStandard = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.conMenuItem_BigBMP = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.btn_SpostaObjGiu = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btn_SpostaObjSu = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btn_DeleteObj = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.List_Obj = New ComponentFactory.Krypton.Toolkit.KryptonListBox()
        Me.Panel_Draw = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.btn_EliminaLayer = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btn_AddLayer = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.Tab_Layer = New System.Windows.Forms.TabControl()
        Me.Tab_PageLayer1 = New System.Windows.Forms.TabPage()
        Me.pic = New System.Windows.Forms.PictureBox()
        Me.PanelMenu = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.grp_Interlock = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.KryptonPanel5 = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.list_Interlock = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.Ora = New ComponentFactory.Krypton.Toolkit.KryptonDataGridViewTextBoxColumn()
        Me.col_Interlock = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.KryptonDataGridView1 = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.grp_PropSpec = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.KryptonPanel1 = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.Panel_Imm = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.chk_ImmBloccaProporzioniDPI = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.btn_ImmScalaDimDPI = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.num_ImmPrecisione = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel14 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel12 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.com_ImmDirezioneRaster = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.chk_ImmBloccaAsseY = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.com_ImmFiltroRiscala = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.KryptonLabel3 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.btn_ImmRiscala = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.chk_ImmSaltaBianchi = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.KryptonLabel10 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.chk_ImmInvertiColori = New ComponentFactory.Krypton.Toolkit.KryptonCheckBox()
        Me.num_ImmDpiX = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.num_ImmEsposizioneMin = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel4 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel2 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_ImmDpiY = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.num_ImmPixelAcc = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.grp_PropOggetto = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.Panel_Comuni = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.btn_ScalaDimPerc = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.KryptonLabel13 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_Step = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.chk_BloccaProporzioni = New ComponentFactory.Krypton.Toolkit.KryptonCheckButton()
        Me.KryptonLabel11 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_Ripetizioni = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_posZ = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel6 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_Rotazione = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.num_Width = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel7 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel9 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.num_Height = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.num_posX = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.num_posY = New ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown()
        Me.KryptonLabel5 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel8 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.grp_Job = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btn_Nuovo = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btn_Apri = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btn_SalvaJob = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.KryptonPanel4 = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.grp_Configurazione = New ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup()
        Me.btn_Configura = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.btn_OnOffMacchina = New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup()
        Me.KryptonPanel3 = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.KryptonManager = New ComponentFactory.Krypton.Toolkit.KryptonManager(Me.components)
        Me.OpenJob = New System.Windows.Forms.OpenFileDialog()
        Me.SaveJob = New System.Windows.Forms.SaveFileDialog()
        Me.ImportFile = New System.Windows.Forms.OpenFileDialog()
        Me.ButtonSpecAny2 = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny()
        Me.conMenu_Penne = New ComponentFactory.Krypton.Toolkit.KryptonContextMenu()
        Me.KryptonContextMenuItems1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems()
        Me.ConMenuItem_ImgLimitaPotenza = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.ConMenuItem_ImgRipristinaPotenza = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItem1 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuSeparator3 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.SelectFolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.KryptonContextMenuItems2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuItem2 = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonBreadCrumbItem1 = New ComponentFactory.Krypton.Toolkit.KryptonBreadCrumbItem()
        Me.KryptonBreadCrumbItem2 = New ComponentFactory.Krypton.Toolkit.KryptonBreadCrumbItem()
        Me.KryptonBreadCrumbItem4 = New ComponentFactory.Krypton.Toolkit.KryptonBreadCrumbItem()
        Me.KryptonBreadCrumbItem5 = New ComponentFactory.Krypton.Toolkit.KryptonBreadCrumbItem()
        Me.KryptonBreadCrumbItem3 = New ComponentFactory.Krypton.Toolkit.KryptonBreadCrumbItem()
        Me.KryptonBreadCrumbItem6 = New ComponentFactory.Krypton.Toolkit.KryptonBreadCrumbItem()
        Me.KryptonBreadCrumbItem8 = New ComponentFactory.Krypton.Toolkit.KryptonBreadCrumbItem()
        Me.KryptonBreadCrumbItem10 = New ComponentFactory.Krypton.Toolkit.KryptonBreadCrumbItem()
        Me.KryptonBreadCrumbItem7 = New ComponentFactory.Krypton.Toolkit.KryptonBreadCrumbItem()
        Me.KryptonBreadCrumbItem9 = New ComponentFactory.Krypton.Toolkit.KryptonBreadCrumbItem()
        CType(Me.Panel_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Main.SuspendLayout()
        CType(Me.grp_Esegui, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grp_Esegui.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Esegui.Panel.SuspendLayout()
        Me.grp_Esegui.SuspendLayout()
        CType(Me.Panel_Esegui, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Esegui.SuspendLayout()
        CType(Me.com_DirezioneMOTF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_Busy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPanel2.SuspendLayout()
        CType(Me.grp_Penne, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grp_Penne.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Penne.Panel.SuspendLayout()
        Me.grp_Penne.SuspendLayout()
        CType(Me.Panel_Penne, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Penne.SuspendLayout()
        CType(Me.list_Penne, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grp_Oggetti, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grp_Oggetti.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Oggetti.Panel.SuspendLayout()
        Me.grp_Oggetti.SuspendLayout()
        CType(Me.Panel_Oggetti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Oggetti.SuspendLayout()
        CType(Me.Panel_Draw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Draw.SuspendLayout()
        Me.Tab_Layer.SuspendLayout()
        CType(Me.pic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelMenu.SuspendLayout()
        CType(Me.grp_Interlock, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grp_Interlock.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Interlock.Panel.SuspendLayout()
        Me.grp_Interlock.SuspendLayout()
        CType(Me.KryptonPanel5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPanel5.SuspendLayout()
        CType(Me.list_Interlock, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KryptonDataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grp_PropSpec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grp_PropSpec.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_PropSpec.Panel.SuspendLayout()
        Me.grp_PropSpec.SuspendLayout()
        CType(Me.KryptonPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPanel1.SuspendLayout()
        CType(Me.Panel_Imm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Imm.SuspendLayout()
        CType(Me.com_ImmDirezioneRaster, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.com_ImmFiltroRiscala, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grp_PropOggetto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grp_PropOggetto.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_PropOggetto.Panel.SuspendLayout()
        Me.grp_PropOggetto.SuspendLayout()
        CType(Me.Panel_Comuni, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Comuni.SuspendLayout()
        CType(Me.grp_Job, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grp_Job.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Job.Panel.SuspendLayout()
        Me.grp_Job.SuspendLayout()
        CType(Me.KryptonPanel4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grp_Configurazione, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grp_Configurazione.Panel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Configurazione.Panel.SuspendLayout()
        Me.grp_Configurazione.SuspendLayout()
        CType(Me.KryptonPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel_Main
        '
        Me.Panel_Main.AllowDrop = True
        Me.Panel_Main.Controls.Add(Me.grp_Esegui)
        Me.Panel_Main.Controls.Add(Me.KryptonPanel2)
        Me.Panel_Main.Controls.Add(Me.Panel_Draw)
        Me.Panel_Main.Controls.Add(Me.PanelMenu)
        Me.Panel_Main.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Main.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Main.Name = "Panel_Main"
        Me.Panel_Main.Size = New System.Drawing.Size(1026, 823)
        Me.Panel_Main.TabIndex = 0
        '
        'grp_Esegui
        '
        Me.grp_Esegui.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_Esegui.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Secondary
        Me.grp_Esegui.HeaderVisiblePrimary = False
        Me.grp_Esegui.HeaderVisibleSecondary = False
        Me.grp_Esegui.Location = New System.Drawing.Point(0, 739)
        Me.grp_Esegui.Name = "grp_Esegui"
        '
        'grp_Esegui.Panel
        '
        Me.grp_Esegui.Panel.Controls.Add(Me.Panel_Esegui)
        Me.grp_Esegui.Size = New System.Drawing.Size(1023, 81)
        Me.grp_Esegui.StateCommon.HeaderPrimary.Content.LongText.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grp_Esegui.TabIndex = 12
        Me.grp_Esegui.ValuesPrimary.Heading = "Esecuzione"
        '
        'Panel_Esegui
        '
        Me.Panel_Esegui.AutoSize = True
        Me.Panel_Esegui.Controls.Add(Me.txt_OffsetField)
        Me.Panel_Esegui.Controls.Add(Me.num_velocitaMOTF)
        Me.Panel_Esegui.Controls.Add(Me.com_DirezioneMOTF)
        Me.Panel_Esegui.Controls.Add(Me.Button1)
        Me.Panel_Esegui.Controls.Add(Me.btn_EseguiContinuo)
        Me.Panel_Esegui.Controls.Add(Me.btn_Ingombro)
        Me.Panel_Esegui.Controls.Add(Me.lbl_tm)
        Me.Panel_Esegui.Controls.Add(Me.Pic_Busy)
        Me.Panel_Esegui.Controls.Add(Me.KryptonLabel17)
        Me.Panel_Esegui.Controls.Add(Me.lbl_DurataObj)
        Me.Panel_Esegui.Controls.Add(Me.KryptonLabel15)
        Me.Panel_Esegui.Controls.Add(Me.btn_marcaLayer)
        Me.Panel_Esegui.Controls.Add(Me.btn_marcaTutto)
        Me.Panel_Esegui.Controls.Add(Me.btn_marcaObj)
        Me.Panel_Esegui.Controls.Add(Me.Bar_main)
        Me.Panel_Esegui.Controls.Add(Me.btn_stoplaser)
        Me.Panel_Esegui.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Esegui.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Esegui.Name = "Panel_Esegui"
        Me.Panel_Esegui.Size = New System.Drawing.Size(1021, 79)
        Me.Panel_Esegui.TabIndex = 21
        '
        'txt_OffsetField
        '
        Me.txt_OffsetField.Location = New System.Drawing.Point(643, 56)
        Me.txt_OffsetField.Name = "txt_OffsetField"
        Me.txt_OffsetField.Size = New System.Drawing.Size(94, 20)
        Me.txt_OffsetField.TabIndex = 61
        Me.txt_OffsetField.Text = "0,0"
        Me.txt_OffsetField.Visible = False
        '
        'num_velocitaMOTF
        '
        Me.num_velocitaMOTF.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.num_velocitaMOTF.Location = New System.Drawing.Point(743, 54)
        Me.num_velocitaMOTF.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.num_velocitaMOTF.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.num_velocitaMOTF.Name = "num_velocitaMOTF"
        Me.num_velocitaMOTF.Size = New System.Drawing.Size(62, 22)
        Me.num_velocitaMOTF.TabIndex = 60
        Me.num_velocitaMOTF.Value = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.num_velocitaMOTF.Visible = False
        '
        'com_DirezioneMOTF
        '
        Me.com_DirezioneMOTF.DropDownWidth = 68
        Me.com_DirezioneMOTF.Items.AddRange(New Object() {"0", "90", "180", "270"})
        Me.com_DirezioneMOTF.Location = New System.Drawing.Point(812, 55)
        Me.com_DirezioneMOTF.Name = "com_DirezioneMOTF"
        Me.com_DirezioneMOTF.Size = New System.Drawing.Size(68, 21)
        Me.com_DirezioneMOTF.TabIndex = 59
        Me.com_DirezioneMOTF.Text = "0"
        Me.com_DirezioneMOTF.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(813, 9)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(67, 29)
        Me.Button1.TabIndex = 58
        Me.Button1.Text = "Marca FLY"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'btn_EseguiContinuo
        '
        Me.btn_EseguiContinuo.Location = New System.Drawing.Point(886, 42)
        Me.btn_EseguiContinuo.Name = "btn_EseguiContinuo"
        Me.btn_EseguiContinuo.Size = New System.Drawing.Size(126, 34)
        Me.btn_EseguiContinuo.TabIndex = 57
        Me.btn_EseguiContinuo.Values.Text = "Ciclo Continuo"
        '
        'btn_Ingombro
        '
        Me.btn_Ingombro.Location = New System.Drawing.Point(886, 4)
        Me.btn_Ingombro.Name = "btn_Ingombro"
        Me.btn_Ingombro.Size = New System.Drawing.Size(126, 34)
        Me.btn_Ingombro.TabIndex = 50
        Me.btn_Ingombro.Values.Text = "Ingombro (F11)"
        '
        'lbl_tm
        '
        Me.lbl_tm.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.GroupBoxCaption
        Me.lbl_tm.Location = New System.Drawing.Point(760, 40)
        Me.lbl_tm.Name = "lbl_tm"
        Me.lbl_tm.Size = New System.Drawing.Size(45, 22)
        Me.lbl_tm.TabIndex = 52
        Me.lbl_tm.Values.Text = "0.0 s"
        '
        'Pic_Busy
        '
        Me.Pic_Busy.BackColor = System.Drawing.Color.Transparent
        Me.Pic_Busy.Location = New System.Drawing.Point(551, 16)
        Me.Pic_Busy.Name = "Pic_Busy"
        Me.Pic_Busy.Size = New System.Drawing.Size(50, 50)
        Me.Pic_Busy.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Pic_Busy.TabIndex = 47
        Me.Pic_Busy.TabStop = False
        '
        'KryptonLabel17
        '
        Me.KryptonLabel17.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.GroupBoxCaption
        Me.KryptonLabel17.Location = New System.Drawing.Point(609, 40)
        Me.KryptonLabel17.Name = "KryptonLabel17"
        Me.KryptonLabel17.Size = New System.Drawing.Size(161, 22)
        Me.KryptonLabel17.TabIndex = 51
        Me.KryptonLabel17.Values.Text = "Durata Marcatura Stimata"
        '
        'lbl_DurataObj
        '
        Me.lbl_DurataObj.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.GroupBoxCaption
        Me.lbl_DurataObj.Location = New System.Drawing.Point(748, 19)
        Me.lbl_DurataObj.Name = "lbl_DurataObj"
        Me.lbl_DurataObj.Size = New System.Drawing.Size(45, 22)
        Me.lbl_DurataObj.TabIndex = 50
        Me.lbl_DurataObj.Values.Text = "0.0 s"
        '
        'KryptonLabel15
        '
        Me.KryptonLabel15.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.GroupBoxCaption
        Me.KryptonLabel15.Location = New System.Drawing.Point(607, 19)
        Me.KryptonLabel15.Name = "KryptonLabel15"
        Me.KryptonLabel15.Size = New System.Drawing.Size(147, 22)
        Me.KryptonLabel15.TabIndex = 49
        Me.KryptonLabel15.Values.Text = "Durata Ultimo Oggetto"
        '
        'btn_marcaLayer
        '
        Me.btn_marcaLayer.Location = New System.Drawing.Point(140, 9)
        Me.btn_marcaLayer.Name = "btn_marcaLayer"
        Me.btn_marcaLayer.Size = New System.Drawing.Size(126, 32)
        Me.btn_marcaLayer.TabIndex = 27
        Me.btn_marcaLayer.Values.Text = "Marca Layer (F10)"
        '
        'btn_marcaTutto
        '
        Me.btn_marcaTutto.Location = New System.Drawing.Point(272, 9)
        Me.btn_marcaTutto.Name = "btn_marcaTutto"
        Me.btn_marcaTutto.Size = New System.Drawing.Size(126, 32)
        Me.btn_marcaTutto.TabIndex = 2
        Me.btn_marcaTutto.Values.Text = "Marca Tutto"
        '
        'btn_marcaObj
        '
        Me.btn_marcaObj.Location = New System.Drawing.Point(8, 9)
        Me.btn_marcaObj.Name = "btn_marcaObj"
        Me.btn_marcaObj.Size = New System.Drawing.Size(126, 32)
        Me.btn_marcaObj.TabIndex = 1
        Me.btn_marcaObj.Values.Text = "Marca Oggetto (F9)"
        '
        'Bar_main
        '
        Me.Bar_main.Location = New System.Drawing.Point(8, 48)
        Me.Bar_main.Name = "Bar_main"
        Me.Bar_main.Size = New System.Drawing.Size(391, 24)
        Me.Bar_main.Step = 1
        Me.Bar_main.TabIndex = 26
        '
        'btn_stoplaser
        '
        Me.btn_stoplaser.Location = New System.Drawing.Point(402, 5)
        Me.btn_stoplaser.Name = "btn_stoplaser"
        Me.btn_stoplaser.Size = New System.Drawing.Size(144, 67)
        Me.btn_stoplaser.TabIndex = 3
        Me.btn_stoplaser.Values.Image = My.Resources.Resources.Stop30x30
        Me.btn_stoplaser.Values.Text = "STOP/RESET (F12)"
        '
        'KryptonPanel2
        '
        Me.KryptonPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KryptonPanel2.Controls.Add(Me.grp_Penne)
        Me.KryptonPanel2.Controls.Add(Me.grp_Oggetti)
        Me.KryptonPanel2.Location = New System.Drawing.Point(769, 6)
        Me.KryptonPanel2.Name = "KryptonPanel2"
        Me.KryptonPanel2.Size = New System.Drawing.Size(257, 728)
        Me.KryptonPanel2.TabIndex = 27
        '
        'grp_Penne
        '
        Me.grp_Penne.AllowButtonSpecToolTips = True
        Me.grp_Penne.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btn_UtilityPenne})
        Me.grp_Penne.Dock = System.Windows.Forms.DockStyle.Top
        Me.grp_Penne.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Form
        Me.grp_Penne.HeaderVisibleSecondary = False
        Me.grp_Penne.Location = New System.Drawing.Point(0, 402)
        Me.grp_Penne.Name = "grp_Penne"
        '
        'grp_Penne.Panel
        '
        Me.grp_Penne.Panel.Controls.Add(Me.Panel_Penne)
        Me.grp_Penne.Size = New System.Drawing.Size(257, 323)
        Me.grp_Penne.TabIndex = 19
        Me.grp_Penne.ValuesPrimary.Heading = "Penne"
        Me.grp_Penne.ValuesPrimary.Image = CType(resources.GetObject("grp_Penne.ValuesPrimary.Image"), System.Drawing.Image)
        '
        'btn_UtilityPenne
        '
        Me.btn_UtilityPenne.Style = ComponentFactory.Krypton.Toolkit.PaletteButtonStyle.ButtonSpec
        Me.btn_UtilityPenne.Type = ComponentFactory.Krypton.Toolkit.PaletteButtonSpecStyle.Context
        Me.btn_UtilityPenne.UniqueName = "CFE5374BE72C4E7EE19F9BEEC7923377"
        '
        'Panel_Penne
        '
        Me.Panel_Penne.AutoSize = True
        Me.Panel_Penne.Controls.Add(Me.list_Penne)
        Me.Panel_Penne.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Penne.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Penne.Name = "Panel_Penne"
        Me.Panel_Penne.Size = New System.Drawing.Size(255, 282)
        Me.Panel_Penne.TabIndex = 32
        '
        'list_Penne
        '
        Me.list_Penne.AllowUserToAddRows = False
        Me.list_Penne.AllowUserToDeleteRows = False
        Me.list_Penne.AllowUserToResizeRows = False
        Me.list_Penne.Dock = System.Windows.Forms.DockStyle.Fill
        Me.list_Penne.Location = New System.Drawing.Point(0, 0)
        Me.list_Penne.Name = "list_Penne"
        Me.list_Penne.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.list_Penne.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.list_Penne.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.ColumnHeaderSelect
        Me.list_Penne.Size = New System.Drawing.Size(255, 282)
        Me.list_Penne.TabIndex = 34
        '
        'grp_Oggetti
        '
        Me.grp_Oggetti.Dock = System.Windows.Forms.DockStyle.Top
        Me.grp_Oggetti.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Form
        Me.grp_Oggetti.HeaderVisibleSecondary = False
        Me.grp_Oggetti.Location = New System.Drawing.Point(0, 0)
        Me.grp_Oggetti.Name = "grp_Oggetti"
        '
        'grp_Oggetti.Panel
        '
        Me.grp_Oggetti.Panel.Controls.Add(Me.Panel_Oggetti)
        Me.grp_Oggetti.Size = New System.Drawing.Size(257, 402)
        Me.grp_Oggetti.TabIndex = 18
        Me.grp_Oggetti.ValuesPrimary.Description = "(0)"
        Me.grp_Oggetti.ValuesPrimary.Heading = "Oggetti"
        Me.grp_Oggetti.ValuesPrimary.Image = CType(resources.GetObject("grp_Oggetti.ValuesPrimary.Image"), System.Drawing.Image)
        '
        'Panel_Oggetti
        '
        Me.Panel_Oggetti.AutoSize = True
        Me.Panel_Oggetti.Controls.Add(Me.btn_NewObj)
        Me.Panel_Oggetti.Controls.Add(Me.btn_SpostaObjGiu)
        Me.Panel_Oggetti.Controls.Add(Me.btn_SpostaObjSu)
        Me.Panel_Oggetti.Controls.Add(Me.btn_DeleteObj)
        Me.Panel_Oggetti.Controls.Add(Me.List_Obj)
        Me.Panel_Oggetti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Oggetti.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Oggetti.Name = "Panel_Oggetti"
        Me.Panel_Oggetti.Size = New System.Drawing.Size(255, 357)
        Me.Panel_Oggetti.TabIndex = 4
        '
        'btn_NewObj
        '
        Me.btn_NewObj.KryptonContextMenu = Me.conMenu_AddObj
        Me.btn_NewObj.Location = New System.Drawing.Point(150, 315)
        Me.btn_NewObj.Name = "btn_NewObj"
        Me.btn_NewObj.Size = New System.Drawing.Size(106, 40)
        Me.btn_NewObj.TabIndex = 6
        Me.btn_NewObj.Values.Image = My.Resources.Resources.Piu
        Me.btn_NewObj.Values.Text = "Standard"
        '
        'conMenu_AddObj
        '
        Me.conMenu_AddObj.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuItems3})
        '
        'KryptonContextMenuItems3
        '
        Me.KryptonContextMenuItems3.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.conMenuItem_ObjStandard, Me.conMenuItem_BigBMP})
        '
        'conMenuItem_ObjStandard
        '
        Me.conMenuItem_ObjStandard.Text = "Standard"
        '
        'conMenuItem_BigBMP
        '
        Me.conMenuItem_BigBMP.Text = "Big BMP"
        '
        'btn_SpostaObjGiu
        '
        Me.btn_SpostaObjGiu.Location = New System.Drawing.Point(3, 315)
        Me.btn_SpostaObjGiu.Name = "btn_SpostaObjGiu"
        Me.btn_SpostaObjGiu.Size = New System.Drawing.Size(40, 40)
        Me.btn_SpostaObjGiu.TabIndex = 5
        Me.btn_SpostaObjGiu.Values.Image = My.Resources.Resources.giu
        Me.btn_SpostaObjGiu.Values.Text = ""
        '
        'btn_SpostaObjSu
        '
        Me.btn_SpostaObjSu.Location = New System.Drawing.Point(44, 315)
        Me.btn_SpostaObjSu.Name = "btn_SpostaObjSu"
        Me.btn_SpostaObjSu.Size = New System.Drawing.Size(40, 40)
        Me.btn_SpostaObjSu.TabIndex = 4
        Me.btn_SpostaObjSu.Values.Image = My.Resources.Resources.su
        Me.btn_SpostaObjSu.Values.Text = ""
        '
        'btn_DeleteObj
        '
        Me.btn_DeleteObj.Location = New System.Drawing.Point(100, 315)
        Me.btn_DeleteObj.Name = "btn_DeleteObj"
        Me.btn_DeleteObj.Size = New System.Drawing.Size(50, 40)
        Me.btn_DeleteObj.TabIndex = 3
        Me.btn_DeleteObj.Values.Image = My.Resources.Resources.Meno
        Me.btn_DeleteObj.Values.Text = ""
        '
        'List_Obj
        '
        Me.List_Obj.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.List_Obj.Location = New System.Drawing.Point(0, 1)
        Me.List_Obj.Name = "List_Obj"
        Me.List_Obj.ScrollAlwaysVisible = True
        Me.List_Obj.Size = New System.Drawing.Size(254, 308)
        Me.List_Obj.TabIndex = 0
        '
        'Panel_Draw
        '
        Me.Panel_Draw.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_Draw.Controls.Add(Me.btn_EliminaLayer)
        Me.Panel_Draw.Controls.Add(Me.btn_AddLayer)
        Me.Panel_Draw.Controls.Add(Me.Tab_Layer)
        Me.Panel_Draw.Controls.Add(Me.pic)
        Me.Panel_Draw.Location = New System.Drawing.Point(333, 3)
        Me.Panel_Draw.Name = "Panel_Draw"
        Me.Panel_Draw.Size = New System.Drawing.Size(444, 731)
        Me.Panel_Draw.TabIndex = 25
        '
        'btn_EliminaLayer
        '
        Me.btn_EliminaLayer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_EliminaLayer.Location = New System.Drawing.Point(374, 0)
        Me.btn_EliminaLayer.Name = "btn_EliminaLayer"
        Me.btn_EliminaLayer.Size = New System.Drawing.Size(33, 24)
        Me.btn_EliminaLayer.TabIndex = 5
        Me.btn_EliminaLayer.Values.Image = My.Resources.Resources.Meno16
        Me.btn_EliminaLayer.Values.Text = ""
        '
        'btn_AddLayer
        '
        Me.btn_AddLayer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_AddLayer.Location = New System.Drawing.Point(407, 0)
        Me.btn_AddLayer.Name = "btn_AddLayer"
        Me.btn_AddLayer.Size = New System.Drawing.Size(33, 24)
        Me.btn_AddLayer.TabIndex = 4
        Me.btn_AddLayer.Values.Image = My.Resources.Resources.Piu16
        Me.btn_AddLayer.Values.Text = ""
        '
        'Tab_Layer
        '
        Me.Tab_Layer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Tab_Layer.Controls.Add(Me.Tab_PageLayer1)
        Me.Tab_Layer.Location = New System.Drawing.Point(0, 3)
        Me.Tab_Layer.Name = "Tab_Layer"
        Me.Tab_Layer.SelectedIndex = 0
        Me.Tab_Layer.Size = New System.Drawing.Size(372, 22)
        Me.Tab_Layer.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.Tab_Layer.TabIndex = 3
        '
        'Tab_PageLayer1
        '
        Me.Tab_PageLayer1.Location = New System.Drawing.Point(4, 22)
        Me.Tab_PageLayer1.Name = "Tab_PageLayer1"
        Me.Tab_PageLayer1.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab_PageLayer1.Size = New System.Drawing.Size(364, 0)
        Me.Tab_PageLayer1.TabIndex = 1
        Me.Tab_PageLayer1.Text = "Layer 1"
        Me.Tab_PageLayer1.UseVisualStyleBackColor = True
        '
        'pic
        '
        Me.pic.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pic.BackColor = System.Drawing.Color.LightGray
        Me.pic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic.Location = New System.Drawing.Point(0, 21)
        Me.pic.Name = "pic"
        Me.pic.Size = New System.Drawing.Size(434, 707)
        Me.pic.TabIndex = 2
        Me.pic.TabStop = False
        '
        'PanelMenu
        '
        Me.PanelMenu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PanelMenu.AutoScroll = True
        Me.PanelMenu.Controls.Add(Me.grp_Interlock)
        Me.PanelMenu.Controls.Add(Me.grp_PropSpec)
        Me.PanelMenu.Controls.Add(Me.grp_PropOggetto)
        Me.PanelMenu.Controls.Add(Me.grp_Job)
        Me.PanelMenu.Controls.Add(Me.grp_Configurazione)
        Me.PanelMenu.Location = New System.Drawing.Point(3, 3)
        Me.PanelMenu.Name = "PanelMenu"
        Me.PanelMenu.Size = New System.Drawing.Size(327, 731)
        Me.PanelMenu.TabIndex = 24
        '
        'grp_Interlock
        '
        Me.grp_Interlock.Dock = System.Windows.Forms.DockStyle.Top
        Me.grp_Interlock.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Form
        Me.grp_Interlock.HeaderVisibleSecondary = False
        Me.grp_Interlock.Location = New System.Drawing.Point(0, 547)
        Me.grp_Interlock.Name = "grp_Interlock"
        '
        'grp_Interlock.Panel
        '
        Me.grp_Interlock.Panel.Controls.Add(Me.KryptonPanel5)
        Me.grp_Interlock.Size = New System.Drawing.Size(327, 180)
        Me.grp_Interlock.TabIndex = 20
        Me.grp_Interlock.ValuesPrimary.Heading = "Interlock"
        Me.grp_Interlock.ValuesPrimary.Image = My.Resources.Resources.sirena
        '
        'KryptonPanel5
        '
        Me.KryptonPanel5.AutoSize = True
        Me.KryptonPanel5.Controls.Add(Me.list_Interlock)
        Me.KryptonPanel5.Controls.Add(Me.KryptonDataGridView1)
        Me.KryptonPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KryptonPanel5.Location = New System.Drawing.Point(0, 0)
        Me.KryptonPanel5.Name = "KryptonPanel5"
        Me.KryptonPanel5.Size = New System.Drawing.Size(325, 135)
        Me.KryptonPanel5.TabIndex = 32
        '
        'list_Interlock
        '
        Me.list_Interlock.AllowUserToAddRows = False
        Me.list_Interlock.AllowUserToDeleteRows = False
        Me.list_Interlock.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Ora, Me.col_Interlock})
        Me.list_Interlock.Dock = System.Windows.Forms.DockStyle.Fill
        Me.list_Interlock.Location = New System.Drawing.Point(0, 0)
        Me.list_Interlock.Name = "list_Interlock"
        Me.list_Interlock.ReadOnly = True
        Me.list_Interlock.RowHeadersVisible = False
        Me.list_Interlock.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.list_Interlock.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.list_Interlock.ShowEditingIcon = False
        Me.list_Interlock.Size = New System.Drawing.Size(325, 135)
        Me.list_Interlock.TabIndex = 49
        '
        'Ora
        '
        Me.Ora.HeaderText = "Ora"
        Me.Ora.Name = "Ora"
        Me.Ora.ReadOnly = True
        Me.Ora.Width = 174
        '
        'col_Interlock
        '
        Me.col_Interlock.HeaderText = "Interlock"
        Me.col_Interlock.Name = "col_Interlock"
        Me.col_Interlock.ReadOnly = True
        Me.col_Interlock.Width = 150
        '
        'KryptonDataGridView1
        '
        Me.KryptonDataGridView1.AllowUserToAddRows = False
        Me.KryptonDataGridView1.AllowUserToDeleteRows = False
        Me.KryptonDataGridView1.AllowUserToResizeRows = False
        Me.KryptonDataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KryptonDataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.KryptonDataGridView1.Name = "KryptonDataGridView1"
        Me.KryptonDataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.KryptonDataGridView1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.KryptonDataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.ColumnHeaderSelect
        Me.KryptonDataGridView1.Size = New System.Drawing.Size(325, 135)
        Me.KryptonDataGridView1.TabIndex = 34
        '
        'grp_PropSpec
        '
        Me.grp_PropSpec.AutoSize = True
        Me.grp_PropSpec.Dock = System.Windows.Forms.DockStyle.Top
        Me.grp_PropSpec.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Form
        Me.grp_PropSpec.HeaderVisibleSecondary = False
        Me.grp_PropSpec.Location = New System.Drawing.Point(0, 331)
        Me.grp_PropSpec.Name = "grp_PropSpec"
        '
        'grp_PropSpec.Panel
        '
        Me.grp_PropSpec.Panel.Controls.Add(Me.KryptonPanel1)
        Me.grp_PropSpec.Size = New System.Drawing.Size(327, 216)
        Me.grp_PropSpec.StateCommon.HeaderPrimary.Back.ColorAngle = 45.0!
        Me.grp_PropSpec.TabIndex = 47
        Me.grp_PropSpec.ValuesPrimary.Heading = "Proprietà"
        Me.grp_PropSpec.ValuesPrimary.Image = My.Resources.Resources.Cartelletta
        '
        'KryptonPanel1
        '
        Me.KryptonPanel1.AutoSize = True
        Me.KryptonPanel1.Controls.Add(Me.Panel_Imm)
        Me.KryptonPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KryptonPanel1.Location = New System.Drawing.Point(0, 0)
        Me.KryptonPanel1.Name = "KryptonPanel1"
        Me.KryptonPanel1.Size = New System.Drawing.Size(325, 171)
        Me.KryptonPanel1.TabIndex = 21
        '
        'Panel_Imm
        '
        Me.Panel_Imm.Controls.Add(Me.chk_ImmBloccaProporzioniDPI)
        Me.Panel_Imm.Controls.Add(Me.btn_ImmScalaDimDPI)
        Me.Panel_Imm.Controls.Add(Me.num_ImmPrecisione)
        Me.Panel_Imm.Controls.Add(Me.KryptonLabel14)
        Me.Panel_Imm.Controls.Add(Me.KryptonLabel12)
        Me.Panel_Imm.Controls.Add(Me.com_ImmDirezioneRaster)
        Me.Panel_Imm.Controls.Add(Me.chk_ImmBloccaAsseY)
        Me.Panel_Imm.Controls.Add(Me.com_ImmFiltroRiscala)
        Me.Panel_Imm.Controls.Add(Me.KryptonLabel3)
        Me.Panel_Imm.Controls.Add(Me.btn_ImmRiscala)
        Me.Panel_Imm.Controls.Add(Me.chk_ImmSaltaBianchi)
        Me.Panel_Imm.Controls.Add(Me.KryptonLabel10)
        Me.Panel_Imm.Controls.Add(Me.chk_ImmInvertiColori)
        Me.Panel_Imm.Controls.Add(Me.num_ImmDpiX)
        Me.Panel_Imm.Controls.Add(Me.num_ImmEsposizioneMin)
        Me.Panel_Imm.Controls.Add(Me.KryptonLabel4)
        Me.Panel_Imm.Controls.Add(Me.KryptonLabel2)
        Me.Panel_Imm.Controls.Add(Me.num_ImmDpiY)
        Me.Panel_Imm.Controls.Add(Me.num_ImmPixelAcc)
        Me.Panel_Imm.Enabled = False
        Me.Panel_Imm.Location = New System.Drawing.Point(2, 3)
        Me.Panel_Imm.Name = "Panel_Imm"
        Me.Panel_Imm.Size = New System.Drawing.Size(320, 166)
        Me.Panel_Imm.TabIndex = 45
        '
        'chk_ImmBloccaProporzioniDPI
        '
        Me.chk_ImmBloccaProporzioniDPI.Checked = True
        Me.chk_ImmBloccaProporzioniDPI.Location = New System.Drawing.Point(130, 82)
        Me.chk_ImmBloccaProporzioniDPI.Name = "chk_ImmBloccaProporzioniDPI"
        Me.chk_ImmBloccaProporzioniDPI.Size = New System.Drawing.Size(18, 49)
        Me.chk_ImmBloccaProporzioniDPI.StateCheckedNormal.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_ImmBloccaProporzioniDPI.StateCheckedNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_ImmBloccaProporzioniDPI.StateCheckedNormal.Border.Color1 = System.Drawing.Color.Black
        Me.chk_ImmBloccaProporzioniDPI.StateCheckedNormal.Border.Color2 = System.Drawing.Color.Black
        Me.chk_ImmBloccaProporzioniDPI.StateCheckedNormal.Border.DrawBorders = CType((((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.chk_ImmBloccaProporzioniDPI.StateCheckedPressed.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_ImmBloccaProporzioniDPI.StateCheckedPressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_ImmBloccaProporzioniDPI.StateCheckedTracking.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_ImmBloccaProporzioniDPI.StateCheckedTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_ImmBloccaProporzioniDPI.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_ImmBloccaProporzioniDPI.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_ImmBloccaProporzioniDPI.StateNormal.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_ImmBloccaProporzioniDPI.StateNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_ImmBloccaProporzioniDPI.StatePressed.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_ImmBloccaProporzioniDPI.StatePressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_ImmBloccaProporzioniDPI.StateTracking.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_ImmBloccaProporzioniDPI.StateTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_ImmBloccaProporzioniDPI.TabIndex = 53
        Me.chk_ImmBloccaProporzioniDPI.Values.ImageStates.ImageCheckedNormal = My.Resources.Resources.CatenaChiusa
        Me.chk_ImmBloccaProporzioniDPI.Values.ImageStates.ImageCheckedPressed = My.Resources.Resources.CatenaChiusa
        Me.chk_ImmBloccaProporzioniDPI.Values.ImageStates.ImageCheckedTracking = My.Resources.Resources.CatenaChiusa
        Me.chk_ImmBloccaProporzioniDPI.Values.ImageStates.ImageNormal = My.Resources.Resources.CatenaAperta
        Me.chk_ImmBloccaProporzioniDPI.Values.ImageStates.ImagePressed = My.Resources.Resources.CatenaAperta
        Me.chk_ImmBloccaProporzioniDPI.Values.ImageStates.ImageTracking = My.Resources.Resources.CatenaAperta
        Me.chk_ImmBloccaProporzioniDPI.Values.Text = ""
        '
        'btn_ImmScalaDimDPI
        '
        Me.btn_ImmScalaDimDPI.Location = New System.Drawing.Point(157, 82)
        Me.btn_ImmScalaDimDPI.Name = "btn_ImmScalaDimDPI"
        Me.btn_ImmScalaDimDPI.Size = New System.Drawing.Size(97, 24)
        Me.btn_ImmScalaDimDPI.TabIndex = 51
        Me.btn_ImmScalaDimDPI.Values.Text = "Ridimensiona"
        '
        'num_ImmPrecisione
        '
        Me.num_ImmPrecisione.Increment = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.num_ImmPrecisione.Location = New System.Drawing.Point(150, 57)
        Me.num_ImmPrecisione.Maximum = New Decimal(New Integer() {1000000000, 0, 0, 0})
        Me.num_ImmPrecisione.Name = "num_ImmPrecisione"
        Me.num_ImmPrecisione.Size = New System.Drawing.Size(62, 22)
        Me.num_ImmPrecisione.TabIndex = 49
        '
        'KryptonLabel14
        '
        Me.KryptonLabel14.Location = New System.Drawing.Point(2, 57)
        Me.KryptonLabel14.Name = "KryptonLabel14"
        Me.KryptonLabel14.Size = New System.Drawing.Size(89, 20)
        Me.KryptonLabel14.TabIndex = 50
        Me.KryptonLabel14.Values.Text = "Precisione (ns)"
        '
        'KryptonLabel12
        '
        Me.KryptonLabel12.Location = New System.Drawing.Point(6, 136)
        Me.KryptonLabel12.Name = "KryptonLabel12"
        Me.KryptonLabel12.Size = New System.Drawing.Size(51, 20)
        Me.KryptonLabel12.TabIndex = 48
        Me.KryptonLabel12.Values.Text = "Origine"
        Me.KryptonLabel12.Visible = False
        '
        'com_ImmDirezioneRaster
        '
        Me.com_ImmDirezioneRaster.DropDownWidth = 148
        Me.com_ImmDirezioneRaster.Location = New System.Drawing.Point(63, 136)
        Me.com_ImmDirezioneRaster.Name = "com_ImmDirezioneRaster"
        Me.com_ImmDirezioneRaster.Size = New System.Drawing.Size(111, 21)
        Me.com_ImmDirezioneRaster.TabIndex = 47
        Me.com_ImmDirezioneRaster.Visible = False
        '
        'chk_ImmBloccaAsseY
        '
        Me.chk_ImmBloccaAsseY.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chk_ImmBloccaAsseY.Location = New System.Drawing.Point(218, 57)
        Me.chk_ImmBloccaAsseY.Name = "chk_ImmBloccaAsseY"
        Me.chk_ImmBloccaAsseY.Size = New System.Drawing.Size(87, 20)
        Me.chk_ImmBloccaAsseY.TabIndex = 46
        Me.chk_ImmBloccaAsseY.Text = "Blocca Asse"
        Me.chk_ImmBloccaAsseY.Values.Text = "Blocca Asse"
        '
        'com_ImmFiltroRiscala
        '
        Me.com_ImmFiltroRiscala.DropDownWidth = 148
        Me.com_ImmFiltroRiscala.Location = New System.Drawing.Point(169, 95)
        Me.com_ImmFiltroRiscala.Name = "com_ImmFiltroRiscala"
        Me.com_ImmFiltroRiscala.Size = New System.Drawing.Size(148, 21)
        Me.com_ImmFiltroRiscala.TabIndex = 45
        Me.com_ImmFiltroRiscala.Visible = False
        '
        'KryptonLabel3
        '
        Me.KryptonLabel3.Location = New System.Drawing.Point(3, 3)
        Me.KryptonLabel3.Name = "KryptonLabel3"
        Me.KryptonLabel3.Size = New System.Drawing.Size(141, 20)
        Me.KryptonLabel3.TabIndex = 39
        Me.KryptonLabel3.Values.Text = "Pixel Accelerazione (pix)"
        '
        'btn_ImmRiscala
        '
        Me.btn_ImmRiscala.Location = New System.Drawing.Point(157, 108)
        Me.btn_ImmRiscala.Name = "btn_ImmRiscala"
        Me.btn_ImmRiscala.Size = New System.Drawing.Size(97, 24)
        Me.btn_ImmRiscala.TabIndex = 44
        Me.btn_ImmRiscala.Values.Text = "Riscala"
        '
        'chk_ImmSaltaBianchi
        '
        Me.chk_ImmSaltaBianchi.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chk_ImmSaltaBianchi.Location = New System.Drawing.Point(218, 5)
        Me.chk_ImmSaltaBianchi.Name = "chk_ImmSaltaBianchi"
        Me.chk_ImmSaltaBianchi.Size = New System.Drawing.Size(92, 20)
        Me.chk_ImmSaltaBianchi.TabIndex = 34
        Me.chk_ImmSaltaBianchi.Text = "Salta Bianchi"
        Me.chk_ImmSaltaBianchi.Values.Text = "Salta Bianchi"
        '
        'KryptonLabel10
        '
        Me.KryptonLabel10.Location = New System.Drawing.Point(2, 83)
        Me.KryptonLabel10.Name = "KryptonLabel10"
        Me.KryptonLabel10.Size = New System.Drawing.Size(40, 20)
        Me.KryptonLabel10.TabIndex = 43
        Me.KryptonLabel10.Values.Text = "DPI X"
        '
        'chk_ImmInvertiColori
        '
        Me.chk_ImmInvertiColori.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalControl
        Me.chk_ImmInvertiColori.Location = New System.Drawing.Point(218, 31)
        Me.chk_ImmInvertiColori.Name = "chk_ImmInvertiColori"
        Me.chk_ImmInvertiColori.Size = New System.Drawing.Size(93, 20)
        Me.chk_ImmInvertiColori.TabIndex = 35
        Me.chk_ImmInvertiColori.Text = "Inverti Colori"
        Me.chk_ImmInvertiColori.Values.Text = "Inverti Colori"
        '
        'num_ImmDpiX
        '
        Me.num_ImmDpiX.DecimalPlaces = 3
        Me.num_ImmDpiX.Location = New System.Drawing.Point(48, 81)
        Me.num_ImmDpiX.Maximum = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.num_ImmDpiX.Name = "num_ImmDpiX"
        Me.num_ImmDpiX.Size = New System.Drawing.Size(79, 22)
        Me.num_ImmDpiX.TabIndex = 42
        '
        'num_ImmEsposizioneMin
        '
        Me.num_ImmEsposizioneMin.Location = New System.Drawing.Point(151, 29)
        Me.num_ImmEsposizioneMin.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.num_ImmEsposizioneMin.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.num_ImmEsposizioneMin.Name = "num_ImmEsposizioneMin"
        Me.num_ImmEsposizioneMin.Size = New System.Drawing.Size(61, 22)
        Me.num_ImmEsposizioneMin.TabIndex = 36
        Me.num_ImmEsposizioneMin.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'KryptonLabel4
        '
        Me.KryptonLabel4.Location = New System.Drawing.Point(2, 111)
        Me.KryptonLabel4.Name = "KryptonLabel4"
        Me.KryptonLabel4.Size = New System.Drawing.Size(40, 20)
        Me.KryptonLabel4.TabIndex = 41
        Me.KryptonLabel4.Values.Text = "DPI Y"
        '
        'KryptonLabel2
        '
        Me.KryptonLabel2.Location = New System.Drawing.Point(3, 29)
        Me.KryptonLabel2.Name = "KryptonLabel2"
        Me.KryptonLabel2.Size = New System.Drawing.Size(142, 20)
        Me.KryptonLabel2.TabIndex = 37
        Me.KryptonLabel2.Values.Text = "Esposizione Minima (ns)"
        '
        'num_ImmDpiY
        '
        Me.num_ImmDpiY.DecimalPlaces = 3
        Me.num_ImmDpiY.Location = New System.Drawing.Point(48, 109)
        Me.num_ImmDpiY.Maximum = New Decimal(New Integer() {1410065407, 2, 0, 0})
        Me.num_ImmDpiY.Name = "num_ImmDpiY"
        Me.num_ImmDpiY.Size = New System.Drawing.Size(79, 22)
        Me.num_ImmDpiY.TabIndex = 40
        '
        'num_ImmPixelAcc
        '
        Me.num_ImmPixelAcc.Location = New System.Drawing.Point(150, 3)
        Me.num_ImmPixelAcc.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.num_ImmPixelAcc.Name = "num_ImmPixelAcc"
        Me.num_ImmPixelAcc.Size = New System.Drawing.Size(62, 22)
        Me.num_ImmPixelAcc.TabIndex = 38
        Me.num_ImmPixelAcc.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'grp_PropOggetto
        '
        Me.grp_PropOggetto.AutoSize = True
        Me.grp_PropOggetto.Dock = System.Windows.Forms.DockStyle.Top
        Me.grp_PropOggetto.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Form
        Me.grp_PropOggetto.HeaderVisibleSecondary = False
        Me.grp_PropOggetto.Location = New System.Drawing.Point(0, 88)
        Me.grp_PropOggetto.Name = "grp_PropOggetto"
        '
        'grp_PropOggetto.Panel
        '
        Me.grp_PropOggetto.Panel.Controls.Add(Me.Panel_Comuni)
        Me.grp_PropOggetto.Size = New System.Drawing.Size(327, 243)
        Me.grp_PropOggetto.TabIndex = 16
        Me.grp_PropOggetto.ValuesPrimary.Heading = "Layout Oggetto"
        Me.grp_PropOggetto.ValuesPrimary.Image = My.Resources.Resources.Metro
        '
        'Panel_Comuni
        '
        Me.Panel_Comuni.AutoSize = True
        Me.Panel_Comuni.Controls.Add(Me.btn_ScalaDimPerc)
        Me.Panel_Comuni.Controls.Add(Me.KryptonLabel13)
        Me.Panel_Comuni.Controls.Add(Me.num_Step)
        Me.Panel_Comuni.Controls.Add(Me.chk_BloccaProporzioni)
        Me.Panel_Comuni.Controls.Add(Me.KryptonLabel11)
        Me.Panel_Comuni.Controls.Add(Me.num_Ripetizioni)
        Me.Panel_Comuni.Controls.Add(Me.KryptonLabel1)
        Me.Panel_Comuni.Controls.Add(Me.num_posZ)
        Me.Panel_Comuni.Controls.Add(Me.KryptonLabel6)
        Me.Panel_Comuni.Controls.Add(Me.num_Rotazione)
        Me.Panel_Comuni.Controls.Add(Me.num_Width)
        Me.Panel_Comuni.Controls.Add(Me.KryptonLabel7)
        Me.Panel_Comuni.Controls.Add(Me.KryptonLabel9)
        Me.Panel_Comuni.Controls.Add(Me.num_Height)
        Me.Panel_Comuni.Controls.Add(Me.num_posX)
        Me.Panel_Comuni.Controls.Add(Me.num_posY)
        Me.Panel_Comuni.Controls.Add(Me.KryptonLabel5)
        Me.Panel_Comuni.Controls.Add(Me.KryptonLabel8)
        Me.Panel_Comuni.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Comuni.Enabled = False
        Me.Panel_Comuni.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Comuni.Name = "Panel_Comuni"
        Me.Panel_Comuni.Size = New System.Drawing.Size(325, 198)
        Me.Panel_Comuni.TabIndex = 27
        '
        'btn_ScalaDimPerc
        '
        Me.btn_ScalaDimPerc.Location = New System.Drawing.Point(232, 8)
        Me.btn_ScalaDimPerc.Name = "btn_ScalaDimPerc"
        Me.btn_ScalaDimPerc.Size = New System.Drawing.Size(19, 49)
        Me.btn_ScalaDimPerc.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btn_ScalaDimPerc.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btn_ScalaDimPerc.StateCommon.Content.ShortText.Color1 = System.Drawing.Color.Black
        Me.btn_ScalaDimPerc.TabIndex = 34
        Me.btn_ScalaDimPerc.Values.Text = "%"
        '
        'KryptonLabel13
        '
        Me.KryptonLabel13.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel13.Location = New System.Drawing.Point(257, 10)
        Me.KryptonLabel13.Name = "KryptonLabel13"
        Me.KryptonLabel13.Size = New System.Drawing.Size(35, 20)
        Me.KryptonLabel13.TabIndex = 33
        Me.KryptonLabel13.Values.Text = "Step"
        '
        'num_Step
        '
        Me.num_Step.DecimalPlaces = 3
        Me.num_Step.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.num_Step.Location = New System.Drawing.Point(257, 31)
        Me.num_Step.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.num_Step.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.num_Step.Name = "num_Step"
        Me.num_Step.Size = New System.Drawing.Size(52, 22)
        Me.num_Step.TabIndex = 32
        Me.num_Step.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.num_Step.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chk_BloccaProporzioni
        '
        Me.chk_BloccaProporzioni.Checked = True
        Me.chk_BloccaProporzioni.Location = New System.Drawing.Point(206, 8)
        Me.chk_BloccaProporzioni.Name = "chk_BloccaProporzioni"
        Me.chk_BloccaProporzioni.Size = New System.Drawing.Size(18, 49)
        Me.chk_BloccaProporzioni.StateCheckedNormal.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_BloccaProporzioni.StateCheckedNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_BloccaProporzioni.StateCheckedNormal.Border.Color1 = System.Drawing.Color.Black
        Me.chk_BloccaProporzioni.StateCheckedNormal.Border.Color2 = System.Drawing.Color.Black
        Me.chk_BloccaProporzioni.StateCheckedNormal.Border.DrawBorders = CType((((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
        Me.chk_BloccaProporzioni.StateCheckedPressed.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_BloccaProporzioni.StateCheckedPressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_BloccaProporzioni.StateCheckedTracking.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_BloccaProporzioni.StateCheckedTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_BloccaProporzioni.StateCommon.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_BloccaProporzioni.StateCommon.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_BloccaProporzioni.StateNormal.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_BloccaProporzioni.StateNormal.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_BloccaProporzioni.StatePressed.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_BloccaProporzioni.StatePressed.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_BloccaProporzioni.StateTracking.Back.Color1 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_BloccaProporzioni.StateTracking.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.chk_BloccaProporzioni.TabIndex = 31
        Me.chk_BloccaProporzioni.Values.ImageStates.ImageCheckedNormal = My.Resources.Resources.CatenaChiusa
        Me.chk_BloccaProporzioni.Values.ImageStates.ImageCheckedPressed = My.Resources.Resources.CatenaChiusa
        Me.chk_BloccaProporzioni.Values.ImageStates.ImageCheckedTracking = My.Resources.Resources.CatenaChiusa
        Me.chk_BloccaProporzioni.Values.ImageStates.ImageNormal = My.Resources.Resources.CatenaAperta
        Me.chk_BloccaProporzioni.Values.ImageStates.ImagePressed = My.Resources.Resources.CatenaAperta
        Me.chk_BloccaProporzioni.Values.ImageStates.ImageTracking = My.Resources.Resources.CatenaAperta
        Me.chk_BloccaProporzioni.Values.Text = ""
        '
        'KryptonLabel11
        '
        Me.KryptonLabel11.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel11.Location = New System.Drawing.Point(22, 174)
        Me.KryptonLabel11.Name = "KryptonLabel11"
        Me.KryptonLabel11.Size = New System.Drawing.Size(85, 20)
        Me.KryptonLabel11.TabIndex = 30
        Me.KryptonLabel11.Values.Text = "Ripetizioni (n)"
        '
        'num_Ripetizioni
        '
        Me.num_Ripetizioni.Location = New System.Drawing.Point(113, 174)
        Me.num_Ripetizioni.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.num_Ripetizioni.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.num_Ripetizioni.Name = "num_Ripetizioni"
        Me.num_Ripetizioni.Size = New System.Drawing.Size(89, 22)
        Me.num_Ripetizioni.TabIndex = 29
        Me.num_Ripetizioni.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.num_Ripetizioni.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'KryptonLabel1
        '
        Me.KryptonLabel1.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel1.Location = New System.Drawing.Point(8, 118)
        Me.KryptonLabel1.Name = "KryptonLabel1"
        Me.KryptonLabel1.Size = New System.Drawing.Size(105, 20)
        Me.KryptonLabel1.TabIndex = 28
        Me.KryptonLabel1.Values.Text = "Posizione Z (mm)"
        '
        'num_posZ
        '
        Me.num_posZ.DecimalPlaces = 4
        Me.num_posZ.Location = New System.Drawing.Point(113, 118)
        Me.num_posZ.Maximum = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.num_posZ.Minimum = New Decimal(New Integer() {-727379969, 232, 0, -2147483648})
        Me.num_posZ.Name = "num_posZ"
        Me.num_posZ.Size = New System.Drawing.Size(89, 22)
        Me.num_posZ.TabIndex = 27
        Me.num_posZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'KryptonLabel6
        '
        Me.KryptonLabel6.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel6.Location = New System.Drawing.Point(8, 63)
        Me.KryptonLabel6.Name = "KryptonLabel6"
        Me.KryptonLabel6.Size = New System.Drawing.Size(105, 20)
        Me.KryptonLabel6.TabIndex = 19
        Me.KryptonLabel6.Values.Text = "Posizione X (mm)"
        '
        'num_Rotazione
        '
        Me.num_Rotazione.DecimalPlaces = 4
        Me.num_Rotazione.Location = New System.Drawing.Point(113, 146)
        Me.num_Rotazione.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.num_Rotazione.Minimum = New Decimal(New Integer() {360, 0, 0, -2147483648})
        Me.num_Rotazione.Name = "num_Rotazione"
        Me.num_Rotazione.Size = New System.Drawing.Size(89, 22)
        Me.num_Rotazione.TabIndex = 17
        Me.num_Rotazione.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'num_Width
        '
        Me.num_Width.DecimalPlaces = 4
        Me.num_Width.Location = New System.Drawing.Point(113, 8)
        Me.num_Width.Maximum = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.num_Width.Name = "num_Width"
        Me.num_Width.Size = New System.Drawing.Size(89, 22)
        Me.num_Width.TabIndex = 15
        Me.num_Width.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'KryptonLabel7
        '
        Me.KryptonLabel7.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel7.Location = New System.Drawing.Point(31, 35)
        Me.KryptonLabel7.Name = "KryptonLabel7"
        Me.KryptonLabel7.Size = New System.Drawing.Size(82, 20)
        Me.KryptonLabel7.TabIndex = 18
        Me.KryptonLabel7.Values.Text = "Altezza (mm)"
        '
        'KryptonLabel9
        '
        Me.KryptonLabel9.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel9.Location = New System.Drawing.Point(8, 90)
        Me.KryptonLabel9.Name = "KryptonLabel9"
        Me.KryptonLabel9.Size = New System.Drawing.Size(105, 20)
        Me.KryptonLabel9.TabIndex = 20
        Me.KryptonLabel9.Values.Text = "Posizione Y (mm)"
        '
        'num_Height
        '
        Me.num_Height.DecimalPlaces = 4
        Me.num_Height.Location = New System.Drawing.Point(113, 35)
        Me.num_Height.Maximum = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.num_Height.Name = "num_Height"
        Me.num_Height.Size = New System.Drawing.Size(89, 22)
        Me.num_Height.TabIndex = 16
        Me.num_Height.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'num_posX
        '
        Me.num_posX.DecimalPlaces = 4
        Me.num_posX.Location = New System.Drawing.Point(113, 63)
        Me.num_posX.Maximum = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.num_posX.Minimum = New Decimal(New Integer() {-727379969, 232, 0, -2147483648})
        Me.num_posX.Name = "num_posX"
        Me.num_posX.Size = New System.Drawing.Size(89, 22)
        Me.num_posX.TabIndex = 13
        Me.num_posX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'num_posY
        '
        Me.num_posY.DecimalPlaces = 4
        Me.num_posY.Location = New System.Drawing.Point(113, 90)
        Me.num_posY.Maximum = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.num_posY.Minimum = New Decimal(New Integer() {-727379969, 232, 0, -2147483648})
        Me.num_posY.Name = "num_posY"
        Me.num_posY.Size = New System.Drawing.Size(89, 22)
        Me.num_posY.TabIndex = 14
        Me.num_posY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'KryptonLabel5
        '
        Me.KryptonLabel5.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel5.Location = New System.Drawing.Point(27, 146)
        Me.KryptonLabel5.Name = "KryptonLabel5"
        Me.KryptonLabel5.Size = New System.Drawing.Size(80, 20)
        Me.KryptonLabel5.TabIndex = 22
        Me.KryptonLabel5.Values.Text = "Rotazione (°)"
        '
        'KryptonLabel8
        '
        Me.KryptonLabel8.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.NormalPanel
        Me.KryptonLabel8.Location = New System.Drawing.Point(16, 8)
        Me.KryptonLabel8.Name = "KryptonLabel8"
        Me.KryptonLabel8.Size = New System.Drawing.Size(97, 20)
        Me.KryptonLabel8.TabIndex = 21
        Me.KryptonLabel8.Values.Text = "Larghezza (mm)"
        '
        'grp_Job
        '
        Me.grp_Job.AllowButtonSpecToolTips = True
        Me.grp_Job.AutoSize = True
        Me.grp_Job.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btn_Nuovo, Me.btn_Apri, Me.btn_SalvaJob})
        Me.grp_Job.Dock = System.Windows.Forms.DockStyle.Top
        Me.grp_Job.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Form
        Me.grp_Job.HeaderVisibleSecondary = False
        Me.grp_Job.Location = New System.Drawing.Point(0, 44)
        Me.grp_Job.Name = "grp_Job"
        '
        'grp_Job.Panel
        '
        Me.grp_Job.Panel.Controls.Add(Me.KryptonPanel4)
        Me.grp_Job.Size = New System.Drawing.Size(327, 44)
        Me.grp_Job.TabIndex = 17
        Me.grp_Job.ValuesPrimary.Heading = "Job"
        Me.grp_Job.ValuesPrimary.Image = My.Resources.Resources.Schedario
        '
        'btn_Nuovo
        '
        Me.btn_Nuovo.Image = My.Resources.Resources.Nuovo40x40
        Me.btn_Nuovo.ToolTipBody = "Nuovo Job"
        Me.btn_Nuovo.UniqueName = "11E38F5226BD4B3EA3971A9AA6F77344"
        '
        'btn_Apri
        '
        Me.btn_Apri.Image = My.Resources.Resources.Apri40x40
        Me.btn_Apri.ToolTipBody = "Carica Job da disco"
        Me.btn_Apri.UniqueName = "42520D82D57F48378D8BC5977EE16BB7"
        '
        'btn_SalvaJob
        '
        Me.btn_SalvaJob.Image = My.Resources.Resources.Salva40x40
        Me.btn_SalvaJob.ToolTipBody = "Salva Job su disco"
        Me.btn_SalvaJob.UniqueName = "CAEA397A44EC4537978A46F99CF92D7D"
        '
        'KryptonPanel4
        '
        Me.KryptonPanel4.AutoSize = True
        Me.KryptonPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KryptonPanel4.Location = New System.Drawing.Point(0, 0)
        Me.KryptonPanel4.Name = "KryptonPanel4"
        Me.KryptonPanel4.Size = New System.Drawing.Size(325, 0)
        Me.KryptonPanel4.TabIndex = 17
        '
        'grp_Configurazione
        '
        Me.grp_Configurazione.AllowButtonSpecToolTips = True
        Me.grp_Configurazione.AutoSize = True
        Me.grp_Configurazione.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecHeaderGroup() {Me.btn_Configura, Me.btn_OnOffMacchina})
        Me.grp_Configurazione.Dock = System.Windows.Forms.DockStyle.Top
        Me.grp_Configurazione.HeaderStylePrimary = ComponentFactory.Krypton.Toolkit.HeaderStyle.Form
        Me.grp_Configurazione.HeaderVisibleSecondary = False
        Me.grp_Configurazione.Location = New System.Drawing.Point(0, 0)
        Me.grp_Configurazione.Name = "grp_Configurazione"
        '
        'grp_Configurazione.Panel
        '
        Me.grp_Configurazione.Panel.Controls.Add(Me.KryptonPanel3)
        Me.grp_Configurazione.Size = New System.Drawing.Size(327, 44)
        Me.grp_Configurazione.StateCommon.HeaderPrimary.Content.LongText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grp_Configurazione.TabIndex = 0
        Me.grp_Configurazione.ValuesPrimary.Heading = "Configurazione"
        Me.grp_Configurazione.ValuesPrimary.Image = My.Resources.Resources.ChiaveInglese
        '
        'btn_Configura
        '
        Me.btn_Configura.Image = My.Resources.Resources.Lucchetto
        Me.btn_Configura.UniqueName = "E2AAAC4EA14F49AE4B992689649A561A"
        '
        'btn_OnOffMacchina
        '
        Me.btn_OnOffMacchina.Image = My.Resources.Resources.exit_verde_40x40
        Me.btn_OnOffMacchina.UniqueName = "70D52C58CF6741DBD783BFC3D6FA3D36"
        '
        'KryptonPanel3
        '
        Me.KryptonPanel3.AutoSize = True
        Me.KryptonPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KryptonPanel3.Location = New System.Drawing.Point(0, 0)
        Me.KryptonPanel3.Name = "KryptonPanel3"
        Me.KryptonPanel3.Size = New System.Drawing.Size(325, 0)
        Me.KryptonPanel3.TabIndex = 22
        '
        'KryptonManager
        '
        Me.KryptonManager.GlobalPaletteMode = ComponentFactory.Krypton.Toolkit.PaletteModeManager.SparkleBlue
        '
        'OpenJob
        '
        Me.OpenJob.Filter = "File JOB | *.job"
        Me.OpenJob.Title = "Carica JOB..."
        '
        'SaveJob
        '
        Me.SaveJob.Filter = "File JOB | *.job"
        Me.SaveJob.Title = "Salvataggio Job..."
        '
        'ImportFile
        '
        Me.ImportFile.Filter = "File Compatibili | *.bmp;*.png;*.tiff;*.tif;*.plt"
        Me.ImportFile.Title = "Importa File Immagine"
        '
        'ButtonSpecAny2
        '
        Me.ButtonSpecAny2.Type = ComponentFactory.Krypton.Toolkit.PaletteButtonSpecStyle.Next
        Me.ButtonSpecAny2.UniqueName = "4C9456483964444B17BE3F8058820258"
        '
        'conMenu_Penne
        '
        Me.conMenu_Penne.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuItems1})
        '
        'KryptonContextMenuItems1
        '
        Me.KryptonContextMenuItems1.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.ConMenuItem_ImgLimitaPotenza, Me.ConMenuItem_ImgRipristinaPotenza})
        '
        'ConMenuItem_ImgLimitaPotenza
        '
        Me.ConMenuItem_ImgLimitaPotenza.Text = "Limita Potenza"
        '
        'ConMenuItem_ImgRipristinaPotenza
        '
        Me.ConMenuItem_ImgRipristinaPotenza.Text = "Ripristina Potenza"
        '
        'KryptonContextMenuItem1
        '
        Me.KryptonContextMenuItem1.Text = "Menu Item"
        '
        'KryptonContextMenuItem2
        '
        Me.KryptonContextMenuItem2.Text = "Salva Job"
        '
        'KryptonBreadCrumbItem1.Items
        '
        Me.KryptonBreadCrumbItem1.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonBreadCrumbItem() {Me.KryptonBreadCrumbItem2, Me.KryptonBreadCrumbItem4, Me.KryptonBreadCrumbItem5})
        Me.KryptonBreadCrumbItem1.ShortText = "Layer 1"
        '
        'KryptonBreadCrumbItem2
        '
        Me.KryptonBreadCrumbItem2.ShortText = "Obj 1"
        '
        'KryptonBreadCrumbItem4
        '
        Me.KryptonBreadCrumbItem4.ShortText = "Obj 2"
        '
        'KryptonBreadCrumbItem5
        '
        Me.KryptonBreadCrumbItem5.ShortText = "Obj 3"
        '
        'KryptonBreadCrumbItem3
        '
        Me.KryptonBreadCrumbItem3.ShortText = "ListItem"
        '
        'KryptonBreadCrumbItem6.Items
        '
        Me.KryptonBreadCrumbItem6.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonBreadCrumbItem() {Me.KryptonBreadCrumbItem8, Me.KryptonBreadCrumbItem10})
        Me.KryptonBreadCrumbItem6.ShortText = "Layer 2"
        '
        'KryptonBreadCrumbItem8
        '
        Me.KryptonBreadCrumbItem8.ShortText = "Obj 1"
        '
        'KryptonBreadCrumbItem10
        '
        Me.KryptonBreadCrumbItem10.ShortText = "Obj 2"
        '
        'KryptonBreadCrumbItem7
        '
        Me.KryptonBreadCrumbItem7.ShortText = "ListItem"
        '
        'KryptonBreadCrumbItem9
        '
        Me.KryptonBreadCrumbItem9.ShortText = "ListItem"
        '
        'frm_main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1026, 823)
        Me.Controls.Add(Me.Panel_Main)
        Me.Name = "frm_main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.Panel_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Main.ResumeLayout(False)
        CType(Me.grp_Esegui.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Esegui.Panel.ResumeLayout(False)
        Me.grp_Esegui.Panel.PerformLayout()
        CType(Me.grp_Esegui, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Esegui.ResumeLayout(False)
        CType(Me.Panel_Esegui, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Esegui.ResumeLayout(False)
        Me.Panel_Esegui.PerformLayout()
        CType(Me.com_DirezioneMOTF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_Busy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KryptonPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPanel2.ResumeLayout(False)
        CType(Me.grp_Penne.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Penne.Panel.ResumeLayout(False)
        Me.grp_Penne.Panel.PerformLayout()
        CType(Me.grp_Penne, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Penne.ResumeLayout(False)
        CType(Me.Panel_Penne, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Penne.ResumeLayout(False)
        CType(Me.list_Penne, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grp_Oggetti.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Oggetti.Panel.ResumeLayout(False)
        Me.grp_Oggetti.Panel.PerformLayout()
        CType(Me.grp_Oggetti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Oggetti.ResumeLayout(False)
        CType(Me.Panel_Oggetti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Oggetti.ResumeLayout(False)
        CType(Me.Panel_Draw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Draw.ResumeLayout(False)
        Me.Tab_Layer.ResumeLayout(False)
        CType(Me.pic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelMenu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelMenu.ResumeLayout(False)
        Me.PanelMenu.PerformLayout()
        CType(Me.grp_Interlock.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Interlock.Panel.ResumeLayout(False)
        Me.grp_Interlock.Panel.PerformLayout()
        CType(Me.grp_Interlock, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Interlock.ResumeLayout(False)
        CType(Me.KryptonPanel5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPanel5.ResumeLayout(False)
        CType(Me.list_Interlock, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KryptonDataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grp_PropSpec.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_PropSpec.Panel.ResumeLayout(False)
        Me.grp_PropSpec.Panel.PerformLayout()
        CType(Me.grp_PropSpec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_PropSpec.ResumeLayout(False)
        CType(Me.KryptonPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPanel1.ResumeLayout(False)
        CType(Me.Panel_Imm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Imm.ResumeLayout(False)
        Me.Panel_Imm.PerformLayout()
        CType(Me.com_ImmDirezioneRaster, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.com_ImmFiltroRiscala, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grp_PropOggetto.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_PropOggetto.Panel.ResumeLayout(False)
        Me.grp_PropOggetto.Panel.PerformLayout()
        CType(Me.grp_PropOggetto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_PropOggetto.ResumeLayout(False)
        CType(Me.Panel_Comuni, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Comuni.ResumeLayout(False)
        Me.Panel_Comuni.PerformLayout()
        CType(Me.grp_Job.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Job.Panel.ResumeLayout(False)
        Me.grp_Job.Panel.PerformLayout()
        CType(Me.grp_Job, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Job.ResumeLayout(False)
        CType(Me.KryptonPanel4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grp_Configurazione.Panel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Configurazione.Panel.ResumeLayout(False)
        Me.grp_Configurazione.Panel.PerformLayout()
        CType(Me.grp_Configurazione, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Configurazione.ResumeLayout(False)
        CType(Me.KryptonPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
