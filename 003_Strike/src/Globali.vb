' Holds a company heading and a helper that titles a Krypton form with application name, version,
' optional form name and that heading.
Imports ComponentFactory.Krypton
Imports ComponentFactory.Krypton.Toolkit
Public Module Globali
    Public IntestazioneDitta As String = "Contoso Photonics"

    Public Sub InitFrm(ByRef frm As KryptonForm, ByVal NomeForm As String)

        frm.Text = My.Application.Info.Title & " " & My.Application.Info.Version.ToString & IIf(NomeForm <> "", " - " & NomeForm, "")
        frm.TextExtra = IntestazioneDitta

    End Sub
End Module
