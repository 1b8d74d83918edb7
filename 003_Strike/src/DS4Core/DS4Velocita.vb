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
        ''' Speed in mm/s for a mm-to-bit factor kmm2bit; setting it changes StepSize and keeps
        ''' StepTime.
        ''' </summary>
        Public Property Velocita(ByVal kmm2bit As Double) As Double
            Get
                If StepTime = 0 Or kmm2bit = 0 Then Return 0
                Return StepSize / kmm2bit / StepTime * 1000000.0
            End Get
            Set(ByVal value As Double)
                StepSize = value * kmm2bit * StepTime / 1000000.0
            End Set
        End Property

    End Class

End Namespace
