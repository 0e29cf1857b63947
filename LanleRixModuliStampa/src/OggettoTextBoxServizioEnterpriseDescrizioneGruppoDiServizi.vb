' A text element that shows the description of a service group within an enterprise service on
' print forms. InizializzaOggetto runs once: it stores the element identity and the unlocked
' resize flags. It then sets LabelText through ValorizzaTextbox and fits the control to the label.
' CompatibilitàConModulo, which InizializzaOggetto reads, accepts only the enterprise-service
' ticket and the enterprise-service module, and reports not yet supported when the database
' version is below 3.5.0.
Option Explicit On
Option Strict On

Partial Public Class OggettoTextBoxServizioEnterpriseDescrizioneGruppoDiServizi

    Private NOME_ELEMENTO As String = "[" + FunzioniDiStampa.PREFISSO_ES + ": " + My.Resources.Descrizione_gruppo_di_servizi.ToUpper + "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.DescrizioneTS
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_SERVIZIO_ENTERPRISE
    ''' <summary>
    ''' Both resize directions start enabled and unlocked.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    '-------------------------------------------------------------------------------
    'Metodi
    '-------------------------------------------------------------------------------
    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        ' The once-only guard keeps the first call's version, module type and format string, and
        ' ignores any later call.
        If Not SwControlloInizializzato_internal Then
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

            ' The compatibility passed here is read after the module type and version have been
            ' stored above, so the order of these steps matters.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)

            ' The label is placed at the origin, and the control then copies the label's width and
            ' height.
            LabelText.Left = 0
            LabelText.Top = 0

            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If


    End Sub
    '-------------------------------------------------------------------------------
    'Funzioni e procedure
    '-------------------------------------------------------------------------------
    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Unlike the plain description element, the generic ticket module is not accepted here
            ' and falls through to not compatible.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE _
             Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE _
             Then

                ' Because unset version parts count as -1, a two-part 3.5 compares below 3.5.0
                ' and, like 3.4.9, yields compatible but not yet supported.
                If VersioneDatabase_internal < New Version(Major:=3, Minor:=5, Build:=0) Then
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If

            End If

        End Get
    End Property

End Class
