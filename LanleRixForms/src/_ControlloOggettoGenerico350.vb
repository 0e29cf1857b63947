' A base user control that holds connection details, date formats, helper objects and state flags
' for derived controls, and raises their edit and pointer-change events. When the control loads,
' it sets the text of a warning label. Until one of the InizializzaControllo overloads runs, that
' label is kept centred on resize, and it is shown when rendering is requested. Initializing
' disposes the label, stores the connection data, creates the helpers and copies the date formats
' from the registry. After that, setting ControlloDaRenderizzare to True calls the overridable
' RenderizzaControllo. Derived controls raise the events through the EseguiEvento subs, and
' ValoriModificati is held back while SwControlloInCaricamento is True.
Imports System.Windows.Forms

Public Class _ControlloOggettoGenerico350
  ''' <summary>
  ''' Raised only by EseguiEventoClasseBase_ValoriModificati, and never while
  ''' SwControlloInCaricamento is True.
  ''' </summary>
  Public Event ValoriModificati()
  ''' <summary>
  ''' Raised by EseguiEventoClasseBaseRichiestaModificaPuntatoreOggetto with the Guid it is given.
  ''' </summary>
  Public Event RichiestaModificaPuntatoreOggetto(ByVal SIDOggetto As Guid)
  Public Event CambiaStatoChiamata(ByVal StatoChiamata As StoredProcedures.StatusChiamata)

  ''' <summary>
  ''' The starting values make a new control not loading, not initialized and not rendered, but
  ''' visible, enabled and editable.
  ''' </summary>
  Friend SwControlloInCaricamento As Boolean = False
  Friend SwControlloInizializzato As Boolean = False
  Friend SwDatiCaricati As Boolean = False
  Friend SwControlloRenderizzato As Boolean = False
  Friend SwControlloDaRenderizzare As Boolean = False
  Friend SwControlloVisibile As Boolean = True
  Friend SwControlloAbilitato As Boolean = True
  Friend SwControlloReadonly As Boolean = False
  Friend SwControlloMultioggetto As Boolean = False

  ''' <summary>
  ''' The three-parameter InizializzaControllo sets the server, database, timeout, LogiXSP,
  ''' VersioneDatabase and ConfigurazioneLanleRix. SIDOrganizzazione is set by no method here, only
  ''' through the field or SIDOrganizzazione_inherited.
  ''' </summary>
  Friend NomeServer As String
  Friend NomeDatabase As String
  Friend ConnectionTimeOut As Short
  Friend VersioneDatabase As Version
  Friend ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
  Friend SIDOrganizzazione As Guid
  ''' <summary>
  ''' The four format strings are copied once from ChiaviRegistro during initialization, so a later
  ''' change in the registry is not seen by this control.
  ''' </summary>
  Friend FormatoDataOraLunga As String
  Friend FormatoDataOraBreve As String
  Friend FormatoDataLunga As String
  Friend FormatoDataBreve As String
  Friend Icone As LanleRix.IconeHardware.Icone
  Friend LogiXSP As LanleRix.StoredProcedures.SP
  Friend ModuliComuni As LanleRix.ModuliComuni.ModuliComuni
  Friend ChiaviRegistro As LanleRix.Registry.ChiaviRegistro
  Friend SwDebug As Boolean = False
  ' The pieces of the derived controls read these fields also under the name with _inherited.
  Friend Property Icone_inherited As LanleRix.IconeHardware.Icone
    Get
      ' Each of these properties reads and writes its field directly, with no check. A write
      ' through either name is therefore seen through the other.
      Return Icone
    End Get
    Set(value As LanleRix.IconeHardware.Icone)
      Icone = value
    End Set
  End Property
  Friend Property SwControlloInCaricamento_inherited As Boolean
    Get
      Return SwControlloInCaricamento
    End Get
    Set(value As Boolean)
      SwControlloInCaricamento = value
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
  Friend Property SwControlloRenderizzato_inherited As Boolean
    Get
      Return SwControlloRenderizzato
    End Get
    Set(value As Boolean)
      SwControlloRenderizzato = value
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
  Friend Property ConnectionTimeOut_inherited As Short
    Get
      Return ConnectionTimeOut
    End Get
    Set(value As Short)
      ConnectionTimeOut = value
    End Set
  End Property
  Friend Property SwControlloAbilitato_inherited As Boolean
    Get
      Return SwControlloAbilitato
    End Get
    Set(value As Boolean)
      SwControlloAbilitato = value
    End Set
  End Property
  Friend Property SwControlloMultioggetto_inherited As Boolean
    Get
      Return SwControlloMultioggetto
    End Get
    Set(value As Boolean)
      SwControlloMultioggetto = value
    End Set
  End Property
  Friend Property FormatoDataOraLunga_inherited As String
    Get
      Return FormatoDataOraLunga
    End Get
    Set(value As String)
      FormatoDataOraLunga = value
    End Set
  End Property
  Friend Property FormatoDataBreve_inherited As String
    Get
      Return FormatoDataBreve
    End Get
    Set(value As String)
      FormatoDataBreve = value
    End Set
  End Property
  Friend Property SwControlloReadonly_inherited As Boolean
    Get
      Return SwControlloReadonly
    End Get
    Set(value As Boolean)
      SwControlloReadonly = value
    End Set
  End Property
  Friend Property FormatoDataLunga_inherited As String
    Get
      Return FormatoDataLunga
    End Get
    Set(value As String)
      FormatoDataLunga = value
    End Set
  End Property
  Friend Property ChiaviRegistro_inherited As LanleRix.Registry.ChiaviRegistro
    Get
      Return ChiaviRegistro
    End Get
    Set(value As LanleRix.Registry.ChiaviRegistro)
      ChiaviRegistro = value
    End Set
  End Property

  ''' <summary>
  ''' Load only fills in the warning text. Connecting and building the helpers waits until the host
  ''' calls InizializzaControllo.
  ''' </summary>
  Private Sub _ControlloChiamataGenerico_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    GlobalizzaControlliMaster()
  End Sub

  Public Sub GlobalizzaControlliMaster()
    ' My.Resources picks the string for the current UI culture at the moment of this call.
    LabelControlloNonInizializzato.Text = My.Resources.Il_controllo_non_è_inizializzato
  End Sub

  Private Sub _ControlloChiamataGenerico_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    ' Keeps the warning label above the other child controls, so it is not hidden by them.
    LabelControlloNonInizializzato.BringToFront()
    ' Centering rounds to Integer. With a height of 159 and a label of 24, 79.5 - 12 = 67.5
    ' becomes 68.
    LabelControlloNonInizializzato.Top = Me.Height / 2 - LabelControlloNonInizializzato.Height / 2
    LabelControlloNonInizializzato.Left = Me.Width / 2 - LabelControlloNonInizializzato.Width / 2
  End Sub

  ''' <summary>
  ''' Setting True after initialization calls RenderizzaControllo every time, even when the flag was
  ''' already True. Setting False only stores the flag and does not undo an earlier render.
  ''' </summary>
  Property ControlloDaRenderizzare() As Boolean
    Get
      Return SwControlloDaRenderizzare
    End Get
    Set(Value As Boolean)
      SwControlloDaRenderizzare = Value
      ' The value is stored even before initialization, but rendering is skipped and the warning
      ' shows instead. Initializing later does not render, so set the property again afterwards.
      If Not SwControlloInizializzato Then LabelControlloNonInizializzato.Visible = True : Exit Property
      If SwControlloDaRenderizzare Then RenderizzaControllo()
    End Set
  End Property

  Overridable Property ControlloAbilitato() As Boolean
    Get
      Return SwControlloAbilitato
    End Get
    Set(Value As Boolean)
      ' The flag and the children are updated, but the Enabled of the user control itself is left
      ' unchanged.
      SwControlloAbilitato = Value
      ' Only direct child controls are switched. Controls nested inside containers follow their
      ' container's Enabled state.
      For Each Ctrl As Control In Controls
        Ctrl.Enabled = Value
      Next
    End Set
  End Property

  Overridable Property ControlloReadonly() As Boolean
    Get
      Return SwControlloReadonly
    End Get
    Set(Value As Boolean)
      ' Only the flag is stored. Derived controls override this to apply it.
      SwControlloReadonly = Value
    End Set
  End Property

  Overridable Property ControlloMultioggetto() As Boolean
    Get
      Return SwControlloMultioggetto
    End Get
    Set(Value As Boolean)
      ' This only stores the flag, and nothing in this class reads it back.
      SwControlloMultioggetto = Value
    End Set
  End Property

  Friend Sub InizializzaControllo(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short)
    ' Only the first call of either overload takes effect. A later call with another server or
    ' database is ignored.
    If SwControlloInizializzato Then Exit Sub
    ' The flag is set before any other step. If a later step such as a database read throws, the
    ' control still counts as initialized, and every further call returns at once.
    SwControlloInizializzato = True
    ' The label cannot be shown again once disposed, so the warning branch in
    ' ControlloDaRenderizzare is only reached before this point.
    LabelControlloNonInizializzato.Dispose()

    Me.NomeServer = NomeServer
    Me.NomeDatabase = NomeDatabase
    Me.ConnectionTimeOut = ConnectionTimeOut

    Icone = New LanleRix.IconeHardware.Icone
    ' Both helpers get the timeout just stored in the field, which equals the parameter.
    ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(Me.ConnectionTimeOut)
    LogiXSP = New StoredProcedures.SP(Me.ConnectionTimeOut)
    ' LogiXSP must be created first, because both reads go through it.
    VersioneDatabase = LogiXSP.VersioneRidottaDatabase(NomeServer, NomeDatabase)
    ConfigurazioneLanleRix = LogiXSP.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(Me.NomeServer, Me.NomeDatabase)


    ' The registry is read only after both database reads, so a failure there leaves the date
    ' formats unset.
    ChiaviRegistro = New LanleRix.Registry.ChiaviRegistro
    FormatoDataOraLunga = ChiaviRegistro.FormatoDataOraLunga
    FormatoDataOraBreve = ChiaviRegistro.FormatoDataOraBreve
    FormatoDataLunga = ChiaviRegistro.FormatoDataLunga
    FormatoDataBreve = ChiaviRegistro.FormatoDataBreve
  End Sub

  ''' <summary>
  ''' This overload leaves the server, database, LogiXSP, VersioneDatabase and
  ''' ConfigurazioneLanleRix unset. ConnectionTimeOut is whatever the field already holds.
  ''' </summary>
  Friend Sub InizializzaControllo()
    If SwControlloInizializzato Then Exit Sub
    SwControlloInizializzato = True
    LabelControlloNonInizializzato.Dispose()

    Icone = New LanleRix.IconeHardware.Icone
    ' ModuliComuni gets the ConnectionTimeOut field, which is 0 unless ConnectionTimeOut or
    ' ConnectionTimeOut_inherited was set earlier.
    ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)

    ChiaviRegistro = New LanleRix.Registry.ChiaviRegistro
    FormatoDataOraLunga = ChiaviRegistro.FormatoDataOraLunga
    FormatoDataOraBreve = ChiaviRegistro.FormatoDataOraBreve
    FormatoDataLunga = ChiaviRegistro.FormatoDataLunga
    FormatoDataBreve = ChiaviRegistro.FormatoDataBreve
  End Sub

  ''' <summary>
  ''' Empty hook. Derived controls override it, and it is called when ControlloDaRenderizzare is set
  ''' to True after initialization.
  ''' </summary>
  Overridable Sub RenderizzaControllo()

  End Sub

  ''' <summary>
  ''' Empty here, so calling it through the base type does nothing unless a derived control
  ''' overrides it.
  ''' </summary>
  Overridable Sub SetFocusIniziale()

  End Sub

#Region " Metodi dichiarati nella classe _ControllloChiamataGenerico350 non visibili all'esterno"
  ''' <summary>
  ''' Derived classes in Visual Basic cannot use RaiseEvent on an event declared in the base class,
  ''' so they call this sub instead. Having no access modifier, it is Public.
  ''' </summary>
  Sub EseguiEventoClasseBase_ValoriModificati()
    ' Suppressed while loading, so filling the fields from code is not reported as a user edit.
    If SwControlloInCaricamento Then Exit Sub
    RaiseEvent ValoriModificati()
  End Sub

  ''' <summary>
  ''' Unlike ValoriModificati, there is no check for SwControlloInCaricamento here, so this event
  ''' fires even while the control is loading.
  ''' </summary>
  Sub EseguiEventoClasseBaseRichiestaModificaPuntatoreOggetto(SIDNuovoOggetto As Guid)
    RaiseEvent RichiestaModificaPuntatoreOggetto(SIDNuovoOggetto)
  End Sub
#End Region

End Class
