' Supplies a ticket print-layout text element for the date a ticket was first processed.
' InizializzaOggetto runs once per instance and copies the fixed settings from the private fields
' into the base-class state. It then fills the label through ValorizzaTextbox, using the
' compatibility computed from the stored version and module type, and makes the control exactly
' the label's size. CompatibilitàConModulo gives that compatibility level.
Imports LanleRix.StoredProcedures
''' <summary>
''' Rappresenta una stringa di testo
''' </summary>
''' <summary>
''' Print-layout text field for the date a ticket was first processed. Only the four ticket print
''' module types listed below accept it.
''' </summary>
<System.ComponentModel.DesignerCategory("Code")> _
Public Class OggettoTextBoxTicketDataPrimaLavorazione
    Inherits OggettoTextBox

    ''' <summary>
    ''' Built for each instance as "[prefix: TEXT]" from the upper-cased resource text, then passed
    ''' to ValorizzaTextbox as the element name.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ST & ": " & My.Resources.Resources.Data_prima_lavorazione.ToUpper & "]"

    ' NOME VECCHIO: [ST: DATA PRIMA ASSEGNAZIONE CHIAMATA]
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX

    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.DATA_PRIMO_PRESO_IN_CARICO_CHIAMATA


    Private CONTROLLO_AUTOMATICO As Boolean = True

    ''' <summary>
    ''' The date accepts a format string. Both resize directions start enabled, and neither is
    ''' locked.
    ''' </summary>
    Private HAS_FORMAT As Boolean = True
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET

    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        ' The flag is set first, so a second call does nothing, whatever version or module it
        ' passes.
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

            ' The same default sets both the current flag and the default flag, so the element
            ' starts out in its default resize state.
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            ' This must follow the assignments above, because CompatibilitàConModulo reads the
            ' stored version and module type.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0
            ' With the label at the origin, the control takes exactly the label's size, so the
            ' element's first bounds match its text.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If

    End Sub

    ''' <summary>
    ''' Ritorna vero se l'oggetto corrente è compatibile con 
    ''' il modulo di stampa corrente
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Module types other than the four ticket types leave this value unchanged.
            Dim RetVal As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            Select Case TipoModuloCorrente_internal
                Case TipoModulo.MODULO_STAMPA_TICKET_GENERICO, TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE, _
                        TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE, TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE
                    ' Versions compare one component at a time, with a missing part counting as
                    ' below zero. So 3.4.9 and a two-part 3.5 give
                    ' ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO, while 3.5.0 or 4.0 give
                    ' ELEMENTO_COMPATIBILE.
                    If VersioneDatabase_internal < New System.Version(3, 5, 0) Then
                        RetVal = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                    Else
                        RetVal = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                    End If
            End Select

            Return RetVal
        End Get
    End Property
End Class
