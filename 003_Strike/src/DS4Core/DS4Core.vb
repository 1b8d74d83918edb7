Imports CalriNo.LECSession

Namespace Global.DS4Core

    ''' <summary>
    ''' The laser core: holds the job (layers of objects), draws it on the PictureBox it is given,
    ''' keeps the settings and marks the job on the EC-1000 board through a LECSession Session.
    ''' Events may be raised from any thread.
    ''' </summary>
    Partial Public Class DS4Core

        Public Event ConnectionEvent(ByVal stato As Boolean)
        Public Event Wait(ByVal Message As String)
        Public Event FinishWait()
        ''' <summary>Objects of the selected layer: column 0 the name, column 1 a Drawing.Icon.</summary>
        Public Event ModificataListaOggetti(ByVal items As Object(,))
        ''' <summary>Layer names.</summary>
        Public Event ModificataListaLayer(ByVal item As Object())
        ''' <summary>-1 = no object selected.</summary>
        Public Event ModificatoObjSel(ByVal indiceObj As Integer)
        Public Event ModificataPosizioneX(ByVal indiceObj As Integer)
        Public Event ModificataPosizioneY(ByVal indiceObj As Integer)
        Public Event ModificataLarghezza(ByVal indiceObj As Integer)
        Public Event ModificataAltezza(ByVal indiceObj As Integer)
        Public Event ModificataRotazione(ByVal indiceObj As Integer)
        Public Event ModificateRipetizioni(ByVal indiceObj As Integer)
        Public Event UltimoTempoEsecuzione(ByVal Durata As TimeSpan)
        Public Event CambiatoStatoBusy(ByVal Stato As Boolean)
        Public Event AbortIntervenuto()
        Public Event InterlockIntervenuto(ByVal Interlock As String)

        Private _pic As PictureBox
        Private WithEvents _session As New Session()
        Private _layers As New List(Of DS4Layer)
        Private _layerSel As Integer = 0
        Private _objSel As Integer = -1

        Public Sub New(ByVal pic As PictureBox)
            _pic = pic
            CaricaConfig()
            NuovoJob()
        End Sub

        ''' <summary>Objects of the selected layer.</summary>
        Private ReadOnly Property Oggetti As List(Of DS4obj)
            Get
                Return _layers(_layerSel).Oggetti
            End Get
        End Property

    End Class

End Namespace
