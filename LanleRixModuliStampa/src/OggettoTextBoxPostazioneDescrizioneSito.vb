Option Explicit On
Option Strict On
Imports LanleRix.StoredProcedures
''' <summary>
''' Designer element for the site description of a workstation. It is accepted by workstation,
''' hardware-object, workstation-ticket and hardware-object-ticket print forms.
''' </summary>
Public Class OggettoTextBoxPostazioneDescrizioneSito
    Inherits OggettoTextBox


    ''' <summary>
    ''' Placeholder text shown on the form instead of the real value. It is built from the
    ''' workstation prefix and the uppercased resource text, and is set once when the object is
    ''' constructed.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_WS & ": " & My.Resources.Resources.Descrizione_sito.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.MODULO_STAMPA_POSTAZIONE_SITO
    Private CONTROLLO_AUTOMATICO As Boolean = True  'Impostata a True se l'elemento va controllato e riposizionato sul modulo prima della stampa
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False


    Public Sub New()

        ' La chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub


    ''' <summary>
    ''' Inizializza l'oggetto TextBox
    ''' </summary>
    ''' <param name="VersioneDatabase">Versione del Database Lanlerix con la quale è stata creata la stazione</param>
    ''' <param name="ModuloCorrente">Tipo di modulo associato allo oggetto grafico corrente</param>
    ''' <param name="FontFormatString">Stringa di configurazione delle caratteristiche del font</param>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        ' Only the first call does anything. Later calls leave the form type, font string and
        ' label unchanged, even if their arguments differ.
        If SwControlloInizializzato_internal = False Then
            'La prima istruzione DEVE ESSERE SEMPRE questa riga di codice
            SwControlloInizializzato_internal = True


            'Carica i valori nella classe base
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' This must be set before the label text is computed below, because
            ' CompatibilitàConModulo reads it.
            TipoModuloCorrente_internal = ModuloCorrente


            ' The same name is passed to ValorizzaTextbox below, so it must be set before that
            ' call.
            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT

            ' The current and default resize flags start out equal. Both directions are resizable
            ' and neither is locked.
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            'Inizializza l'oggetto TextBox aggiornandolo
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, Me.CompatibilitàConModulo)
            ' The label sits in the top-left corner and the control takes its size, replacing the
            ' 100 x 150 designer size.
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height


        End If

    End Sub


    ''' <summary>Restituisce il tipo di compatibilità con il modulo</summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Anything not listed below stays not compatible, including form types added to the
            ' enum later.
            Dim TipoCompatibilitàTrovata As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            Select Case TipoModuloCorrente_internal
                Case TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE
                    TipoCompatibilitàTrovata = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                Case TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE
                    TipoCompatibilitàTrovata = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                Case TipoModulo.MODULO_STAMPA_POSTAZIONE
                    TipoCompatibilitàTrovata = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                Case TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE
                    TipoCompatibilitàTrovata = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End Select

            Return TipoCompatibilitàTrovata

        End Get
    End Property

End Class
