''' <summary>
''' Text box element for print modules of hardware-object type, labelled from PREFISSO_HO and the
''' DATA_SCADENZA_GARANZIA resource. The constructor builds the bracketed element name. The first
''' call of InizializzaOggetto stores the database version, module type and font format string, and
''' copies this element's fixed settings into the inherited fields. It then asks
''' CompatibilitàConModulo for a verdict, fills the label through ValorizzaTextbox and sizes the
''' control to that label. Compatibility depends on the module type alone, so any database version
''' is accepted.
''' </summary>
Public Class OggettoTextBoxOggettoHardwareDataScadenzaGaranzia

    ''' <summary>
    ''' Built per instance at construction: the prefix, a colon and the resource text upper-cased
    ''' with the current culture, all in square brackets. For example, a resource text "Abc" gives
    ''' "[&lt;PREFISSO_HO&gt;: ABC]".
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_HO & ": " & My.Resources.DATA_SCADENZA_GARANZIA.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = LanleRix.StoredProcedures.TipoElementoModuloStampa.DA_OggettoHardwareDataScadenzaGaranzia
    Private CONTROLLO_AUTOMATICO As Boolean = True
    ''' <summary>
    ''' True for this date element, while the prefix and role elements in this group pass False to
    ''' FontHasFormat_internal.
    ''' </summary>
    Private HAS_FORMAT As Boolean = True

    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE

    ''' <summary>
    ''' Both directions start resizable and unlocked; each default constant feeds both the current
    ''' flag and the default flag.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Only the first call takes effect; later calls are ignored even if they pass a different
    ''' version, module or format string.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' Module and version must be stored before CompatibilitàConModulo is read below,
            ' because that property computes its verdict from these fields.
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

            ' The label text comes from ValorizzaTextbox, given the element name and the verdict
            ' for the current module.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)

            ' The label is pinned to the top-left corner and the control takes the label's size
            ' after its text is set, so the element covers exactly its label.
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub

    ''' <summary>
    ''' Either hardware-object module, ticket or standard, gives ELEMENTO_COMPATIBILE; every other
    ''' module type keeps ELEMENTO_NON_COMPATIBILE. There is no database version check here.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim ReturnValue As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or _
                    TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then

                ReturnValue = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            Return ReturnValue
        End Get
    End Property

End Class
