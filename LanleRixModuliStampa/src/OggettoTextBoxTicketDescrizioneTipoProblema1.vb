' Provides a print-form text box for a ticket's first-level problem-type description, compatible
' only with four ticket module types. InizializzaOggetto, run once after construction, stores the
' module type and element settings in the inherited _internal state and picks the label text by
' database version. It then builds the placeholder through ValorizzaTextbox using
' CompatibilitàConModulo and sizes the control to the label.
Imports LanleRix.StoredProcedures
Public Class OggettoTextBoxTicketDescrizioneTipoProblema1
    Inherits OggettoTextBox

    ''' <summary>
    ''' Evaluated at field initialisation: resource values "abc" and "def" give "[" + PREFISSO_ST +
    ''' ": ABC (DEF)]".
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" + PREFISSO_ST + ": " + My.Resources.Descrizione_tipo_problema.ToUpper() + " (" + My.Resources.Primo_livello.ToUpper() + ")]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.DESCRIZIONE_TIPO_PROBLEMA_1
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET


    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False


    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' The switch is set first, so only the first call per instance has effect.
        If Me.SwControlloInizializzato_internal = False Then
            Me.SwControlloInizializzato_internal = True
            Me.VersioneDatabase_internal = VersioneDatabase
            Me.FontStringaFormato_internal = FontFormatString
            Me.TipoModuloCorrente_internal = ModuloCorrente

            ' A database older than 3.5.0 gets the label from Descrizione_guasto without the level
            ' suffix. Worked through Version comparison, 3.4.9 takes the old label and 3.5.0 the
            ' new one, while Version(3, 5) also takes the old label because its undefined build
            ' component compares below 0.
            If Me.VersioneDatabase_internal < New Version(3, 5, 0) Then
                Me.NomeElemento_internal = "[" + PREFISSO_ST + ": " + My.Resources.Descrizione_guasto.ToUpper() + "]"
            Else
                Me.NomeElemento_internal = NOME_ELEMENTO
            End If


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

            ' CompatibilitàConModulo reads TipoModuloCorrente_internal, so that value has to be
            ' assigned before this line.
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

            ' Not compatible unless the module type is one of the four ticket values below; the
            ' plain hardware-object module is excluded.
            voCompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or _
                Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or _
                Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or _
                Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                voCompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            Return voCompatibilitàConModulo
        End Get
    End Property

End Class
