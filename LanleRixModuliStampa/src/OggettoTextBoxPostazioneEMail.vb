' Print-form text element for a workstation's e-mail field, initialised once with the database
' version, module type and format string. InizializzaOggetto copies this class's fixed settings
' into the base-class fields. It then asks ValorizzaTextbox for the label text, using the element
' name and CompatibilitàConModulo, and sizes the control to that label. Compatibility depends only
' on the module type stored during initialisation.
Imports LanleRix.StoredProcedures

Public Class OggettoTextBoxPostazioneEMail

    ''' <summary>
    ''' Display name: the workstation prefix and the upper-cased eMail resource text, wrapped as
    ''' "[prefix: TEXT]".
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_WS & ": " & My.Resources.Resources.eMail.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.Casella_eMail
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE
    ''' <summary>
    ''' Resizable both ways by default with the locks off, the reverse of the workstation icon
    ''' element.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, _
                            ByVal ModuloCorrente As TipoModulo, _
                            ByVal FontFormatString As String)
        ' Runs once; the flag turns any later call into a no-op, whatever its arguments.
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True

            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' Must be stored before CompatibilitàConModulo is read below, since that property
            ' decides from this field alone.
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

            ' The text depends on compatibility, so the same element name can yield different
            ' label text on different module types.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, _
                                                            CompatibilitàConModulo)
            ' The label is pinned to the origin and the control takes the label's width and
            ' height, so the control wraps exactly the text.
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub

    Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim RitornoCompatibilità As TipoCompatibilitàElementoConModuloDiStampa = _
                        TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Four module types are accepted. The generic ticket module is not, so on it the
            ' element is ELEMENTO_NON_COMPATIBILE, unlike the icon element.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or _
                    TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or _
                    TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE Or _
                    TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then

                RitornoCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            Return RitornoCompatibilità
        End Get
    End Property

End Class
