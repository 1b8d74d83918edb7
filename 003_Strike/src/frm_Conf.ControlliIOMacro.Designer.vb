Partial Class frm_Conf
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    Friend WithEvents Tab_IO As System.Windows.Forms.TabPage
    Friend WithEvents chk_refreshIO As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents Panel_IO As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents Flag_UserOut1 As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents Flag_Interlock4 As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents Flag_Interlock2 As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents Flag_Interlock3 As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents Flag_Interlock1 As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents KryptonHeader1 As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents KryptonHeader2 As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents Flag_MarkInProgress As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents Flag_Errore As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents Flag_JobActive As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents Flag_Busy As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents Flag_UserOut4 As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents Flag_UserOut2 As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents Flag_UserOut3 As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents Flag_StartMark As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents Flag_UserIn4 As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents Flag_UserIn3 As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents Flag_UserIn1 As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents Flag_UserIn2 As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents Flag_UserIn0 As ComponentFactory.Krypton.Toolkit.KryptonCheckButton
    Friend WithEvents grp As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents Tab_Macro As System.Windows.Forms.TabPage
    Friend WithEvents KryptonPanel1 As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents chk_Mcr_PrimaConnessione As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents chk_Mcr_DopoObj As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents chk_Mcr_DopoConnessione As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents chk_Mcr_PrimaObj As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents chk_Mcr_PrimaJob As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents chk_Mcr_DopoLayer As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents chk_Mcr_DopoJob As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents chk_Mcr_PrimaLayer As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents KryptonPanel6 As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents KryptonPanel5 As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents KryptonPanel4 As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents KryptonPanel3 As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents txt_Macro As ComponentFactory.Krypton.Toolkit.KryptonRichTextBox
    Friend WithEvents chk_Mcr_PrimaDisconnessione As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents chk_Mcr_DopoDisconnessione As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents btn_SalvaMacro As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents lbl_FreqMinima As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lbl_freqMassima As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel25 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel23 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lbl_velocitaJump As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lbl_VelocitaDefaultMark As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents lbl_VelocitaIngombro As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonLabel30 As ComponentFactory.Krypton.Toolkit.KryptonLabel

End Class
