' Describes a ticket print-form text box for the flag 3 notes. InizializzaOggetto copies the fixed
' private settings into inherited state, but only on its first call. It then sets the label via
' ValorizzaTextbox, passing the CompatibilitàConModulo result. That property uses only the module
' type and database version saved during initialization, so it should be read after that call.
Imports LanleRix.StoredProcedures

Public Class OggettoTextBoxTicketContattoPostazioneNoteFlag3

    ''' <summary>
    ''' The name is "[" + prefix + ": " + upper-cased resource + "]", built when the instance is
    ''' constructed.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_STC & ": " & My.Resources.Note_flag3.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = Lanlerix.StoredProcedures.TipoElementoModuloStampa.TEXT_BOX_NOTE_TICKET_INTERVENTO_FLAG3
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    ''' <summary>
    ''' Both axes start resizable and unlocked, and each default is stored into both the current
    ''' flag and the default flag at initialization.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' The flag is set first, so later calls leave everything unchanged, even with other
        ' arguments.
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

            ' This must follow the assignments above, because CompatibilitàConModulo reads the
            ' stored module type and version; the text is never recomputed here.
            LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
            LabelText.Left = 0
            LabelText.Top = 0
            ' The label is set at the origin and the control copies its size exactly, with no
            ' margin.
            Me.Width = LabelText.Width
            Me.Height = LabelText.Height
        End If
    End Sub
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Module types not among the four listed keep this non-compatible value for any
            ' version.
            Dim CompatibilitàConModulo_tmp As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                ' Version 3.4.9 produces the not-yet-supported value, and 3.5.0 or later produces
                ' full compatibility. A version of just 3.5 also falls below, because
                ' System.Version treats an absent build component as less than zero.
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    CompatibilitàConModulo_tmp = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    CompatibilitàConModulo_tmp = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If
            Return CompatibilitàConModulo_tmp
        End Get
    End Property
End Class
