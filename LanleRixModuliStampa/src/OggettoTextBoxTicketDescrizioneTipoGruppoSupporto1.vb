Imports LanleRix.StoredProcedures

Partial Public Class OggettoTextBoxTicketDescrizioneTipoGruppoSupporto1
    Inherits OggettoTextBox

    ''' <summary>
    ''' InitializeComponent sets a 100 by 150 size; InizializzaOggetto later replaces it with the
    ''' label's size.
    ''' </summary>
    Sub New()

        ' Chiamata richiesta da Progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

#Region "Diclarazioni per oggetto in stampa"

    ''' <summary>
    ''' Built for each instance from resource strings, so the text follows the UI culture active
    ''' when the control is created.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" + PREFISSO_ST + ": " + My.Resources.Tipo_gruppo_supporto + " (" + My.Resources.Primo_livello.ToUpper + ")]"

    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.TextBoxTicketDescrizioneGruppoSupporto1
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET

    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

#End Region

    ''' <summary>
    ''' Runs once. The switch is set first, so later calls with another module or version are
    ''' ignored. Module and version must be stored before the label text is built, because
    ''' CompatibilitàConModulo reads them.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, FontFormatString As String)

        'N.B. questo metodo viene eseguito una sola volta quando l'oggetto è appena stato
        'caricato in memoria.

        If SwControlloInizializzato_internal = False Then

            'setta lo switch di inizializzazione 
            SwControlloInizializzato_internal = True

            'setta il tipo di database sul quale sto lavorando
            VersioneDatabase_internal = VersioneDatabase

            'setta la stringa che definisce il font utilizzato per stampare
            'gli elementi che la supportana come proprietà
            FontStringaFormato_internal = FontFormatString

            'setta il tipo di modulo di stampa sul quale sto lavorando
            TipoModuloCorrente_internal = ModuloCorrente

            'setta l'etichetta che identifica l'elemento 
            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO

            'setta il fatto che assegno o no me stesso automaticamente
            'tra quelli sottoposti al controllo se l'elemento è in formato stringa
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            'setta se l'elemento possiede un formato d'uscita
            FontHasFormat_internal = HAS_FORMAT

            'setta il tipo di resize orizzontale limitata
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            ' The current flag starts equal to the default, and the lock stays off.
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK

            'setta il tipo di resize verticale limitata
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            'inizializza gli oggetti 

            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, Me.CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0

            ' The control takes the label's size once the text is set, with the label at the
            ' top-left corner.
            Width = LabelText.Width
            Height = LabelText.Height

        End If

    End Sub

    ''' <summary>
    ''' Only the four ticket print modules can be compatible. Any other module gives
    ''' ELEMENTO_NON_COMPATIBILE.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get

            'console del modulo utilizzato per la stampa del ticket
            If (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO) Or
               (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE) Or
               (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE) Or
               (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE) Then
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    Return TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    Return TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            'se non viene trovato il modulo di casistica compatito viene
            'restituita la seguente costante
            Return TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

        End Get
    End Property

End Class
