Partial Class frm_main
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    Friend WithEvents Panel_Main As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents KryptonManager As ComponentFactory.Krypton.Toolkit.KryptonManager

    Public Sub New()
        _forzaChiusuraForm = False
        InitializeComponent()
    End Sub
    Friend WithEvents pic As System.Windows.Forms.PictureBox
    Friend WithEvents OpenJob As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PanelMenu As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents grp_Penne As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents grp_PropOggetto As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents num_Rotazione As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents KryptonLabel6 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel9 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents num_posX As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents KryptonLabel5 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel8 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents num_posY As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents num_Height As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents KryptonLabel7 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents num_Width As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents grp_Esegui As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btn_stoplaser As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btn_marcaTutto As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents btn_marcaObj As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents grp_Oggetti As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents btn_DeleteObj As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents List_Obj As ComponentFactory.Krypton.Toolkit.KryptonListBox
    Friend WithEvents grp_Job As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents grp_Configurazione As ComponentFactory.Krypton.Toolkit.KryptonHeaderGroup
    Friend WithEvents SaveJob As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ImportFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Panel_Comuni As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents KryptonPanel3 As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents KryptonPanel4 As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents Panel_Oggetti As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents Panel_Penne As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents Panel_Draw As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents list_Penne As ComponentFactory.Krypton.Toolkit.KryptonDataGridView
    Friend WithEvents ButtonSpecAny2 As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents Panel_Esegui As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents KryptonLabel1 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents num_posZ As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents num_ImmEsposizioneMin As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents chk_ImmInvertiColori As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents chk_ImmSaltaBianchi As ComponentFactory.Krypton.Toolkit.KryptonCheckBox
    Friend WithEvents KryptonLabel2 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel3 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents num_ImmPixelAcc As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents KryptonLabel10 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents num_ImmDpiX As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents KryptonLabel4 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents num_ImmDpiY As ComponentFactory.Krypton.Toolkit.KryptonNumericUpDown
    Friend WithEvents btn_ImmRiscala As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents Bar_main As System.Windows.Forms.ProgressBar
    Friend WithEvents Panel_Imm As ComponentFactory.Krypton.Toolkit.KryptonPanel

End Class
