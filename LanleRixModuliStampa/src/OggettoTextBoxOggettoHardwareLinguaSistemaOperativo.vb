' Places the operating-system language field of a hardware object on a print layout as a bracketed
' caption in a label. The element's constant description sits in ReadOnly fields.
' InizializzaOggetto transfers these into inherited state once, together with the database
' version, module type and font format string from the caller. It then fills and positions the
' label and fits the control to it. CompatibilitàConModulo relies on the module type set there.
Imports LanleRix.StoredProcedures

Public Class OggettoTextBoxOggettoHardwareLinguaSistemaOperativo

    Private ReadOnly NOME_ELEMENTO As String = "[" + FunzioniDiStampa.PREFISSO_HO + ": " + My.Resources.Lingua_sistema_operativo.ToUpper + "]"
    Private ReadOnly TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private ReadOnly TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.OGGETTO_HARDWARE_LINGUA_SISTEMA_OPERATIVO
    Private ReadOnly CONTROLLO_AUTOMATICO As Boolean = True
    ''' <summary>
    ''' False here; it reaches FontHasFormat_internal unchanged when the object is initialised.
    ''' </summary>
    Private ReadOnly HAS_FORMAT As Boolean = False

    Private ReadOnly TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE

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

        ' Because the flag is raised before the copies, only the first call takes effect and the
        ' arguments of any later call are ignored.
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

            ' The module type must already be stored here, because CompatibilitàConModulo reads
            ' it. The control's width and height are taken from the label only after the text is
            ' in place.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0

            Me.Width = LabelText.Width
            Me.Height = LabelText.Height

        End If

    End Sub

    ''' <summary>
    ''' Gives ELEMENTO_COMPATIBILE for a ticket or standard hardware-object module type and
    ''' ELEMENTO_NON_COMPATIBILE for any other value of TipoModuloCorrente_internal.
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
