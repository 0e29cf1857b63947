' Defines a ticket print-form text element that shows the support-supplier website placeholder
' "[prefix: name]". InizializzaOggetto works only on the first call per instance. It stores the
' module type, database version and fixed element settings, and enables resizing in both
' directions without locks. It then sets the label text through ValorizzaTextbox from the element
' name and the compatibility worked out by CompatibilitàConModulo, and sizes the control to the
' label.
Imports LanleRix.StoredProcedures

''' <summary>
''' testo libero aggiunto dalla'utente in fase di aggiunta dell'elemento in modulo di stampa; riporta una stringa [ST: ...] che verrà riconosciuta come segnaposto dal programma
''' </summary>
''' <remarks></remarks>
Partial Public Class OggettoTextBoxTicketSitoWebFornitoreSupporto
    Inherits OggettoTextBox

    ''' <summary>
    ''' Resolves to "[" + PREFISSO_ST + ": " + the upper-cased resource text + "]", and becomes
    ''' NomeElemento_internal on initialisation.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_ST & ": " & My.Resources.Sito_web_fornitore_supporto.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.TICKET_SITO_WEB_FORNITORE_SUPPORTO
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET

    'Default Resize Proprieties
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    '=============================================================
    'COSTRUTTORE
    '=============================================================
    Public Sub New()

        'chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent
    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' After the first call the flag is set, so later calls change nothing, whatever arguments
        ' they pass.
        If SwControlloInizializzato_internal = True Then Exit Sub
        SwControlloInizializzato_internal = True

        VersioneDatabase_internal = VersioneDatabase
        FontStringaFormato_internal = FontFormatString
        TipoModuloCorrente_internal = ModuloCorrente

        'imposto nome elemento
        NomeElemento_internal = NOME_ELEMENTO
        TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
        TipoElemento_internal = TIPO_ELEMENTO
        ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
        ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
        FontHasFormat_internal = HAS_FORMAT

        ' The NS and WE flags are each set as current and default values, with their locks
        ' cleared.
        SwResizableNS_internal = RESIZABLE_NS_DEFAULT
        SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
        SwResizableNSLock_internal = RESIZABLE_NS_LOCK
        SwResizableWE_internal = RESIZABLE_WE_DEFAULT
        SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
        SwResizableWELock_internal = RESIZABLE_WE_LOCK

        ' Relies on the module and version stored above, since the compatibility result is
        ' computed from them.
        LabelText.Text = ValorizzaTextbox(NomeElemento_internal, Me.CompatibilitàConModulo)

        ' With the label at the top-left, copying its size onto the control makes the two match
        ' exactly.
        LabelText.Left = 0
        LabelText.Top = 0
        Me.Width = LabelText.Width
        Me.Height = LabelText.Height

    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            'imposto il valore di default
            Dim tmpTipoCompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            'verifico se l'elemento è compatibile con il modulo indicato
            Select Case TipoModuloCorrente_internal
                ' Only the four ticket modules qualify; every other module type stays
                ' ELEMENTO_NON_COMPATIBILE.
                Case TipoModulo.MODULO_STAMPA_TICKET_GENERICO, TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE, TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE, TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE
                    ' Example: version 3.4.2 gives "compatible but not yet supported", and 3.5.0
                    ' or later gives compatible.
                    If VersioneDatabase_internal < New Version(3, 5, 0) Then
                        tmpTipoCompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                    Else
                        tmpTipoCompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                    End If
            End Select

            Return tmpTipoCompatibilitàConModulo
        End Get
    End Property

End Class
