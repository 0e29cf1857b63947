' Defines a ticket print-module text box for the approval date, captioned with PREFISSO_ST and the
' upper-cased Data_approvazione resource. InizializzaOggetto stores the field settings in the
' inherited state once, then fills LabelText through ValorizzaTextbox using the caption and
' CompatibilitàConModulo. Compatibility here depends on the module type alone. The database
' version is still stored but not consulted.
Imports LanleRix.StoredProcedures

Partial Public Class OggettoTextBoxTicketDataApprovazione
    Inherits OggettoTextBox

    ''' <summary>
    ''' Created per instance at construction, with culture-dependent upper-casing of the resource
    ''' text.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ST & ": " & My.Resources.Resources.Data_approvazione.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.TICKET_DATA_APPROVAZIONE
    Private CONTROLLO_AUTOMATICO As Boolean = True
    ''' <summary>
    ''' True here, unlike the Ruolo and Prefisso variants, so FontHasFormat_internal is set on and
    ''' the element is flagged as carrying a format string.
    ''' </summary>
    Private HAS_FORMAT As Boolean = True
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False


    Public Sub New()

        Me.InitializeComponent()

    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As ModuliStampa.TipoModulo, ByVal FontFormatString As String)
        ' Only the first call does any work, so the version, module type and format string passed
        ' then are kept.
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
            ' The stored module type must already be set, because the compatibility property reads
            ' it.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, Me.CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0

            ' The control takes the label's size once the label sits at the origin.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub
   
    Public Overrides ReadOnly Property CompatibilitàConModulo() As ModuliStampa.TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim Rit As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ' Any of the four ticket module types qualifies, and every other module type returns
            ' ELEMENTO_NON_COMPATIBILE.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or _
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or _
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or _
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then

                ' No version threshold applies, so a generic ticket module on version 1.0 is
                ' already compatible, unlike the sibling elements that need 3.5.0.
                Rit = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE

            End If

            Return Rit
        End Get
    End Property

End Class
