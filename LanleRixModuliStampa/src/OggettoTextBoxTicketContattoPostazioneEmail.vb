Option Explicit On
Option Strict On

Imports LanleRix.StoredProcedures

''' <summary>
''' Textbox di testo.
''' </summary>
Public Class OggettoTextBoxTicketContattoPostazioneEmail
    Inherits OggettoTextBox

    ''' <summary>
    ''' Placeholder shown on the template: the bracketed print prefix, a colon and the eMail
    ''' resource in upper case, using the current culture.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_STC & ": " & My.Resources.eMail.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' Selects the e-mail contact of the ticket workstation; the sibling fields differ only here
    ''' and in the placeholder.
    ''' </summary>
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.TicketServizioContattoPostazioneMail
    Private CONTROLLO_AUTOMATICO As Boolean = True                       'indica se il controllo può essere utilizzato in modo automatico oppure no
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.


    End Sub

    ''' <summary>
    ''' Serve per Inizializzare il Controllo al suo interno 
    ''' 
    ''' VERSIONE DATABASE CORRENTE: 3.0.0
    ''' </summary>
    ''' <param name="VersioneDatabase">Versione attuale del database SQL</param>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        'questa parte di codice il LOCK e lo stato di inizializzaione rimane in tutti questi tipi di funzioni per controlli personalizzati
        'implementa una prima parte che rimane sempre uguale e non va mai modificata

        If Not (SwControlloInizializzato_internal) Then
            ' The flag is set first, and every later call exits. The version, module and text
            ' fixed on the first call stay in place.
            SwControlloInizializzato_internal = True
        Else
            Exit Sub
        End If

        VersioneDatabase_internal = VersioneDatabase
        FontStringaFormato_internal = FontFormatString

        ' Must precede the label text, because CompatibilitàConModulo switches on this module.
        TipoModuloCorrente_internal = ModuloCorrente
        'inizio assegnamento proprierta controllo
        NomeElemento_internal = NOME_ELEMENTO
        TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
        TipoElemento_internal = TIPO_ELEMENTO
        ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
        ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
        'fine assegnamento proprietà controllo

        FontHasFormat_internal = HAS_FORMAT

        ' Both directions start resizable and unlocked, with the current and default values equal.
        SwResizableNS_internal = RESIZABLE_NS_DEFAULT
        SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
        SwResizableNSLock_internal = RESIZABLE_NS_LOCK

        SwResizableWE_internal = RESIZABLE_WE_DEFAULT
        SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
        SwResizableWELock_internal = RESIZABLE_WE_LOCK

        ' Compatibility here reads the version and module stored above, so this line must stay
        ' after them.
        LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
        LabelText.Left = 0
        LabelText.Top = 0
        ' The control takes the label's size, so this comes after the text assignment.
        Width = LabelText.Width
        Height = LabelText.Height

    End Sub

    ''' <summary>
    ''' modulo di compatibilità del controllo implementato nei diversi moduli
    ''' 
    ''' la compatiblità del controllo va verificata anche in funzione della verione del database in sistemi di controllo automatico
    ''' 
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get

            ' Value of the Get when no Case matches. For ticket modules, 3.4.9 gives compatible
            ' but not yet supported, and 3.5.0 or later gives compatible.
            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            'condizioni di esclusione
            Select Case TipoModuloCorrente_internal

                'Condizioni di esclusione del controllo dal tipo di modulo
                Case TipoModulo.MODULO_STAMPA_TICKET_GENERICO,
                     TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE,
                     TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE,
                     TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE

                    'qui le condizioni particolari di esclusione in funzione del tipo di modulo e anche della versione
                    If VersioneDatabase_internal < New Version(3, 5, 0) Then

                        'qui le condizioni particolari di esclusione in funzione del tipo di modulo e anche della versione
                        Return TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO

                    End If

                    'qui le condizioni particolari di esclusione in funzione del tipo di modulo e anche della versione
                    Return TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE

            End Select

        End Get
    End Property

End Class
