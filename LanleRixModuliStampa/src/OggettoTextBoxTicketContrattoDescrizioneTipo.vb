''' <summary>
''' Defines a text-box element for a print module that stands for a ticket's contract type
''' description. The constant-like private fields describe the element. InizializzaOggetto copies
''' them into inherited *_internal state, together with the database version, module type and font
''' format string, and does so only on its first call. It then combines the element name with the
''' compatibility answer, which is computed from the stored module type, to fill LabelText, and
''' sizes the control to the label.
''' </summary>
Public Class OggettoTextBoxTicketContrattoDescrizioneTipo
    Inherits OggettoTextBox

    ''' <summary>
    ''' This is evaluated per instance at construction, so the current resource text is upper-cased
    ''' and wrapped as "[" + PREFISSO_ST + ": " + text + "]". For example, "tipo" becomes "[" +
    ''' prefix + ": TIPO]".
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ST & ": " & My.Resources.Descrizione_tipo_contratto.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.TicketContrattoDescrizioneTipo

    Private CONTROLLO_AUTOMATICO As Boolean = True
    ''' <summary>
    ''' This value is copied into FontHasFormat_internal during initialization.
    ''' </summary>
    Private HAS_FORMAT As Boolean = False

    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET

    ''' <summary>
    ''' The NS and WE defaults are both True and neither is locked. Initialization copies each
    ''' default into the current flag and the default flag alike.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

#Region " Windows Form Designer generated code "


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region
    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' Because the flag is set first, a second call with a different module type is ignored and
        ' the element keeps its first configuration.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' The module type has to be stored before the compatibility lookup further down,
            ' because that lookup reads this field.
            TipoModuloCorrente_internal = ModuloCorrente
            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK
            'seleziono in bold il font della textbox a seconda del modulo di stampa utilizzato
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            ' The label is pinned to the top-left corner, and its current width and height become
            ' the control's size.
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub

    ''' <summary>
    ''' Questa funzione definisce se l'elemento può essere incluso nel modulo di stampa selezionato.
    ''' Per default se non viene ridefinita questa funzione nel disegno del modulo dell'elemento
    ''' l'elemento è sempre compatibile
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' The result defaults to non-compatible. Only the four ticket module types listed
            ' below change it to compatible, so an unset or unrelated module type stays
            ' non-compatible.
            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            Select Case TipoModuloCorrente_internal
                Case TipoModulo.MODULO_STAMPA_TICKET_GENERICO,
                     TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE,
                     TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE,
                     TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End Select

        End Get
    End Property


End Class
