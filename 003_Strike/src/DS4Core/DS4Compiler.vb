Imports System.CodeDom.Compiler

Namespace Global.DS4Core

    ''' <summary>Compiles a macro's source; the macro reaches the DS4Core object it is given.</summary>
    Public Class DS4Compiler

        ''' <summary>
        ''' The source is C# statements (C# compiles under Mono as well), the body of
        ''' Macro.Esegui(DS4Core.DS4Core laser): for example laser.AccendiMacchina();
        ''' </summary>
        Public Shared Function Compile(ByVal source As String, ByVal laser As DS4Core) As CompilerResults
            Dim parametri As New CompilerParameters({"System.dll", "System.Core.dll", "System.Drawing.dll", "System.Windows.Forms.dll", GetType(DS4Core).Assembly.Location})
            parametri.GenerateInMemory = True
            Dim codice = "using System; public static class Macro { public static void Esegui(DS4Core.DS4Core laser) {" & vbLf &
                         "#line 1" & vbLf & source & vbLf & "} }"
            Using compilatore As New Microsoft.CSharp.CSharpCodeProvider()
                Return compilatore.CompileAssemblyFromSource(parametri, codice)
            End Using
        End Function

    End Class

End Namespace
