' Provides a textbox element for the ticket call number that is restricted to the four ticket
' module types. It differs from the plain note elements in flagging that its font carries a
' format. InizializzaOggetto copies the class's constant descriptors into the base class once,
' records the module type, and then obtains placeholder text from ValorizzaTextbox according to
' the resulting compatibility. Finally, it fits the control to the label. Repeated initialisation
' is ignored.
Imports System.ComponentModel
Imports System.Drawing.Text
Imports LanleRix.StoredProcedures

Partial Public Class OggettoTextBoxTicketNumeroChiamata
    Inherits OggettoTextBox

    ''' <summary>
    ''' Placeholder is the prefix and the uppercased call-number resource in brackets. It is
    ''' computed per instance at construction.
    ''' </summary>
    Dim NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_ST & ": " & My.Resources.Numero_chiamata.ToUpper & "]"
    Dim TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Dim TIPO_ELEMENTO As TipoElementoModuloStampa = 45
    Dim CONTROLLO_AUTOMATICO As Boolean = True
    ''' <summary>
    ''' True here, so FontHasFormat_internal is switched on. FontFormatString is stored whatever
    ''' this flag holds.
    ''' </summary>
    Dim HAS_FORMAT As Boolean = True
    Dim TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Dim RESIZABLE_NS_DEFAULT As Boolean = True
    Dim RESIZABLE_NS_LOCK As Boolean = False
    Dim RESIZABLE_WE_DEFAULT As Boolean = True
    Dim RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' Only the first call initialises. Later arguments are discarded, not merged.
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' This has to precede the ValorizzaTextbox call, since the compatibility passed there
            ' is derived from this field.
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
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0
            Width = LabelText.Width
            ' The height and width copied here are the label's after its text has been set, so the
            ' control wraps the placeholder.
            Height = LabelText.Height
        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' The default is incompatible, and one of the four ticket module types flips it to
            ' compatible. For example, MODULO_STAMPA_TICKET_GENERICO yields ELEMENTO_COMPATIBILE,
            ' while any non-ticket module does not.
            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If
        End Get
    End Property

End Class
