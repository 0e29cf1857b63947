Option Explicit On
Option Strict On
Imports LanleRix.StoredProcedures
''' <summary>
''' Designer element for the first-level solution type of a ticket. It is accepted only by the four
''' ticket print form types listed in CompatibilitàConModulo.
''' </summary>
Public Class OggettoTextBoxTicketDescrizioneTipoSoluzione1
    Inherits OggettoTextBox


    ''' <summary>
    ''' Label used for databases from 3.5.0 on. It is built from the ticket prefix and the
    ''' uppercased resource texts, with the level in brackets.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_ST & ": " & My.Resources.Resources.Descrizione_tipo_soluzione.ToUpper & " (" & My.Resources.Resources.Primo_livello.ToUpper & ")]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.MODULO_STAMPA_TICKET_TIPO_SOLUZIONE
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

        ' Only the first call does anything. A later call with another database version does not
        ' switch the label.
        If SwControlloInizializzato_internal = False Then
            'La prima istruzione DEVE ESSERE SEMPRE questa riga di codice
            SwControlloInizializzato_internal = True


            'Carica i valori nella classe base
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' The version is stored first because the label choice below depends on it. The form
            ' type must be set before CompatibilitàConModulo is read.
            TipoModuloCorrente_internal = ModuloCorrente

            'Verifico il cambio del nome dell'elemneto tra il vecchio database e il nuovo
            If VersioneDatabase_internal < New Version(3, 5, 0) Then
                ' Older databases keep the solution-description label with no level suffix. For
                ' example, 3.4.9 takes this branch, while 3.5.0 and 3.6 do not. A version written
                ' as 3.5, with no build part, also counts as lower than 3.5.0.
                NomeElemento_internal = "[" & FunzioniDiStampa.PREFISSO_ST & ": " & My.Resources.Resources.Descrizione_soluzione.ToUpper & "]"

            Else
                NomeElemento_internal = NOME_ELEMENTO

            End If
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
            ' The label sits in the top-left corner and the control takes its size, so a longer
            ' label gives a wider control.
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
