' Provides a print-form text box for a hardware object's extended description, compatible only
' with the two hardware module types. InizializzaOggetto, called once after construction, stores
' the module type and element settings in the inherited _internal state, then shows a placeholder
' whose rendering depends on CompatibilitàConModulo. When filled, GeneraValoreAutomatico asks
' Icone_global to build the extended description from the hardware object and shows it, or shows
' the hardware SID when that build fails.
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Public Class OggettoTextBoxOggettoHardwareDescrizioneEstesa
    Inherits OggettoTextBox

    ''' <summary>
    ''' Evaluated at field initialisation: a resource value of "abc" gives "[" + PREFISSO_HO + ":
    ''' ABC]".
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" + PREFISSO_HO + ": " + My.Resources.Descrizione_estesa.ToUpper() + "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.OGGETTO_HARDWARE_DESCRIZIONE_ESTESA
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE


    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False


    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' Only the first call per instance runs the body; repeated calls are ignored.
        If Me.SwControlloInizializzato_internal = False Then
            Me.SwControlloInizializzato_internal = True
            Me.VersioneDatabase_internal = VersioneDatabase
            Me.FontStringaFormato_internal = FontFormatString
            Me.TipoModuloCorrente_internal = ModuloCorrente

            Me.NomeElemento_internal = NOME_ELEMENTO

            Me.TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            Me.TipoElemento_internal = TIPO_ELEMENTO
            Me.ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO

            Me.ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            Me.FontHasFormat_internal = HAS_FORMAT

            Me.SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSLock_internal = RESIZABLE_NS_LOCK

            Me.SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWELock_internal = RESIZABLE_WE_LOCK

            ' TipoModuloCorrente_internal must be assigned before this line, because
            ' CompatibilitàConModulo reads it to pick the label's rendering; the control is then
            ' sized to the label.
            LabelText.Text = ValorizzaTextbox(Me.NomeElemento_internal, Me.CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = Me.LabelText.Width
            Me.Height = Me.LabelText.Height
        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim voCompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa

            ' Defaults to not compatible; only the ticket hardware module and the hardware module
            ' switch it to compatible.
            voCompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or _
                Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                voCompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            Return voCompatibilitàConModulo
        End Get
    End Property


    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean
        Dim voOggettoHardware As OggettoHardware
        Dim voReturn As Boolean

        ' CType raises InvalidCastException for any object that is not an OggettoHardware, and
        ' Nothing passes through to fail on the member access below.
        voOggettoHardware = CType(Oggetto, OggettoHardware)
        ' The call fills Icone_global.StringaHardwareCorrente, which is therefore read only after
        ' a True result; the text is formatted with the control's FontFormatString.
        If Icone_global.GeneraStringaEstesaDescrizioneOggettoHardware(voOggettoHardware.NomeServer, voOggettoHardware.NomeDataBase, voOggettoHardware.SIDOrganizzazione, voOggettoHardware.SIDHardware) Then
            LabelText.Text = Format(Icone_global.StringaHardwareCorrente, FontFormatString)
            voReturn = True
        Else
            ' Fallback shows the raw hardware SID, and False tells the caller the extended
            ' description could not be built.
            LabelText.Text = Format(voOggettoHardware.SIDHardware.ToString(), FontFormatString)
            voReturn = False
        End If
        Return voReturn
    End Function
End Class
