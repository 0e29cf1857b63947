''' <summary>
''' Defines a text-box element for print-module design that shows a ticket's reference year. Its
''' private fields hold the element's fixed settings. On its first call only, InizializzaOggetto
''' copies those settings, along with the caller's database version, module type and font format
''' string, into the inherited *_internal state. It then reads CompatibilitàConModulo, which depends
''' on the module type just stored, and passes the result to ValorizzaTextbox to build the label
''' text. Finally it sizes the control to fit the label.
''' </summary>
Public Class OggettoTextBoxTicketAnnoRiferimento
    Inherits OggettoTextBox

    ''' <summary>
    ''' This is an instance field, so the resource is read and upper-cased each time an object is
    ''' built. A resource text "ab c" would give "[" + PREFISSO_ST + ": AB C]".
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ST & ": " & My.Resources.Anno_riferimento.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.TicketAnnoRiferimento

    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False

    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET

    ''' <summary>
    ''' Both directions start resizable and unlocked. Each default is later written to both the
    ''' current flag and the default flag.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

#Region " Windows Form Designer generated code "


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region
    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' The guard flag is set before anything else, so repeated calls do nothing and keep the
        ' first module type and font string.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' This must be assigned before CompatibilitàConModulo is read a few lines below,
            ' because that property switches on this field.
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
            'seleziono in bold il font della textbox a seconda del modulo di stampa utilizzato
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            ' The label is placed at the control's origin, and the control then takes the label's
            ' width and height, so the box wraps the text exactly.
            LabelText.Left = 0
            LabelText.Top = 0
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub

    ''' <summary>
    ''' Questa funzione definisce se l'elemento può essere incluso nel modulo di stampa selezionato.
    ''' Per default se non viene ridefinita questa funzione nel disegno del modulo dell'elemento
    ''' l'elemento è sempre compatibile
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' The getter starts from non-compatible. Any module type outside the four ticket
            ' cases, including the field's value before InizializzaOggetto has run, yields
            ' ELEMENTO_NON_COMPATIBILE.
            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            Select Case TipoModuloCorrente_internal
                Case TipoModulo.MODULO_STAMPA_TICKET_GENERICO,
                     TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE,
                     TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE,
                     TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End Select

        End Get
    End Property


End Class
