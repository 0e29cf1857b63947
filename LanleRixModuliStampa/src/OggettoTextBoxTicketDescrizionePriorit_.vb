Option Explicit On
Option Strict On
Imports LanleRix.StoredProcedures
''' <summary>
''' Designer element for the priority description of a ticket. It is accepted only by the four
''' ticket print form types listed in CompatibilitàConModulo.
''' </summary>
Public Class OggettoTextBoxTicketDescrizionePriorità
    Inherits OggettoTextBox


    ''' <summary>
    ''' Placeholder text shown on the form instead of the real value. It is built from the ticket
    ''' prefix and the uppercased resource text, and is set once when the object is constructed.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_ST & ": " & My.Resources.Resources.Descrizione_priorità.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.MODULO_STAMPA_TICKET_DESCRIZIONE_PRIORITA
    Private CONTROLLO_AUTOMATICO As Boolean = True  'Impostata a True se l'elemento va controllato e riposizionato sul modulo prima della stampa
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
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

            'Inizializza l'oggetto TextBox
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
            ' Anything not listed below stays not compatible, including workstation and
            ' hardware-object forms that are not ticket forms.
            Dim TipoCompatibilitàTrovata As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            Select Case TipoModuloCorrente_internal
                Case TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                    TipoCompatibilitàTrovata = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                Case TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE
                    TipoCompatibilitàTrovata = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                Case TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE
                    TipoCompatibilitàTrovata = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                Case TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE
                    TipoCompatibilitàTrovata = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End Select

            Return TipoCompatibilitàTrovata
        End Get
    End Property

End Class
