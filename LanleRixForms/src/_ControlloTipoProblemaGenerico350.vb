' A base user control for problem-type panels. InizializzaControllo stores the connection
' settings, the organization SID and three problem-type SIDs, builds the library helpers, and
' reads the database version, the configuration and the date formats. Until it runs, a centered
' label says the control is not initialized. Once initialized, setting ControlloDaRenderizzare to
' True calls the overridable RenderizzaControllo, which derived controls fill in. Derived controls
' raise ValoriModificati through EseguiEventoClasseBaseValoriModificati, and they can reach the
' shared fields under alternate _inherited names.
Partial Public Class _ControlloTipoProblemaGenerico350
    'Variabili ausiliarie
    Friend SwControlloInizializzato As Boolean = False
    Friend SwDatiCaricati As Boolean = False
    Friend SwControlloRenderizzato As Boolean = False
    ''' <summary>
    ''' Holds the last value given to ControlloDaRenderizzare. InizializzaControllo never renders,
    ''' so a True set before initialization does nothing until the property is set again.
    ''' </summary>
    Friend SwControlloDaRenderizzare As Boolean = False
    ''' <summary>
    ''' Keeps CREA_LIVELLO_1 until InizializzaControllo overwrites it with the caller's action.
    ''' </summary>
    Friend TipoAzioneControllo As TipoAzioneControllo = TipoAzioneControllo.CREA_LIVELLO_1
    Friend NomeServer As String
    Friend NomeDatabase As String
    ''' <summary>
    ''' The same timeout is handed to the ModuliComuni and SP constructors during initialization.
    ''' </summary>
    Friend ConnectionTimeOut As Int16
    Friend VersioneDatabase As System.Version
    Friend ConfigurazioneLanleRix As StoredProcedures.ConfigurazioneLanleRix
    Friend SIDOrganizzazione As Guid
    Friend SIDTipoProblema1 As Guid
    Friend SIDTipoProblema2 As Guid
    Friend SIDTipoProblema3 As Guid
    'Variabili relative alla formattazione di data e ora
    Friend FormatoDataOraLunga As String
    Friend FormatoDataOraBreve As String
    Friend FormatoDataLunga As String
    Friend FormatoDataBreve As String
    'Creazione delle classi di libreria
    Friend Icone As LanleRix.IconeHardware.Icone
    Friend LogiXSP As LanleRix.StoredProcedures.SP
    Friend ModuliComuni As LanleRix.ModuliComuni.ModuliComuni
    Friend ChiaviRegistro As LanleRix.Registry.ChiaviRegistro
    ''' <summary>
    ''' Shadows hides the SwDebug member of the base type for code that goes through this class.
    ''' Nothing in this class sets it.
    ''' </summary>
    Friend Shadows SwDebug As Boolean = False
    ' The pieces of the derived controls read these fields also under the name with _inherited.
    Friend Property Icone_inherited As LanleRix.IconeHardware.Icone
        Get
            Return Icone
        End Get
        Set(value As LanleRix.IconeHardware.Icone)
            Icone = value
        End Set
    End Property
    Friend Property SIDTipoProblema1_inherited As Guid
        Get
            Return SIDTipoProblema1
        End Get
        Set(value As Guid)
            SIDTipoProblema1 = value
        End Set
    End Property
    Friend Property SIDOrganizzazione_inherited As Guid
        Get
            Return SIDOrganizzazione
        End Get
        Set(value As Guid)
            SIDOrganizzazione = value
        End Set
    End Property
    Friend Property SIDTipoProblema2_inherited As Guid
        Get
            Return SIDTipoProblema2
        End Get
        Set(value As Guid)
            SIDTipoProblema2 = value
        End Set
    End Property
    Friend Property NomeServer_inherited As String
        Get
            Return NomeServer
        End Get
        Set(value As String)
            NomeServer = value
        End Set
    End Property
    Friend Property NomeDatabase_inherited As String
        Get
            Return NomeDatabase
        End Get
        Set(value As String)
            NomeDatabase = value
        End Set
    End Property
    Friend Property LogiXSP_inherited As LanleRix.StoredProcedures.SP
        Get
            Return LogiXSP
        End Get
        Set(value As LanleRix.StoredProcedures.SP)
            LogiXSP = value
        End Set
    End Property
    Friend Property SIDTipoProblema3_inherited As Guid
        Get
            Return SIDTipoProblema3
        End Get
        Set(value As Guid)
            SIDTipoProblema3 = value
        End Set
    End Property
    Friend Property ConnectionTimeOut_inherited As Int16
        Get
            Return ConnectionTimeOut
        End Get
        Set(value As Int16)
            ConnectionTimeOut = value
        End Set
    End Property
    Friend Property TipoAzioneControllo_inherited As TipoAzioneControllo
        Get
            Return TipoAzioneControllo
        End Get
        Set(value As TipoAzioneControllo)
            TipoAzioneControllo = value
        End Set
    End Property
    Friend Property SwControlloRenderizzato_inherited As Boolean
        Get
            Return SwControlloRenderizzato
        End Get
        Set(value As Boolean)
            SwControlloRenderizzato = value
        End Set
    End Property
    Friend Property SwDatiCaricati_inherited As Boolean
        Get
            Return SwDatiCaricati
        End Get
        Set(value As Boolean)
            SwDatiCaricati = value
        End Set
    End Property
    Friend Property SwControlloDaRenderizzare_inherited As Boolean
        Get
            Return SwControlloDaRenderizzare
        End Get
        Set(value As Boolean)
            SwControlloDaRenderizzare = value
        End Set
    End Property
    Friend Property ConfigurazioneLanleRix_inherited As StoredProcedures.ConfigurazioneLanleRix
        Get
            Return ConfigurazioneLanleRix
        End Get
        Set(value As StoredProcedures.ConfigurazioneLanleRix)
            ConfigurazioneLanleRix = value
        End Set
    End Property
    ''' <summary>
    ''' The label text is set from resources on every Load, so it follows the current UI culture.
    ''' </summary>
    Private Sub _ControlloChiamataGenerico_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call GlobalizzaControlliMaster()
    End Sub
    Public Sub GlobalizzaControlliMaster()
        'Globalizzazione della label sul controllo non inizializzato
        LabelControlloNonInizializzato.Text = My.Resources.Il_controllo_non_è_inizializzato
    End Sub
    ''' <summary>
    ''' Recenters the label on every resize and brings it in front of sibling controls so it stays
    ''' visible.
    ''' </summary>
    Private Sub _ControlloChiamataGenerico_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        LabelControlloNonInizializzato.BringToFront()
        ' The Double result is converted to Integer with banker's rounding. For a height of 300
        ' and a label of 23: 150 - 11.5 = 138.5, which becomes 138.
        LabelControlloNonInizializzato.Top = (Me.Height / 2) - ((LabelControlloNonInizializzato.Height) / 2)
        LabelControlloNonInizializzato.Left = (Me.Width / 2) - ((LabelControlloNonInizializzato.Width) / 2)
    End Sub
    ''' <summary>
    ''' A VB event can only be raised inside its declaring class, so derived controls raise it
    ''' through EseguiEventoClasseBaseValoriModificati.
    ''' </summary>
    Public Event ValoriModificati()


    Public Property ControlloDaRenderizzare() As Boolean
        Get
            Return SwControlloDaRenderizzare
        End Get
        Set(ByVal Value As Boolean)
            SwControlloDaRenderizzare = Value
            ' An uninitialized control only shows the label, whatever value was assigned.
            If SwControlloInizializzato = False Then
                LabelControlloNonInizializzato.Visible = True
            Else
                ' Rendering is triggered only by True. Setting False stores the flag and leaves
                ' the current content as it is.
                If SwControlloDaRenderizzare = True Then
                    Call RenderizzaControllo()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Later calls return without changing anything. Because the flag is set before the database
    ''' reads, an exception from them leaves the control marked initialized with the later fields
    ''' unset.
    ''' </summary>
    Friend Sub InizializzaControllo(ByVal TipoAzione As TipoAzioneControllo, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid)
        If SwControlloInizializzato = False Then
            SwControlloInizializzato = True
            LabelControlloNonInizializzato.Visible = False
            Me.TipoAzioneControllo = TipoAzione
            Me.NomeServer = NomeServer
            Me.NomeDatabase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut
            Me.SIDOrganizzazione = SIDOrganizzazione
            Me.SIDTipoProblema1 = SIDTipoProblema1
            Me.SIDTipoProblema2 = SIDTipoProblema2
            Me.SIDTipoProblema3 = SIDTipoProblema3
            Icone = New IconeHardware.Icone
            ' Both helpers are built with the same timeout, so every later stored-procedure call
            ' uses it.
            ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
            LogiXSP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            ' Both reads use the server and database just stored, so they must follow the
            ' assignments above.
            VersioneDatabase = LogiXSP.VersioneRidottaDatabase(NomeServer, NomeDatabase)
            ConfigurazioneLanleRix = LogiXSP.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)
            ChiaviRegistro = New Registry.ChiaviRegistro
            'Variabili relative alla formattazione di data e ora
            FormatoDataOraLunga = ChiaviRegistro.FormatoDataOraLunga
            FormatoDataOraBreve = ChiaviRegistro.FormatoDataOraBreve
            FormatoDataLunga = ChiaviRegistro.FormatoDataLunga
            FormatoDataBreve = ChiaviRegistro.FormatoDataBreve
        End If
    End Sub

    ''' <summary>
    ''' Empty in the base class. A derived control puts its drawing here, and it runs only after
    ''' initialization, each time ControlloDaRenderizzare is set to True.
    ''' </summary>
    Public Overridable Sub RenderizzaControllo()
        'Procedura da implementare nell'override per le classi derivate
    End Sub
    ''' <summary>
    ''' A public wrapper so that derived controls and outside code can fire ValoriModificati, which
    ''' they cannot raise directly.
    ''' </summary>
    Public Sub EseguiEventoClasseBaseValoriModificati()
        'Per far scatenare l'evento ValoriModificati() nelle classi derivate è necessario
        'impostare l'attributo Modifiers su "Protected"
        RaiseEvent ValoriModificati()
    End Sub
End Class
