''' <summary>
''' Contract description placeholder for ticket templates. Its name is "[" plus the ticket prefix,
''' ": ", the resource label upper-cased when the instance is created, and "]".
''' </summary>
Public Class OggettoTextBoxTicketContrattoDescrizione
    Inherits LanleRix.ModuliStampa.OggettoTextBox

#Region "Definizione degli attributi"
    ''' <summary>
    ''' Definisce il nome del template gestito dal Control
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & LanleRix.ModuliStampa.FunzioniDiStampa.PREFISSO_ST & ": " & My.Resources.Descrizione_contratto.ToUpper & "]"
    ''' <summary>
    ''' Definisce il Tipo omogeneo dell'elemento nel caso sia virtualizzato
    ''' </summary>
    Private TIPO_ELEMENTO_VIRTUALE As LanleRix.ModuliStampa.TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' Definisce il Tipo dell'elemento da inserire nel database
    ''' </summary>
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.ST_TBDescrizioneContratto
    ''' <summary>
    ''' Definisce il Controllo Automatico (Se maggiore di zero allora l'elemento
    ''' è standard, ossia la ricerca del nome avviene solo nella partizione considerata)
    ''' </summary>
    Private CONTROLLO_AUTOMATICO As Boolean = True
    ''' <summary>
    ''' Definisce se il Font relativo all'elemento abbia anche le caratteristiche 
    ''' di formato oppure siano vuote
    ''' </summary>
    Private HAS_FORMAT As Boolean = False
    ''' <summary>
    ''' Definisce il tipo dell'elemento per determinare le tipologie di moduli associabili
    ''' </summary>
    Private TIPO_ELEMENTO_PER_MODULO As LanleRix.ModuliStampa.TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    ''' <summary>
    ''' Definisce lo stato di resize delle dimensioni NS DEFAULT 
    ''' dell'elemento
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    ''' <summary>
    ''' Definisce lo stato di resize delle dimensioni NS LOCK 
    ''' dell'elemento
    ''' </summary>
    Private RESIZABLE_NS_LOCK As Boolean = False
    ''' <summary>
    ''' Definisce lo stato di resize delle dimensioni EAST/WEST DEFAULT 
    ''' dell'elemento
    ''' </summary>
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    ''' <summary>
    ''' Definisce lo stato di resize delle dimensioni EAST/WEST LOCK 
    ''' dell'elemento
    ''' </summary>
    Private RESIZABLE_WE_LOCK As Boolean = False
#End Region


    Sub New()

        ' La chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, _
                                            ByVal ModuloCorrente As TipoModulo, _
                                            ByVal FontFormatString As String)

        ' Runs once per instance: later calls with another module type, version or font string
        ' change nothing.
        If SwControlloInizializzato_internal = False Then
            'Inizializza le caratteristiche dell'Elemento
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' Set before the label text, because CompatibilitàConModulo reads this field to choose
            ' that text.
            TipoModuloCorrente_internal = ModuloCorrente
            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT
            ' The current north-south state starts at its default, which is also kept apart;
            ' east-west follows the same rule below, and both locks are false.
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            'Inizializza il testo dell'Elemento
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)

            'Setta left e top del Label all'interno dell'oggetto
            LabelText.Left = 0
            ' With the label at the top-left corner and the control given the label's size, the
            ' label covers the control exactly.
            LabelText.Top = 0

            'Rende l'Elemento coerente con il Figlio interno
            Me.Width = LabelText.Width
            ' Read only after the label text is set, so the control takes the label's size instead
            ' of the designer's 100 by 150.
            Me.Height = LabelText.Height
        End If

    End Sub

    ''' <summary>
    ''' Compatible only with the four ticket modules: generic, enterprise service, workstation and
    ''' hardware object; the format A modules and any other type give non-compatible.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Default result; each check below can only switch it to compatible, so their order
            ' does not matter.
            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            '##############################################################################################
            'Modulo Stampante Ticket(Generico):
            '##############################################################################################
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Then
                CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            '##############################################################################################
            'Modulo Stampante Ticket (Enterprise Service)
            '##############################################################################################
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Then
                CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            '##############################################################################################
            'Modulo Stampante Ticket(Postazione):
            '##############################################################################################
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Then
                CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            '##############################################################################################
            'Modulo Stampante Ticket (Oggetto Hardware):
            '##############################################################################################
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If
        End Get
    End Property
End Class
