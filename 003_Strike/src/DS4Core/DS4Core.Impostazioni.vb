Namespace Global.DS4Core

    ' The settings that frm_Conf edits; CaricaConfig reads them from the settings file and
    ' SaveConfig writes them back. Times in microseconds, lengths in millimetres.
    Partial Public Class DS4Core

        ' Rete
        Public Property LocalIP As String = "127.0.0.1"
        Public Property BoardIP As String = "127.0.0.1"
        Public Property BoardPort As UInteger = 14443
        Public Property UserName As String = ""
        Public Property PassWord As String = ""

        ' Temporizzazione e ritardi
        Public Property DefaultLaserTick As Integer = 100
        Public Property DefaultLaserOnDelay As Integer = 0
        Public Property DefaultLaserOffDelay As Integer = 0
        Public Property DefaultLaserOnPendenza As Double = 0
        Public Property DefaultLaserOffPendenza As Double = 0
        Public Property DefaultLaserEnableDelay As Integer = 0
        Public Property DefaultLaserEnableTimeout As Integer = 0
        Public Property DefaultFPKposition As Integer = 0
        Public Property DefaultFPKDuration As Integer = 0
        Public Property DefaultLaserModDelay As Integer = 0
        Public Property DefaultPipelineDelay As Integer = 0
        Public Property DefaultJDelay As Integer = 100
        Public Property DefaultMDelay As Integer = 100
        Public Property DefaultPolygonDelay As Integer = 50
        Public Property DefaultVariPolygonDelay As Boolean = False
        Public Property DefaultVariJumpMinimumDelay As Integer = 0
        Public Property DefaultVariJumpLengthLimit As Double = 0

        ' Lavorazione laser
        Public Property PeriodoPreionizzazione As Double = 0
        Public Property DutyPreionizzazione As Double = 0
        ''' <summary>Maximum duty cycle as a fraction (0.5 = 50%).</summary>
        Public Property DutyMassimo As Double = 0.5
        ''' <summary>Pulse periods in microseconds.</summary>
        Public Property PeriodoMassimo As Double = 1000
        Public Property PeriodoMinimo As Double = 10
        Public Property DefaultPeriodo As UInteger = 50
        Public Property DefaultPotenza As Double = 50
        Public Property DefaultPixelAcc As UInteger = 0
        Public Property DefaultRitardoRitornoAcapo As UInteger = 0

        ' Scala del campo
        ''' <summary>Bits per millimetre on X and Y.</summary>
        Public Property Kmm2BitXY As Double = 500
        Public Property Kmm2BitZ As Double = 500
        Public Property GuadagnoX As Double = 1
        Public Property GuadagnoY As Double = 1
        Public Property GuadagnoZ As Double = 1
        Public Property InvertiX As Boolean = False
        Public Property InvertiY As Boolean = False
        Public Property InvertiZ As Boolean = False
        Public Property DimensioneAreaLavoroXY As Double = 100
        ''' <summary>Rotation of the field in degrees.</summary>
        Public Property Rotazione As Double = 0

        ' Display
        ''' <summary>Screen pixels per millimetre at zoom 1.</summary>
        Public Property Kmm2Pix As Double = 5
        Public Property ColoreSfondo As Color = Color.White
        Public Property ColoreAssi As Color = Color.Gray
        Public Property ColoreBboxObjSel As Color = Color.Red
        Public Property ColoreBboxObj As Color = Color.Blue
        Public Property ColoreObjAngoli As Color = Color.Green

        ' Velocita (StepTime us, StepSize bit)
        Public Property DefaultVelocitaJump As New DS4Velocita(10, 20)
        Public Property DefaultVelocitaMark As New DS4Velocita(10, 5)
        Public Property DefaultVelocitaIngombro As New DS4Velocita(10, 10)

        ' Segnali esterni
        ''' <summary>Bit 4 enables the interlocks, bits 0-3 are interlocks 1-4.</summary>
        Public Property InterlockConfig As Integer = 0
        Public Property TriggerDiStart As DS4components.TipoSegnale = DS4components.TipoSegnale.FronteSalita
        Public Property ModalitaStart As DS4components.ModoStart = DS4components.ModoStart.Manuale

        ' Macro (C# statements, see DS4Compiler, run at the moment the name says)
        Public Property MacroPrimaConnessione As String = ""
        Public Property MacroDopoConnessione As String = ""
        Public Property MacroPrimaMark As String = ""
        Public Property MacroDopoMark As String = ""
        Public Property MacroPrimaJob As String = ""
        Public Property MacroDopoJob As String = ""
        Public Property MacroPrimaLayer As String = ""
        Public Property MacroDopoLayer As String = ""
        Public Property MacroPrimaObj As String = ""
        Public Property MacroDopoObj As String = ""
        Public Property MacroPrimaDisconnessione As String = ""
        Public Property MacroDopoDisconnessione As String = ""
        Public Property MacroOnInterrupt As String = ""
        Public Property MacroAccendiMacchina As String = ""
        Public Property MacroSpegniMacchina As String = ""

    End Class

End Namespace
