<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_login
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    Friend WithEvents lbl_Password As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents txt_Password As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btn_OK As ComponentFactory.Krypton.Toolkit.KryptonButton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbl_Password = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.txt_Password = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
        Me.btn_OK = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.SuspendLayout()
        '
        'lbl_Password
        '
        Me.lbl_Password.Location = New System.Drawing.Point(12, 15)
        Me.lbl_Password.Name = "lbl_Password"
        Me.lbl_Password.Size = New System.Drawing.Size(70, 20)
        Me.lbl_Password.Values.Text = "Password"
        '
        'txt_Password
        '
        Me.txt_Password.Location = New System.Drawing.Point(88, 12)
        Me.txt_Password.Name = "txt_Password"
        Me.txt_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txt_Password.Size = New System.Drawing.Size(160, 20)
        Me.txt_Password.TabIndex = 0
        '
        'btn_OK
        '
        Me.btn_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_OK.Location = New System.Drawing.Point(173, 44)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(75, 25)
        Me.btn_OK.TabIndex = 1
        Me.btn_OK.Values.Text = "OK"
        '
        'frm_login
        '
        Me.AcceptButton = Me.btn_OK
        Me.ClientSize = New System.Drawing.Size(260, 81)
        Me.Controls.Add(Me.lbl_Password)
        Me.Controls.Add(Me.txt_Password)
        Me.Controls.Add(Me.btn_OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_login"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
