' Provides the designer text box element for the third-level cost-centre description on
' postazione-type print modules. A single InizializzaOggetto call stores the database version,
' module type and font format string with this class's fixed settings in inherited fields. It then
' fills and sizes the label from them. CompatibilitàConModulo is evaluated from those stored
' fields, both during that call and on any later read.
Imports QRCoder
Imports LanleRix.ModuliComuni.Funzioni
Imports LanleRix.Font


Public Class OggettoTextBoxPostazioneManagerDescrizioneCentroSubSubCosto

    ''' <summary>
    ''' The placeholder caption combines the shared prefix with the upper-cased cost-centre
    ''' description and third-level resource strings inside square brackets.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_WSM & ": " & My.Resources.Descrizione_centro_di_costo.ToUpper & " (" & My.Resources.Terzo_livello.ToUpper & ")]"

    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.DESCRIZIONE_CENTRO_DI_COSTO_SUB_SUB_COSTO
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE

    ''' <summary>
    ''' Both directions start resizable and unlocked. Each default is written both as the current
    ''' flag and as its stored default.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False


    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' Setup is guarded so it runs once. Repeat calls are ignored even if they pass a different
        ' module type or database version.
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True

            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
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

            ' The caption depends on compatibility, which reads the module type and version
            ' assigned just above. Moving this line earlier would evaluate it against unset
            ' fields.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0

            ' The control is sized after the text is assigned, so it takes the label's dimensions
            ' as they stand at that point.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height

        End If
    End Sub

    ''' <summary>
    ''' The constructor only builds the designer components; the element holds no settings until
    ''' InizializzaOggetto is called.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim CompatibilitàTmp As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' The element is not compatible unless the module is one of the four ticket or regular
            ' postazione and hardware-object print types.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                ' For example, database version 3.4 gives compatible but not yet supported, while
                ' 3.5.0 and above give compatible. Version 3.5 without a build number compares
                ' below 3.5.0, so it also gets the not-yet-supported result.
                If VersioneDatabase_internal < New System.Version(3, 5, 0) Then
                    CompatibilitàTmp = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    CompatibilitàTmp = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return CompatibilitàTmp
        End Get
    End Property

End Class
