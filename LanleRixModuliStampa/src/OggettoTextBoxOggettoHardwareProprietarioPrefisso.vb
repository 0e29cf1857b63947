''' <summary>
''' Text box element for hardware-object print modules, named from PREFISSO_HOO and the Prefisso
''' resource. InizializzaOggetto runs once per instance. It stores the database version, module type
''' and font format string, copies the element's fixed settings into the inherited fields, then
''' computes CompatibilitàConModulo from the stored module and version. That verdict goes with the
''' element name to ValorizzaTextbox for the label text, and the control is finally sized to the
''' label. Unlike the date element, full compatibility here also needs a database version of at
''' least 3.5.0.
''' </summary>
Public Class OggettoTextBoxOggettoHardwareProprietarioPrefisso

    Private Const NOME_CONTROLLO As String = "OggettoTextBoxOggettoHardwareProprietarioPrefisso"
    ''' <summary>
    ''' Evaluated per instance at construction, with the resource text upper-cased by the current
    ''' culture; "Abc" gives "[&lt;PREFISSO_HOO&gt;: ABC]".
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_HOO & ": " & My.Resources.Prefisso.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = LanleRix.StoredProcedures.TipoElementoModuloStampa.DA_OggettoHardwareProprietarioPrefisso
    Private CONTROLLO_AUTOMATICO As Boolean = True
    ''' <summary>
    ''' False, so FontHasFormat_internal is cleared for this element.
    ''' </summary>
    Private HAS_FORMAT As Boolean = False

    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE

    ''' <summary>
    ''' Both directions are resizable by default and neither is locked; each default constant feeds
    ''' both the current field and the default field.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Guarded by SwControlloInizializzato_internal, which is set first, so a second call with
    ''' another version or module changes nothing.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' These must be assigned before the label is built, because CompatibilitàConModulo
            ' reads TipoModuloCorrente_internal and VersioneDatabase_internal.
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

            ' The verdict passed here includes the not-yet-supported case for older databases.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)

            ' The label sits at the origin and the control is resized to it only after the text is
            ' set, so the size follows the final text.
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Any module type outside the two hardware-object ones keeps this default.
            Dim ReturnValue As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Inside the two accepted modules, a version below 3.5.0 gives
            ' ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO. System.Version compares major, minor,
            ' build and revision in turn and counts an unset part as -1, so 3.4.9 and even a bare
            ' 3.5 fall below 3.5.0.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or _
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                'controlcolo compatibilità con la versione DB
                If VersioneDatabase_internal < New System.Version(3, 5, 0) Then
                    'funzionalità non supportata da questa versione database
                    ReturnValue = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    ' Reached for 3.5.0 or later, e.g. 3.5.0 itself or 4.0.
                    ReturnValue = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return ReturnValue
        End Get
    End Property

End Class
