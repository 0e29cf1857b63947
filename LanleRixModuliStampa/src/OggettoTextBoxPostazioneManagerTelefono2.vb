Imports LanleRix.StoredProcedures

Partial Public Class OggettoTextBoxPostazioneManagerTelefono2
    Inherits OggettoTextBox

    'Definizione delle caratteristiche predefinite dell'oggetto.
    Private NOME_ELEMENTO As String = "[" & PREFISSO_WSM & ": " & My.Resources.Telefono.ToUpper & " (2)]"
    ''' <summary>
    ''' These defaults reach the base-class fields only through InizializzaOggetto, which runs its
    ''' body once per control.
    ''' </summary>
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.StampaPostazioneTelefono2
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE

    'Per il ridimensionamento dell'oggetto.
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    ''' <summary>
    ''' Width and height can both be resized, and neither direction is locked.
    ''' </summary>
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    ''' <summary>
    ''' The designer sets an initial size of 100 by 150. InizializzaOggetto replaces it with the
    ''' label's size.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    '''<summary>
    '''Metodo di inizializzazione del controllo OggettoTextBoxPostazioneManagerTelefono2.
    '''</summary>
    '''<param name="VersioneDatabase">Contiene la versione del database a cui è collegato.</param>
    '''<param name="ModuloCorrente">Contiene il tipo del modulo di stampa su cui è inserito.</param>
    '''<param name="FontFormatString">Format string da applicare alla stringa di testo.</param>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        'Verifica se già inizializzato.
        If SwControlloInizializzato_internal Then Exit Sub

        'Inizializza il controllo per l'utilizzo.
        SwControlloInizializzato_internal = True

        'Inizializza gli attributi del controllo.
        VersioneDatabase_internal = VersioneDatabase
        FontStringaFormato_internal = FontFormatString
        TipoModuloCorrente_internal = ModuloCorrente

        'Inizializza gli attributi di identificazione del controllo.
        NomeElemento_internal = NOME_ELEMENTO
        TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
        TipoElemento_internal = TIPO_ELEMENTO
        ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
        ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
        FontHasFormat_internal = HAS_FORMAT

        'Inizializza gli attributi sul ridimensionamento del controllo.
        SwResizableNS_internal = RESIZABLE_NS_DEFAULT
        SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
        SwResizableNSLock_internal = RESIZABLE_NS_LOCK
        SwResizableWE_internal = RESIZABLE_WE_DEFAULT
        SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
        SwResizableWELock_internal = RESIZABLE_WE_LOCK

        'Valorizza il nome dell'elemento.
        LabelText.Text = ValorizzaTextbox(NomeElemento_internal, Me.CompatibilitàConModulo)

        'Imposta la posizione del controllo.
        LabelText.Left = 0
        LabelText.Top = 0
        ' The label is filled with the placeholder before this, so the control's size follows that
        ' text.
        Me.Width = LabelText.Width
        Me.Height = LabelText.Height

    End Sub

    '''<summary>
    '''Ritorna la compatibilità dell'elemento con il modulo.
    '''</summary>
    '''<return>Ritorna le capacità dell'elemento da mostrare nella ToolBar.</return>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim CapacitaToolBar As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' The same four module types as the department field: workstation and hardware item,
            ' plain or ticket. Everything else is not compatible.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                ' Databases older than 3.5.0 get "compatible but not yet supported". Version 3.5.0
                ' and later get full compatibility.
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    CapacitaToolBar = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    CapacitaToolBar = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return CapacitaToolBar

        End Get
    End Property

End Class
