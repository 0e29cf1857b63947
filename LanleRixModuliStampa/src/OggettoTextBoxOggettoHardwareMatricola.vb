' Supplies a print-module text box whose caption is the placeholder for a hardware object's asset
' tag, taken from the Asset_tag resource. On its first call only, InizializzaOggetto copies the
' fixed private settings and the caller's database version, module type and font string into
' inherited _internal state. It then fills LabelText and sizes the control to it.
' CompatibilitàConModulo answers from the stored module type.
Imports LanleRix.StoredProcedures

Public Class OggettoTextBoxOggettoHardwareMatricola

    ''' <summary>
    ''' Caption of the form [prefix: TAG], with the Asset_tag resource upper-cased; it is built at
    ''' construction.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_HO & ": " & My.Resources.Asset_tag.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.MODULO_STAMPA_OGGETTO_HARDWARE_MATRICOLA
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere il codice di inizializzazione dopo la chiamata InitializeComponent

    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' Setting the flag first turns any later call into a no-op, even one with a different
        ' module or font string.
        If Not SwControlloInizializzato_internal = True Then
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

            ' The module type is already stored, so the compatibility given to ValorizzaTextbox
            ' matches ModuloCorrente.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0
            ' The label sits at 0,0, so copying its size makes the control fit it exactly.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Not compatible unless the module is the ticket or plain hardware-object type.
            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            If (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE) Or _
                (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE) Then

                CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE

            End If
        End Get
    End Property

End Class
