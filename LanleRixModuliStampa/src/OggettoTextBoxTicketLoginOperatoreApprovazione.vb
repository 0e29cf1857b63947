''' <summary>
''' Defines a text placeholder for the login of the approving operator on ticket print forms.
''' InizializzaOggetto runs its body once. It copies the fixed element settings into base-class
''' state, fills the label from the element name and the compatibility result, and sizes the control
''' to the label.
''' </summary>
Public Class OggettoTextBoxTicketLoginOperatoreApprovazione
    Inherits LanleRix.ModuliStampa.OggettoTextBox

    Private Const NOME_CONTROLLO As String = "OggettoTextBoxTicketLoginOperatoreApprovazione"
    ''' <summary>
    ''' Produced at construction as "[prefix: TEXT]", with the resource text upper-cased; it is both
    ''' the element name and the label content.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_ST & ": " & My.Resources.Login_operatore_approvazione.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    ''' <summary>
    ''' Element type code copied into TipoElemento_internal on initialization.
    ''' </summary>
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = 312
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    ''' <summary>
    ''' Resizable in both directions by default, with no lock on either.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        If Not SwControlloInizializzato_internal Then
            ' Raised before any setup, so a second call leaves the first call's version, module
            ' and label untouched.
            SwControlloInizializzato_internal = True

            ' Version and module type are stored before ValorizzaTextbox reads
            ' CompatibilitàConModulo below.
            Me.VersioneDatabase_internal = VersioneDatabase
            Me.FontStringaFormato_internal = FontFormatString

            '----IMPOSTA PROPRIETA' SPECIFICA DEL CONTROLLO
            Me.TipoModuloCorrente_internal = ModuloCorrente
            Me.NomeElemento_internal = NOME_ELEMENTO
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


            '----SPECIFICO PER CONTROLLO
            LabelText.Text = ValorizzaTextbox(Me.NomeElemento_internal, Me.CompatibilitàConModulo)
            ' The label is pinned to the top-left and the control adopts its size, so the element
            ' fits its placeholder text.
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height


        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim Out As TipoCompatibilitàElementoConModuloDiStampa

            Out = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ' No version check: any of the four ticket module types is compatible whatever the
            ' database version, and all other modules are not.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                Out = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            Return Out
        End Get

    End Property

End Class
