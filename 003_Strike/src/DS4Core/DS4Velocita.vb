Namespace Global.DS4Core

    ''' <summary>
    ''' A galvo speed as the board takes it: StepSize bits every StepTime microseconds.
    ''' </summary>
    Public Class DS4Velocita

        Public Property StepTime As Double
        Public Property StepSize As Double

        Public Sub New(ByVal stepTime As Double, ByVal stepSize As Double)
            Me.StepTime = stepTime
            Me.StepSize = stepSize
        End Sub

        ''' <summary>
        ''' Speed in mm/s for a mm-to-bit factor kmm2bit. The board takes whole words, so setting it
        ''' chooses the whole StepTime and StepSize (at least 1) whose speed is the nearest, keeping
        ''' StepTime when no other one comes nearer.
        ''' </summary>
        Public Property Velocita(ByVal kmm2bit As Double) As Double
            Get
                If StepTime = 0 Or kmm2bit = 0 Then Return 0
                Return StepSize / kmm2bit / StepTime * 1000000.0
            End Get
            Set(ByVal value As Double)
                Dim bitAlSecondo = value * kmm2bit
                Dim migliore = Double.MaxValue
                For Each t In {Math.Max(1, Math.Min(65535, Math.Round(StepTime)))}.Concat(Enumerable.Range(1, 65535).Select(Function(n) CDbl(n)))
                    Dim s = Math.Max(1, Math.Min(65535, Math.Round(bitAlSecondo * t / 1000000.0)))
                    Dim scarto = Math.Abs(s * 1000000.0 / t - bitAlSecondo)
                    If scarto < migliore - 0.000001 Then
                        migliore = scarto
                        StepTime = t
                        StepSize = s
                    End If
                    If migliore < 0.000001 Then Exit For
                Next
            End Set
        End Property

    End Class

End Namespace
