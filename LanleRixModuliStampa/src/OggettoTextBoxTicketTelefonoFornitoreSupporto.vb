''' <summary>
''' A ticket-form text-box element with element type STC_TELEFONO that shows a bracketed,
''' upper-cased placeholder label. Callers must invoke InizializzaOggetto once; later calls are
''' ignored. That call stores the database version, form type and font format string with the
''' class's fixed settings, then derives label text and control size. CompatibilitàConModulo reads
''' the stored form type and version to decide whether the element fits the current form.
''' </summary>
Public Class OggettoTextBoxTicketTelefonoFornitoreSupporto
    Inherits OggettoTextBox
    ''' <summary>
    ''' Produces [&lt;PREFISSO_ST&gt;: &lt;RESOURCE TEXT IN UPPER CASE&gt;] when the object is
    ''' constructed.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_ST &
            ": " &
        My.Resources.Resources.Telefono_fornitore_supporto.ToUpper &
        "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.STC_TELEFONO
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False
    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        If SwControlloInizializzato_internal Then Exit Sub
        Me.SwControlloInizializzato_internal = True
        Me.VersioneDatabase_internal = VersioneDatabase
        ' Stored even though HAS_FORMAT is False for this element.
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
        ' Label text comes from ValorizzaTextbox using the name and the compatibility just made
        ' computable by the stored version and form type.
        LabelText.Text = ValorizzaTextbox(NomeElemento_internal, Me.CompatibilitàConModulo)
        LabelText.Left = 0
        LabelText.Top = 0
        ' Control size follows the label, so the label's width and height at this point decide the
        ' initial element size.
        Me.Width = LabelText.Width
        Me.Height = LabelText.Height
    End Sub
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim RitornoFunzione As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ' True for the four ticket form types; any other form type, such as a non-ticket form,
            ' keeps the not-compatible default.
            If (Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO _
                Or Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE _
                Or Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE _
                Or Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE) Then
                ' Threshold 3.5.0: for example, 3.4.9 gives not yet supported and 3.5.1 gives
                ' compatible.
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
