''' <summary>
''' Defines a text-box print element for ticket modules that shows the site description of the
''' workstation. InizializzaOggetto, guarded so that its body runs only once, stores the database
''' version, font format and module type, copies the element constants into the base class, and
''' fills the label with text built from the element name and the compatibility state. The control
''' is then fitted to the label. CompatibilitàConModulo applies the same ticket-only, version-3.5.0
''' rule as the other workstation elements.
''' </summary>
Public Class OggettoTextBoxTicketContattoPostazioneDescrizioneSito
    Inherits OggettoTextBox

    ''' <summary>
    ''' Bracketed designer placeholder built from the shared prefix and the uppercased site
    ''' resource.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_STC & ": " & My.Resources.Descrizione_sito.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = LanleRix.StoredProcedures.TipoElementoModuloStampa.TicketContattoPostazioneDescrizioneSito
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    ''' <summary>
    ''' Resizable vertically and horizontally by default, with neither direction locked.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False


    Public Sub New()
        InitializeComponent()
    End Sub

    'Inizializza l'oggetto nel Pannello di progettazione
    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        'Solo se controllo non inizializzato
        If Not SwControlloInizializzato_internal Then
            'Indico che il controllo è inizializzato
            SwControlloInizializzato_internal = True

            'Le proprietà del controllo base
            VersioneDatabase_internal = VersioneDatabase
            ' Stored before the label is set, together with the module type below, because the
            ' label text reads the compatibility computed from them.
            FontStringaFormato_internal = FontFormatString
            'Tipo di modulo di stampa corrente
            TipoModuloCorrente_internal = ModuloCorrente
            'Propriet? obbligatorie
            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT

            'Propriet? specifiche
            'L'oggetto è ridimensionabile?
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK

            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            'Inizializza il controllo
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)

            ' Places the label at the origin and makes the control exactly the label's size.
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub

    'Determina il tipo di compatibilità del controllo con il tipo di modulo
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Any module type other than the four ticket types returns this default of not
            ' compatible.
            Dim CompatibilitàRitornata As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            'Solo per ticket
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                ' Versions compare component by component, so 3.4.10 is still below 3.5.0 and
                ' gives compatible but not yet supported.
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    CompatibilitàRitornata = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    CompatibilitàRitornata = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return CompatibilitàRitornata
        End Get
    End Property
End Class
