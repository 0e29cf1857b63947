''' <summary>
''' Defines a text-box print element whose placeholder comes from the Telefono_mobile resource text,
''' and reports whether the current print form can use it. InizializzaOggetto runs once, copying the
''' fixed private settings into the shared *_internal state. It then fills and sizes the label
''' through CompatibilitàConModulo, which depends on the module type and database version just
''' stored.
''' </summary>
Public Class OggettoTextBoxOggettoHardwareProprietarioTelefonoMobile

    ''' <summary>
    ''' Built at construction; the upper-cased resource text goes after the prefix inside brackets,
    ''' so "abc" gives "[&lt;prefix&gt;: ABC]".
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_HOO & ": " & My.Resources.Telefono_mobile.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX

    ''' <summary>
    ''' Fixed element code; the other phone elements here use 129, 130 and 132 to 134.
    ''' </summary>
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = 131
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

        ' Only the first call has any effect; later calls keep the version, module and label from
        ' that first call.
        If SwControlloInizializzato_internal = False Then

            SwControlloInizializzato_internal = True

            ' Has to be set before the label is filled, since CompatibilitàConModulo reads this
            ' value and TipoModuloCorrente_internal.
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

            ' With the label at the origin, the control takes the label's width and height after
            ' the text is set, so their bounds match.
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height

        End If


    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get

            ' Returned for every module other than the two hardware-object print modules.
            Dim Ris As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE) Or (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE) Then

                ' Components are compared major, minor, then build: 3.0.1 gives the
                ' not-yet-supported value, and 3.0.2 or 3.5 gives ELEMENTO_COMPATIBILE. A two-part
                ' 3.0 ranks lower, since its missing build counts below 2.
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
