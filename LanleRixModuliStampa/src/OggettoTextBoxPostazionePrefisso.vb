''' <summary>
''' Text box element named from PREFISSO_WS and the Prefisso resource, classed for workstation-type
''' modules. Both workstation and hardware-object modules, ticket or standard, are compatible. The
''' constructor fixes the name. A single effective InizializzaOggetto call records version, module
''' and font format, fills the inherited fields from the constants and derives the label text from
''' name and verdict. The control then matches the label's size. A database older than 3.5.0 yields
''' the not-yet-supported verdict instead of full compatibility.
''' </summary>
Public Class OggettoTextBoxPostazionePrefisso

    Private Const NOME_CONTROLLO As String = "OggettoTextBoxPostazionePrefisso"
    ''' <summary>
    ''' Made at construction, with the resource upper-cased by the current culture; "Abc" turns into
    ''' "[&lt;PREFISSO_WS&gt;: ABC]".
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_WS & ": " & My.Resources.Prefisso.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = LanleRix.StoredProcedures.TipoElementoModuloStampa.DA_PostazionePrefisso
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False

    ''' <summary>
    ''' Workstation classification; the compatibility check still admits hardware-object modules
    ''' too.
    ''' </summary>
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE

    ''' <summary>
    ''' Each axis defaults to resizable with no lock, and each default is stored twice, as current
    ''' and as default.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The flag check makes initialization one-shot per instance; values from later calls are
    ''' discarded.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' Needed before the label is built, since the compatibility verdict reads this module
            ' type and the version above.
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

            ' The verdict can be compatible, not yet supported or not compatible, and
            ' ValorizzaTextbox receives it alongside the name.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)

            ' The label is placed at the origin and the control adopts its size once the text
            ' exists.
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Returned unchanged when the module type is none of the four accepted ones.
            Dim ReturnValue As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Four module types qualify: workstation and hardware-object, each as ticket or
            ' standard. Version 3.4.2 returns ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO, and a
            ' two-part 3.5 does too, because its missing build counts as -1.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or _
                    TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or _
                    TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE Or _
                    TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                'controlcolo compatibilità con la versione DB
                If VersioneDatabase_internal < New System.Version(3, 5, 0) Then
                    'funzionalità non supportata da questa versione database
                    ReturnValue = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    ' 3.5.0 and every later version.
                    ReturnValue = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return ReturnValue
        End Get
    End Property

End Class
