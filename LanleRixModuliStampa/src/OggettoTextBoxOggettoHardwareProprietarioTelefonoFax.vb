''' <summary>
''' Defines a text-box print element whose placeholder comes from the Fax resource text, and reports
''' whether the current print form can use it. InizializzaOggetto runs once: it copies the fixed
''' private settings into the shared *_internal state, then fills and sizes the label. The label
''' text depends on CompatibilitàConModulo, which reads the module type and database version stored
''' first.
''' </summary>
Public Class OggettoTextBoxOggettoHardwareProprietarioTelefonoFax

    ''' <summary>
    ''' Evaluated when the instance is created; a resource text "abc" would give "[&lt;prefix&gt;:
    ''' ABC]", upper-cased with the current culture.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_HOO & ": " & My.Resources.Fax.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX

    ''' <summary>
    ''' Fixed element code; the other phone elements here use 129 to 131, 133 and 134.
    ''' </summary>
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = 132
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

        ' One-shot guard: after the first call, further calls with any version or module do
        ' nothing.
        If SwControlloInizializzato_internal = False Then

            SwControlloInizializzato_internal = True

            ' Stored before ValorizzaTextbox runs, because CompatibilitàConModulo reads this value
            ' together with TipoModuloCorrente_internal.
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

            ' The label is anchored at the origin and the control copies the label's size after
            ' the text is set, so both cover the same area.
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height

        End If


    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get

            ' Kept for any module outside the two hardware-object print modules.
            Dim Ris As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE) Or (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE) Then

                ' Version compares major, minor and build in order. 3.0.1 yields the
                ' not-yet-supported value, while 3.0.2 or 3.1 yields ELEMENTO_COMPATIBILE. A
                ' two-part 3.0 is lower, because its missing build ranks under 2.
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
