Namespace Global.DS4Core

    ''' <summary>
    ''' Kind of object. Standard and BigBmp choose how NuovoOggetto loads a file; Raster and
    ''' Immagine both name the image object that Tipo answers.
    ''' </summary>
    Public Enum TipoOggetto
        Standard
        BigBmp
        Raster
        Immagine = Raster
        Vettoriale
    End Enum

    ''' <summary>Raster line direction; the value is the index in frm_main's combo.</summary>
    Public Enum DS4DirezioneRaster
        SinistraDestra
        DestraSinistra
        SopraSotto
        SottoSopra
    End Enum

    ''' <summary>Board signals: values 0-9 are the inputs that the input map assigns.</summary>
    Public Enum DS4EC1000InputSignal
        Interlock1
        Interlock2
        Interlock3
        Interlock4
        user_in0
        user_in1
        user_in2
        user_in3
        user_in4
        StartMark
        JobActive
        Err
        Busy
        MarkInProgress
        user_out1
        user_out2
        user_out3
        user_out4
    End Enum

    Public Enum DS4EC1000OutputSignal
        user_out1
        user_out2
        user_out3
        user_out4
    End Enum

    Public Class DS4components

        ''' <summary>Function given to a board input (-1 none).</summary>
        Public Enum SegnaliInput
            Nessuno = -1
            StartMark
            AbortMark
            Ingombro
            EseguiJob
            EseguiLayer
            EseguiOggetto
            AccendiMacchina
            SpegniMacchina
        End Enum

        ''' <summary>Edge or level of the external start signal.</summary>
        Public Enum TipoSegnale
            FronteSalita
            FronteDiscesa
            LivelloAlto
            LivelloBasso
        End Enum

        Public Enum ModoStart
            Manuale
            Esterno
            EsternoContinuo
        End Enum

    End Class

    Public Class Binary

        Public Shared Sub SetBit(ByRef value As Integer, ByVal bit As Integer)
            value = value Or (1 << bit)
        End Sub

        Public Shared Function ReadBit(ByVal value As Integer, ByVal bit As Integer) As Boolean
            Return (value And (1 << bit)) <> 0
        End Function

    End Class

End Namespace
