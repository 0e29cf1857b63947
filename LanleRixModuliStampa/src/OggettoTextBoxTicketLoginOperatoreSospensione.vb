''' <summary>
''' Supplies a ticket print-layout text box whose element type is
''' TICKET_LOGIN_PASSWORD_OPERATORE_SOSPENSIONE. InizializzaOggetto runs once per instance. It
''' copies the fixed private settings into the base class's fields, fills LabelText through
''' ValorizzaTextbox and sizes the control to the label. CompatibilitàConModulo reads the module
''' type stored during that initialisation, so the order of the assignments inside it matters.
''' </summary>
Public Class OggettoTextBoxTicketLoginOperatoreSospensione
    Inherits OggettoTextBox

    'LE PROPRIETÀ QUI DICHIARATE NON DEVONO MAI ESSERE CAMBIATE E DEVONO ESSERE IMPOSTATE COME PROPRIETÀ "CUSTOM", PROPRIETÀ "PRIVATE CONST"
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ST & ": " & My.Resources.Login_operatore_sospensione.ToUpper() & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = LanleRix.ModuliStampa.TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = TipoElementoModuloStampa.TICKET_LOGIN_PASSWORD_OPERATORE_SOSPENSIONE    '<-- PER DEFINIRE IL TIPO DI ELEMENTO CONSULTARE L'ENUMERATORE "TipoElementoModuloStampa" NELLA DLL STOREDPROCEDURES
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        ' Setting the flag first turns every later call into a no-op, even if it passes a
        ' different database version, module or font string.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True


            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString

            TipoModuloCorrente_internal = ModuloCorrente

            ' The label name is the same for every database version; VersioneDatabase is stored
            ' but not consulted in this method.
            NomeElemento_internal = NOME_ELEMENTO

            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO

            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT

            ' Each direction starts resizable and unlocked, with its default equal to its current
            ' state.
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            ' The compatibility passed in depends on TipoModuloCorrente_internal. Moving that
            ' assignment below this line would pass the compatibility for the previous module
            ' value.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)

            LabelText.Left = 0
            LabelText.Top = 0

            ' With the label placed at 0,0, the control's size equals the label's size after its
            ' text is set.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height

        End If

    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get

            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' A module such as MODULO_STAMPA_TICKET_POSTAZIONE returns compatible. Any module type
            ' outside these four leaves the non-compatible default from the line above.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then

                CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE

            End If

        End Get
    End Property

    Public Sub New()

        InitializeComponent()

        ' Aggiungi le istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

End Class
