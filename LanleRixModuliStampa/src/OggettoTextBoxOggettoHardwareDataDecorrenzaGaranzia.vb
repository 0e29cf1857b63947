' Places the warranty start date field of a hardware object on a print layout as a bracketed
' caption in a label. The fixed settings live in ReadOnly fields. InizializzaOggetto copies them
' once into inherited state, along with the caller's database version, module type and font format
' string. It then fills the label and sizes the control to fit it. CompatibilitàConModulo depends
' on the module type stored during that call.
Imports LanleRix.StoredProcedures
Public Class OggettoTextBoxOggettoHardwareDataDecorrenzaGaranzia

    Private ReadOnly NOME_ELEMENTO As String = "[" + FunzioniDiStampa.PREFISSO_HO + ": " + My.Resources.Data_decorrenza_garanzia.ToUpper + "]"
    Private ReadOnly TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private ReadOnly TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.OGGETTO_HARDWARE_DATA_DECORRENZA_GARANZIA
    Private ReadOnly CONTROLLO_AUTOMATICO As Boolean = True
    Private ReadOnly HAS_FORMAT As Boolean = True

    Private ReadOnly TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE

    ''' <summary>
    ''' Both resize directions start enabled and unlocked, and InizializzaOggetto writes each
    ''' default into both the current and the stored-default field.
    ''' </summary>
    Private ReadOnly RESIZABLE_NS_DEFAULT As Boolean = True
    Private ReadOnly RESIZABLE_NS_LOCK As Boolean = False
    Private ReadOnly RESIZABLE_WE_DEFAULT As Boolean = True
    Private ReadOnly RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()

        ' Chiamata richiesta da Progettazione componenti.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version,
                                 ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        ' The flag is raised before anything else, so any later call does nothing and its
        ' arguments are ignored, leaving the first call's values in place.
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

            ' TipoModuloCorrente_internal is already assigned at this point, so the compatibility
            ' passed to ValorizzaTextbox follows ModuloCorrente. The width and height are copied
            ' only after this text is set.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0

            Me.Width = LabelText.Width
            Me.Height = LabelText.Height

        End If

    End Sub

    ''' <summary>
    ''' Starts from ELEMENTO_NON_COMPATIBILE and becomes ELEMENTO_COMPATIBILE only when the stored
    ''' module type is MODULO_STAMPA_TICKET_OGGETTO_HARDWARE or MODULO_STAMPA_OGGETTO_HARDWARE;
    ''' every other module type stays non-compatible.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa

        Get
            Dim Tipo As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                Tipo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            Return Tipo

        End Get

    End Property

End Class
