' Provides a print-form text box for a ticket's flag-3 description, compatible only with four
' ticket module types. InizializzaOggetto, called once after construction, stores the module type
' and element settings in the inherited _internal state, then builds the placeholder label through
' ValorizzaTextbox, which receives the result of CompatibilitàConModulo. The control is sized to
' that label so its bounds match the text.
Imports LanleRix.StoredProcedures
Public Class OggettoTextBoxTicketDescrizioneFlag3
    Inherits OggettoTextBox

    ''' <summary>
    ''' Evaluated at field initialisation: a resource value of "abc" gives "[" + PREFISSO_ST + ":
    ''' ABC]".
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" + PREFISSO_ST + ": " + My.Resources.Descrizione_flag3.ToUpper() + "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.DESCRIZIONE_FLAG3
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET


    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False


    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' Setting the switch first makes only the first call per instance effective.
        If Me.SwControlloInizializzato_internal = False Then
            Me.SwControlloInizializzato_internal = True
            Me.VersioneDatabase_internal = VersioneDatabase
            Me.FontStringaFormato_internal = FontFormatString
            Me.TipoModuloCorrente_internal = ModuloCorrente

            Me.NomeElemento_internal = NOME_ELEMENTO

            Me.TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            Me.TipoElemento_internal = TIPO_ELEMENTO
            Me.ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO

            Me.ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            Me.FontHasFormat_internal = HAS_FORMAT

            Me.SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSLock_internal = RESIZABLE_NS_LOCK

            Me.SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWELock_internal = RESIZABLE_WE_LOCK

            ' Relies on TipoModuloCorrente_internal being assigned above, since
            ' CompatibilitàConModulo reads it; with the assignments reordered, the label would be
            ' built from the previous module type.
            LabelText.Text = ValorizzaTextbox(Me.NomeElemento_internal, Me.CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = Me.LabelText.Width
            Me.Height = Me.LabelText.Height
        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim voCompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa

            ' Stays not compatible unless the module type is one of the four ticket values tested
            ' below; the hardware-object module without ticket is not among them.
            voCompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or _
                Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or _
                Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or _
                Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                voCompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            Return voCompatibilitàConModulo
        End Get
    End Property


End Class
