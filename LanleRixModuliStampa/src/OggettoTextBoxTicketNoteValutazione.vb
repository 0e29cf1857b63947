''' <summary>
''' A ticket print element rendered as a text box, identified by STC_NOTE_VALUTAZIONE.
''' InizializzaOggetto writes the class's constant-like fields and the caller's database version,
''' form type and font format string into the base class, once only. It then asks ValorizzaTextbox
''' for the label text, which depends on CompatibilitàConModulo, and fits the control to the label.
''' The compatibility result changes only with the stored form type and version.
''' </summary>
Public Class OggettoTextBoxTicketNoteValutazione
    Inherits OggettoTextBox
    ''' <summary>
    ''' Instance field evaluated at construction; the resource lookup and ToUpper therefore run once
    ''' per created object.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_ST &
            ": " &
        My.Resources.Resources.Note_valutazione.ToUpper &
        "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.STC_NOTE_VALUTAZIONE
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False
    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' The guard flag is set before the work that follows, making this method idempotent after
        ' the first call.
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
        ' CompatibilitàConModulo is read here, so the label reflects the form type and version
        ' assigned a few lines above.
        LabelText.Text = ValorizzaTextbox(NomeElemento_internal, Me.CompatibilitàConModulo)
        LabelText.Left = 0
        LabelText.Top = 0
        Me.Width = LabelText.Width
        Me.Height = LabelText.Height
    End Sub
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Default result when the form type is not one of the four ticket types.
            Dim RitornoFunzione As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            If (Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO _
                Or Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE _
                Or Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE _
                Or Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE) Then
                ' A Version(3, 5) with no build component counts as less than 3.5.0 and so lands
                ' in the not-yet-supported branch.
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
