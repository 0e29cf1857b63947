' Supplies a ticket print-module text box whose caption joins PREFISSO_STC with the upper-cased
' Prefisso resource. InizializzaOggetto runs its body only on the first call, moving the field
' settings into the inherited _internal state. It then writes LabelText through ValorizzaTextbox
' and sizes the control to that label. CompatibilitàConModulo decides compatibility from the
' module type and database version captured there, so reading it earlier sees unset values.
Imports System.ComponentModel
Imports LanleRix.StoredProcedures

Partial Public Class OggettoTextBoxTicketContattoPostazionePrefisso
    Inherits OggettoTextBox

    Private Const NOME_CONTROLLO As String = "OggettoTextBoxTicketContattoPostazionePrefisso"

    ''' <summary>
    ''' Evaluated per instance at construction, and the resource text is upper-cased with the
    ''' current culture.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_STC & ": " & My.Resources.Resources.Prefisso.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.TICKET_CONTATTO_POSTAZIONE_PREFISSO
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    ''' <summary>
    ''' Assigns the element to the ticket module family, matching the ticket-only test in
    ''' CompatibilitàConModulo.
    ''' </summary>
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False


    Public Sub New()

        Me.InitializeComponent()

    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As ModuliStampa.TipoModulo, ByVal FontFormatString As String)
        ' The flag is set first inside the block, so any later call skips all assignments and
        ' keeps the original arguments.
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
            ' The compatibility verdict passed here depends on the version and module type
            ' assigned just above.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, Me.CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0

            ' The control adopts the label's size after the label is pinned to the origin.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As ModuliStampa.TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim Rit As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ' All four ticket module types qualify, including the generic one. Non-ticket modules
            ' such as MODULO_STAMPA_POSTAZIONE stay ELEMENTO_NON_COMPATIBILE.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or _
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or _
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or _
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then

                ' Example: a generic ticket module on version 3.4.9 gives compatible but not yet
                ' supported, and on 3.5.0 gives compatible. A two-part 3.5 compares lower because
                ' its undefined build ranks below 0.
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    Rit = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    Rit = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return Rit
        End Get
    End Property

End Class
