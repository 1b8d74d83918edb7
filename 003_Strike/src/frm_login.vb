Imports ComponentFactory.Krypton.Toolkit

''' <summary>
''' Asks the password that opens the configuration. frm_main reads txt_Password after ShowDialog
''' returns, so the form is only hidden by OK, not disposed.
''' </summary>
Partial Public Class frm_login
    Inherits KryptonForm

    Private Sub frm_login_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Globali.InitFrm(Me, "Login")
    End Sub

End Class
