Option Explicit On
Option Strict On

Imports LanleRix.StoredProcedures

''' <summary>
''' Textbox di testo.
''' </summary>
Public Class OggettoTextBoxTicketContattoPostazioneTelefono
    Inherits OggettoTextBox

    ''' <summary>
    ''' The same Telefono resource is used by the second phone field, which adds " (2)". Changing
    ''' one placeholder can make the two look alike.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_STC & ": " & My.Resources.Telefono.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' Selects the phone of the ticket workstation contact; the sibling fields differ only here and
    ''' in the placeholder.
    ''' </summary>
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.TicketServizioContattoPostazioneTelefono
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
            ' Only the first call takes effect, so a control cannot be switched to another module
            ' or version by calling this again.
            SwControlloInizializzato_internal = True
        Else
            Exit Sub
        End If

        VersioneDatabase_internal = VersioneDatabase
        FontStringaFormato_internal = FontFormatString

        ' Stored before the label text, because CompatibilitàConModulo reads the module and the
        ' version.
        TipoModuloCorrente_internal = ModuloCorrente
        'inizio assegnamento proprierta controllo
        NomeElemento_internal = NOME_ELEMENTO
        TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
        TipoElemento_internal = TIPO_ELEMENTO
        ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
        ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
        'fine assegnamento proprietà controllo

        FontHasFormat_internal = HAS_FORMAT

        SwResizableNS_internal = RESIZABLE_NS_DEFAULT
        SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
        SwResizableNSLock_internal = RESIZABLE_NS_LOCK

        SwResizableWE_internal = RESIZABLE_WE_DEFAULT
        SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
        SwResizableWELock_internal = RESIZABLE_WE_LOCK

        ' Must follow the assignments above. Otherwise compatibility is evaluated against an unset
        ' module and version.
        LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
        LabelText.Left = 0
        LabelText.Top = 0
        ' The size is copied from the label after its text is set.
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

            ' Returned for any module outside the four ticket modules. Inside them, any version
            ' below 3.5.0, including a two-part 3.5, gives compatible but not yet supported.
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
