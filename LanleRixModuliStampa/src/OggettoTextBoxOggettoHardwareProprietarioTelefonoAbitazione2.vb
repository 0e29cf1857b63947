''' <summary>
''' Defines a second text-box print element for the Telefono_abitazione resource text, told apart by
''' a " (2)" suffix in its placeholder and by its own element code. InizializzaOggetto runs once,
''' moving the fixed private settings into the shared *_internal state. It then fills and sizes the
''' label via CompatibilitàConModulo, which reads the module type and database version stored just
''' before.
''' </summary>
Public Class OggettoTextBoxOggettoHardwareProprietarioTelefonoAbitazione2

    ''' <summary>
    ''' Built at construction with " (2)" inside the brackets, so a resource text "abc" yields
    ''' "[&lt;prefix&gt;: ABC (2)]".
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_HOO & ": " & My.Resources.Telefono_abitazione.ToUpper & " (2)]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX

    ''' <summary>
    ''' Fixed element code; the other phone elements here use 129 to 133.
    ''' </summary>
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = 134
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False

    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE

    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        ' The flag turns initialization into a one-time step; repeated calls neither restore nor
        ' replace the stored version, module or label.
        If SwControlloInizializzato_internal = False Then

            SwControlloInizializzato_internal = True

            ' Must precede the label line, since the compatibility passed to ValorizzaTextbox is
            ' derived from this and the module type.
            VersioneDatabase_internal = VersioneDatabase

            'INIZIALIZZO STRINGA FORMATO
            FontStringaFormato_internal = FontFormatString

            'VALORIZZO VARIABILI PRIVATE
            TipoModuloCorrente_internal = ModuloCorrente
            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE

            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO

            FontHasFormat_internal = HAS_FORMAT

            '16/01/2012: una certo tipo di elemento ha determinate caratteristiche

            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK

            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            'VALORIZZO LABEL
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, Me.CompatibilitàConModulo)

            ' The control takes the label's width and height after the text is set, with the label
            ' at the top-left corner.
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height

        End If


    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get

            ' Returned unchanged when the module is neither of the two hardware-object print
            ' modules.
            Dim Ris As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE) Or (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE) Then

                ' Version ordering checks major, minor and build: 3.0.1 gives the
                ' not-yet-supported value, 3.0.2 or 4.0 gives ELEMENTO_COMPATIBILE, and a two-part
                ' 3.0 is lower because its missing build ranks below 2.
                If VersioneDatabase_internal < New Version(3, 0, 2) Then
                    Ris = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    Ris = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If

            End If

            Return Ris
        End Get
    End Property

End Class
