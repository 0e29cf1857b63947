' Base user control for call-type panels that shows a centered "not initialized" label until
' InizializzaControllo runs once. That call stores the connection parameters and identifiers,
' builds the helper objects, reads the database version and configuration, and loads date formats
' from the registry. Rendering is deferred: setting ControlloDaRenderizzare to True calls the
' overridable RenderizzaControllo, but only once initialization has happened. Derived controls
' report edits through the ValoriModificati event.
Imports LanleRix.IconeHardware

Public Class _ControlloTipoChiamataGenerico350
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Set only by InizializzaControllo; it makes initialization one-shot and gates rendering in
    ''' ControlloDaRenderizzare.
    ''' </summary>
    Friend SwControlloInizializzato As Boolean = False
    Friend SwDatiCaricati As Boolean = False
    Friend SwControlloRenderizzato As Boolean = False
    Friend SwControlloDaRenderizzare As Boolean = False
    Friend TipoAzioneControllo As TipoAzioneControllo = TipoAzioneControllo.CREA_LIVELLO_1
    Friend NomeServer As String
    Friend NomeDatabase As String
    Friend ConnectionTimeOut As Short
    Friend VersioneDatabase As Version
    Friend ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
    Friend SIDOrganizzazione As Guid
    Friend SIDTipoChiamata As Guid
    Friend FormatoDataOraLunga As String
    Friend FormatoDataOraBreve As String
    Friend FormatoDataLunga As String
    Friend FormatoDataBreve As String
    Friend Icone As Icone
    Friend LogiXSP As LanleRix.StoredProcedures.SP
    Friend ModuliComuni As LanleRix.ModuliComuni.ModuliComuni
    Friend ChiaviRegistro As LanleRix.Registry.ChiaviRegistro
    Friend SwDebug As Boolean = False

    Private Sub _ControlloTipoChiamataGenerico_Load(sender As Object, e As EventArgs) Handles Me.Load
        GlobalizzaControlliMaster()
    End Sub
    Public Sub GlobalizzaControlliMaster()
        LabelControlloNonInizializzato.Text = My.Resources.Il_controllo_non_è_inizializzato
    End Sub
    Private Sub _ControlloTipoChiamataGenerico_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Keeps the label above any child controls placed by derived classes.
        LabelControlloNonInizializzato.BringToFront()
        ' Centers the label, e.g. a control 200 high with a label 20 high gives Top = 100 - 10 =
        ' 90.
        LabelControlloNonInizializzato.Top = CInt((Me.Height / 2) - (LabelControlloNonInizializzato.Height / 2))
        LabelControlloNonInizializzato.Left = CInt((Me.Width / 2) - (LabelControlloNonInizializzato.Width / 2))

    End Sub
    Public Property ControlloDaRenderizzare() As Boolean
        Get
            Return SwControlloDaRenderizzare
        End Get
        Set(ByVal value As Boolean)
            ' A True set before initialization is kept but does not render; InizializzaControllo
            ' never renders, so the property must be set again afterwards.
            SwControlloDaRenderizzare = value
            If SwControlloInizializzato = False Then
                LabelControlloNonInizializzato.Visible = True
                Exit Property
            End If
            If SwControlloDaRenderizzare = True Then
                RenderizzaControllo()
            End If
        End Set
    End Property
    Friend Sub InizializzaControllo(ByVal TipoAzione As TipoAzioneControllo, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid)
        ' Any later call is ignored entirely, so its parameters do not replace the stored ones.
        If SwControlloInizializzato = False Then
            ' The flag is set before the database calls below, so an exception there leaves the
            ' control marked initialized and a retry does nothing.
            SwControlloInizializzato = True
            LabelControlloNonInizializzato.Visible = False
            Me.TipoAzioneControllo = TipoAzione
            Me.NomeServer = NomeServer
            Me.NomeDatabase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut
            Me.SIDOrganizzazione = SIDOrganizzazione
            Me.SIDTipoChiamata = SIDTipoChiamata
            Icone = New Icone
            ' Both helpers share the connection timeout passed by the caller.
            ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(Me.ConnectionTimeOut)
            LogiXSP = New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut)

            VersioneDatabase = LogiXSP.VersioneRidottaDatabase(Me.NomeServer, Me.NomeDatabase)
            ConfigurazioneLanleRix = LogiXSP.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(Me.NomeServer, Me.NomeDatabase)

            ChiaviRegistro = New LanleRix.Registry.ChiaviRegistro
            ' Formats are read once here and are not refreshed afterwards.
            FormatoDataOraLunga = ChiaviRegistro.FormatoDataOraLunga
            FormatoDataOraBreve = ChiaviRegistro.FormatoDataOraBreve
            FormatoDataLunga = ChiaviRegistro.FormatoDataLunga
            FormatoDataBreve = ChiaviRegistro.FormatoDataBreve
        End If
    End Sub
    ''' <summary>
    ''' Empty in the base class; derived controls override it to build their content.
    ''' </summary>
    Public Overridable Sub RenderizzaControllo()
    End Sub
    Public Event ValoriModificati()
    ''' <summary>
    ''' Lets derived classes raise the event, since Visual Basic allows RaiseEvent only in the class
    ''' that declares it.
    ''' </summary>
    Public Sub EseguiEventoClasseBaseValoriModificati()
        RaiseEvent ValoriModificati()
    End Sub


End Class
