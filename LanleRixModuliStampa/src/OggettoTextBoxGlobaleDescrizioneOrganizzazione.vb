' Defines a print-form text box element that shows a bracketed placeholder label and reports
' itself compatible with every module type. After construction, InizializzaOggetto must be called
' to copy the per-element settings into the inherited _internal state, build the label through
' ValorizzaTextbox and size the control to it.
Imports LanleRix.StoredProcedures
Public Class OggettoTextBoxGlobaleDescrizioneOrganizzazione
    Inherits OggettoTextBox

    ''' <summary>
    ''' Built from the upper-cased resource text when fields initialise, so a resource value of
    ''' "abc" gives "[" + PREFISSO_GB + ": ABC]".
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" + PREFISSO_GB + ": " + My.Resources.Descrizione_organizzazione.ToUpper() + "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.DESCRIZIONE_ORGANIZZAZIONE
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_TUTTI_I_TIPI_DI_MODULO


    ''' <summary>
    ''' Each default is later written to both the current and the default switch, so both directions
    ''' start resizable and unlocked.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False


    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' The switch is set before any other step, so only the first call per instance takes
        ' effect; a later call with another version or module type changes nothing.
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

            ' The label is placed at the top-left corner and the control takes the label's size,
            ' so the control's bounds match the placeholder text.
            LabelText.Text = ValorizzaTextbox(Me.NomeElemento_internal, Me.CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = Me.LabelText.Width
            Me.Height = Me.LabelText.Height
        End If
    End Sub


    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' There is no module-type check, so ValorizzaTextbox receives the compatible value
            ' whatever TipoModuloCorrente_internal holds.
            Return TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
        End Get
    End Property

End Class
