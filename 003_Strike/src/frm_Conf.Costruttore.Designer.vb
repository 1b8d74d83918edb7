Partial Class frm_Conf
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    Friend WithEvents KryptonManager As ComponentFactory.Krypton.Toolkit.KryptonManager
    Public Sub New(ByRef Laser As DS4Core.DS4Core)
        MyBase.New()
        _thr_RefreshIO = New System.Threading.Thread(AddressOf _refreshIO)

        'This call is required by the designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        _laser = Laser
    End Sub


    Friend WithEvents num_PeriodoPreionizzazione As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents num_DutyMassimo As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents num_PeriodoMassimo As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents num_PeriodoMinimo As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents num_DutyPreionizzazione As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents chk_InvertiY As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chk_InvertiX As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents KryptonLabel6 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel4 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents num_TimingResolution As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents num_LaserOnDelay As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents num_LaserEnableDelay As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents num_FPKduration As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents num_FPKposition As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents num_LaserEnableTimeout As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents num_LaserOffDelay As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents KryptonLabel3 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents num_StepSizeJump As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents KryptonLabel2 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents num_StepTimeJump As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents Tab_Impostazioni As System.Windows.Forms.TabControl
    Friend WithEvents Tab_Connessione As System.Windows.Forms.TabPage
    Friend WithEvents Tab_grafica As System.Windows.Forms.TabPage
    Friend WithEvents Tab_ConfigLaser As System.Windows.Forms.TabPage
    Friend WithEvents Tab_ConfigFocale As System.Windows.Forms.TabPage
    Friend WithEvents KryptonLabel7 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txt_LocalIP As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents txt_BoardIP As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents KryptonLabel8 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txt_BoardPort As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents KryptonLabel9 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txt_Password As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents KryptonLabel11 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txt_UserName As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents KryptonLabel10 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents chk_InvertiZ As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents num_Kmm2BitZ As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents KryptonLabel13 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents ColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents KryptonLabel14 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel15 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel16 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents col_ObjBound As ComponentFactory.Krypton.Toolkit.KryptonColorButton
    Friend WithEvents col_ObjBoundSelected As ComponentFactory.Krypton.Toolkit.KryptonColorButton
    Friend WithEvents Col_AssiXY As ComponentFactory.Krypton.Toolkit.KryptonColorButton
    Friend WithEvents KryptonLabel17 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents num_Kmm2Pix As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents col_AngoliBoundingBox As ComponentFactory.Krypton.Toolkit.KryptonColorButton
    Friend WithEvents lbl_max95Z As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel24 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lbl_MaxZ As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel26 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents col_Sfondo As ComponentFactory.Krypton.Toolkit.KryptonColorButton
    Friend WithEvents KryptonLabel20 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents Tab_ProfMarcatura As System.Windows.Forms.TabPage
    Friend WithEvents num_LaserModulationDelay As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents KryptonLabel12 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel1 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel21 As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
