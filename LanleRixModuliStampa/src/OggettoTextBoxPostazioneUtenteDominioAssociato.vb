' Defines the placeholder for the domain user associated with a workstation in print layouts.
' InizializzaOggetto runs once, storing version, module type and font format and copying the
' private settings into base class state. It then fills the label from the name and the
' CompatibilitàConModulo verdict and sizes the control to the label. The verdict accepts four
' module kinds and gates on database version 3.0.0. That is lower than the 3.0.1 used by the
' second telephone, fax and mobile fields.
Imports LanleRix.StoredProcedures

Partial Public Class OggettoTextBoxPostazioneUtenteDominioAssociato

    ''' <summary>
    ''' Name is the prefix and the upper-cased Utente_dominio_associato resource inside square
    ''' brackets, shown as the label placeholder.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_WS & ": " & My.Resources.Utente_dominio_associato.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.POSTAZIONE_UTENTE_DOMINIO_ASSOCIATO
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE
    ''' <summary>
    ''' Resizable in both directions with neither locked; these seed current and default base
    ''' fields.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

#Region "Codice Interfaccia OggettoStampaBase_testo (personalizzabile)"
    '-------------------------------------------------------------------------------
    'Proprietà per l'inizializzazione dell'oggetto (DA NON MODIFICARE)
    '
    'Queste proprietà sono richieste per inizializzare l'oggetto,
    ' controllarne la compatibilità con il modulo e valorizzarne il contenuto
    '-------------------------------------------------------------------------------
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' Only the first call assigns anything; later arguments have no effect.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            '
            'PROPRIETA BASE
            '
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            TipoModuloCorrente_internal = ModuloCorrente
            '
            'PROPRIETA DERIVATE
            '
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

            ' Needs the module type and version set above, since the compatibility verdict reads
            ' them.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0
            ' Label anchored at 0,0 sets the control's width and height.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Kept as not compatible for any module type outside the four listed below.
            Dim mReturn As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE _
                Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE _
                Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE _
                Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then

                ' Example: 2.9.9 gives compatible-but-not-yet-supported, and 3.0.0 gives
                ' compatible. A two-part 3.0 has build -1, so it still counts as below 3.0.0 and
                ' is not yet supported. A 3.0.0 database supports this field but not the
                ' 3.0.1-gated telephone fields.
                If VersioneDatabase_internal < New Version(3, 0, 0) Then
                    mReturn = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    mReturn = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return mReturn
        End Get
    End Property

#End Region


End Class
