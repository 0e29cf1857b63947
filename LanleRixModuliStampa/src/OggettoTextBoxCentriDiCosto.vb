' Provides three text-box elements for print layouts that show the cost-centre description at the
' first, second and third level; they differ only in caption text and element kind. A single call
' to InizializzaOggetto copies each class's private settings into inherited fields, stores the
' database version and current module kind, then sets the label caption through ValorizzaTextbox
' and sizes the control to the label. CompatibilitàConModulo reads the stored module and version,
' so its answer is meaningful only after initialisation, and the caption is computed from that
' answer during the same call.
Imports LanleRix.StoredProcedures

Public Class OggettoTextBoxPostazioneDescrizioneCentroCosto
    Inherits OggettoTextBox

    ''' <summary>
    ''' Built once per instance when the object is created, from upper-cased resource strings in the
    ''' form "[prefix: description (level)]"; later changes to resources do not alter an existing
    ''' instance's caption.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_WS & ": " & My.Resources.Descrizione_centro_di_costo.ToUpper & " (" & My.Resources.Primo_livello.ToUpper & ")]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.DESCRIZIONE_CENTRO_DI_COSTO
    Private CONTROLLO_AUTOMATICO As Boolean = True
    ''' <summary>
    ''' The element is marked as having no font format of its own, yet the format string passed to
    ''' InizializzaOggetto is still stored.
    ''' </summary>
    Private HAS_FORMAT As Boolean = False
    ''' <summary>
    ''' Marks the element as belonging to workstation-type layouts, even though
    ''' CompatibilitàConModulo also accepts the hardware-object module kinds.
    ''' </summary>
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE
    ''' <summary>
    ''' Vertical (NS) and horizontal (WE) resizing start enabled and unlocked; each default is
    ''' written to both the current flag and the stored-default flag during initialisation.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    ''' <summary>
    ''' Runs its body at most once per instance: after the first call sets the initialised flag,
    ''' later calls return at once, so a different version, module or format string passed
    ''' afterwards is ignored.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        'Il seguente codice imposta l'elemento come inizializzato:

        If SwControlloInizializzato_internal = True Then Exit Sub 'Se l'elemento è già stato inizializzato, esci dalla Sub

        SwControlloInizializzato_internal = True

        ' Version and module must be stored before the caption is computed below, because
        ' CompatibilitàConModulo reads them to decide the result passed to ValorizzaTextbox.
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

        ' The caption comes from the element name plus the compatibility just derived; the label
        ' is then placed at the control's origin and the control takes the label's current size,
        ' so the element box matches its caption.
        LabelText.Text = Me.ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
        LabelText.Left = 0
        LabelText.Top = 0
        Me.Width = LabelText.Width
        Me.Height = LabelText.Height

    End Sub

    ''' <summary>
    ''' Starts from not compatible and upgrades only for the four workstation and hardware module
    ''' kinds; for those, the database version decides. Example: MODULO_STAMPA_POSTAZIONE with
    ''' database 3.0.1 gives ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO, while 3.0.2 or later
    ''' gives ELEMENTO_COMPATIBILE; any other module stays ELEMENTO_NON_COMPATIBILE whatever the
    ''' version.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim Risultato As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE Or
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then

                If VersioneDatabase_internal < New Version(3, 0, 2) Then
                    Risultato = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    Risultato = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If

            End If

            Return Risultato

        End Get

    End Property

End Class


''' <summary>
''' Behaves like the first-level class except for the second-level caption and the
''' DESCRIZIONE_SUB_CENTRO_DI_COSTO element kind.
''' </summary>
Public Class OggettoTextBoxPostazioneDescrizioneCentroSubCosto
    Inherits OggettoTextBox

    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_WS & ": " & My.Resources.Descrizione_centro_di_costo.ToUpper & " (" & My.Resources.Secondo_livello.ToUpper & ")]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.DESCRIZIONE_SUB_CENTRO_DI_COSTO
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    ''' <summary>
    ''' Same once-only rule: only the first call's version, module and format string take effect.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        'Il seguente codice imposta l'elemento come inizializzato:

        If SwControlloInizializzato_internal = True Then Exit Sub 'Se l'elemento è già stato inizializzato, esci dalla Sub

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

        ' Compatibility is evaluated here from the values stored just above, so the two
        ' assignments must stay before this line.
        LabelText.Text = Me.ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
        LabelText.Left = 0
        LabelText.Top = 0
        Me.Width = LabelText.Width
        Me.Height = LabelText.Height

    End Sub

    ''' <summary>
    ''' Accepts the same four module kinds with the same 3.0.2 version threshold as the first-level
    ''' element.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim Risultato As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE Or
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then

                If VersioneDatabase_internal < New Version(3, 0, 2) Then
                    Risultato = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    Risultato = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If

            End If

            Return Risultato

        End Get

    End Property


End Class


''' <summary>
''' Behaves like the first-level class except for the third-level caption and the
''' DESCRIZIONE_SUB_SUB_CENTRO_DI_COSTO element kind.
''' </summary>
Public Class OggettoTextBoxPostazioneDescrizioneCentroSubSubCosto
    Inherits OggettoTextBox

    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_WS & ": " & My.Resources.Descrizione_centro_di_costo.ToUpper & " (" & My.Resources.Terzo_livello.ToUpper & ")]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.DESCRIZIONE_SUB_SUB_CENTRO_DI_COSTO
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    ''' <summary>
    ''' Same once-only initialisation; the caption and size are fixed by the first call.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        'Il seguente codice imposta l'elemento come inizializzato:

        If SwControlloInizializzato_internal = True Then Exit Sub 'Se l'elemento è già stato inizializzato, esci dalla Sub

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

        ' Depends on the module kind and version already stored in this call; moving it earlier
        ' would compute compatibility from unset values.
        LabelText.Text = Me.ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
        LabelText.Left = 0
        LabelText.Top = 0
        Me.Width = LabelText.Width
        Me.Height = LabelText.Height

    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim Risultato As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE Or
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then

                ' Databases below 3.0.2 get the compatible-but-not-yet-supported result for any of
                ' the four accepted modules.
                If VersioneDatabase_internal < New Version(3, 0, 2) Then
                    Risultato = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    Risultato = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If

            End If

            Return Risultato

        End Get

    End Property


End Class
