''' <summary>
''' A ticket print element shown as a text box for the STC_EMAIL element type. Once per instance,
''' InizializzaOggetto loads its fixed settings and the caller's database version, form type and
''' font format string into the base class. It then renders a placeholder label through
''' ValorizzaTextbox and makes the control the label's size. CompatibilitàConModulo combines the
''' stored form type with a 3.5.0 version threshold to return one of three compatibility values.
''' </summary>
Public Class OggettoTextBoxTicketeMailFornitoreSupporto
    Inherits OggettoTextBox
    ''' <summary>
    ''' Shape [&lt;PREFISSO_ST&gt;: &lt;UPPER-CASED RESOURCE TEXT&gt;]; the upper-casing depends on
    ''' the current culture.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_ST &
            ": " &
        My.Resources.Resources.eMail_fornitore_supporto.ToUpper &
        "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.STC_EMAIL
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False
    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' First call wins: the flag is set next, so any later call with other arguments leaves
        ' state and label unchanged.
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
        ' This must follow the assignments above, since the compatibility passed here reads the
        ' stored form type and version.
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
                ' Reached only for ticket form types: a version below 3.5.0 gives compatible but
                ' not yet supported, otherwise compatible.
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
