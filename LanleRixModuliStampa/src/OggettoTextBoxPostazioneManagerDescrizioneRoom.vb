''' <summary>
''' Text field for the room description in workstation templates. In this class it only shows the
''' element name, with no data lookup.
''' </summary>
Public Class OggettoTextBoxPostazioneManagerDescrizioneRoom
    'CARATTERISTICHE DELL'OGGETTO
    Private NOME_ELEMENTO As String = "[" & PREFISSO_WSM & ": " & My.Resources.Descrizione_room.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' Element type code copied into TipoElemento_internal during initialization.
    ''' </summary>
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.MWSM_DESCRIZIONE_ROOM
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE
    ''' <summary>
    ''' Both directions are resizable by default, and neither lock flag is set.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    'COSTRUTTORE
    '=====================================================================
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub


    'FUNZIONI PER LA GESTIONE DELL'OGGETTO
    '=====================================================================
    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' The guard lets this body run only on the first call; later calls keep the first version,
        ' module type and font string.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            Me.VersioneDatabase_internal = VersioneDatabase
            Me.FontStringaFormato_internal = FontFormatString
            Me.TipoModuloCorrente_internal = ModuloCorrente
            Me.NomeElemento_internal = NOME_ELEMENTO
            Me.TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            Me.TipoElemento_internal = TIPO_ELEMENTO
            Me.ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            Me.ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            Me.FontHasFormat_internal = HAS_FORMAT
            Me.SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            Me.SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWELock_internal = RESIZABLE_WE_LOCK
            ' Built after the module type and version are stored, because CompatibilitàConModulo
            ' reads both to pick the text.
            Me.LabelText.Text = Me.ValorizzaTextbox(Me.NomeElemento_internal, CompatibilitàConModulo)
            Me.LabelText.Left = 0
            Me.LabelText.Top = 0
            ' The label is placed at the top-left corner, and the control takes exactly the
            ' label's size.
            Me.Width = Me.LabelText.Width
            Me.Height = Me.LabelText.Height
        End If
    End Sub
    '=====================================================================
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim RitornoFunzione As TipoCompatibilitàElementoConModuloDiStampa

            ' Starts as not compatible; only the four module types tested below can change it.
            RitornoFunzione = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' These four module types are compatible, but a database below 3.5.0 yields
            ' compatible-but-not-yet-supported: 3.4.9 gives that value, while 3.5.0 or later gives
            ' fully compatible.
            If Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or _
                Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or _
                Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE Or _
                Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                'modulo con elemento compatibile
                If Me.VersioneDatabase_internal < New System.Version(3, 5, 0) Then
                    'database obsoleto
                    RitornoFunzione = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    'database aggiornato
                    RitornoFunzione = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            ' The result is derived on each read, so it follows the values stored by
            ' InizializzaOggetto.
            Return RitornoFunzione
        End Get
    End Property
    '=====================================================================
End Class
