''' <summary>
''' A text-box print element for ticket forms. Its private fields are fixed settings that
''' InizializzaOggetto copies into base-class state, along with the database version, form type and
''' font format string it receives. The method then builds LabelText through ValorizzaTextbox,
''' passing the compatibility that CompatibilitàConModulo derives from that stored form type and
''' version, and sizes the control to the label.
''' </summary>
Public Class OggettoTextBoxTicketDataValutazione
    Inherits OggettoTextBox
    ''' <summary>
    ''' Builds text shaped like [&lt;PREFISSO_ST&gt;: &lt;RESOURCE TEXT&gt;], with the resource text
    ''' upper-cased under the current culture. It becomes the element name and is the text handed to
    ''' ValorizzaTextbox.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_ST &
            ": " &
        My.Resources.Resources.Data_valutazione.ToUpper &
        "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.STC_DATA_VALUTAZIONE
    Private CONTROLLO_AUTOMATICO As Boolean = True
    ''' <summary>
    ''' Among the ticket text boxes shown alongside, this is the only one that sets the font-format
    ''' flag to True.
    ''' </summary>
    Private HAS_FORMAT As Boolean = True
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False
    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' Set-once guard: the flag is raised before any other work, so a second call returns at
        ' once. The first call's version, form type and label are kept even when different
        ' arguments are passed.
        If SwControlloInizializzato_internal Then Exit Sub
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
        LabelText.Text = ValorizzaTextbox(NomeElemento_internal, Me.CompatibilitàConModulo)
        LabelText.Left = 0
        LabelText.Top = 0
        Me.Width = LabelText.Width
        Me.Height = LabelText.Height
    End Sub
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim RitornoFunzione As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            If (Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO _
                Or Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE _
                Or Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE _
                Or Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE) Then
                ' Only the four ticket form types reach this test. Version 3.4.9 yields compatible
                ' but not yet supported, while 3.5.0 or later yields compatible. System.Version
                ' ranks a missing build number lower, so Version(3, 5) also falls below 3.5.0.
                If Me.VersioneDatabase_internal < New Version(3, 5, 0) Then
                    RitornoFunzione = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    RitornoFunzione = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If
            Return RitornoFunzione
        End Get
    End Property
End Class
