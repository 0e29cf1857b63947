' Provides a print-layout text-box element that shows the description of a hardware object's
' owner. InizializzaOggetto runs once, stores the database version, module kind and format string,
' then builds the caption through ValorizzaTextbox and sizes the control to its label.
' CompatibilitàConModulo depends on those stored values, so it is evaluated inside initialisation
' after they are set.
Imports LanleRix.StoredProcedures

Public Class OggettoTextBoxOggettoHardwareProprietarioDescrizione
    Inherits OggettoTextBox

    ''' <summary>
    ''' Caption is fixed per instance at creation, in the form "[prefix: DESCRIPTION]", using the
    ''' hardware-owner prefix.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_HOO & ": " & My.Resources.Descrizione.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.DESCRIZIONE_PROPRIETARIO_OGGETTO_HARDWARE
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    ''' <summary>
    ''' Later calls return at once, so the first call's version and module decide the caption for
    ''' the object's lifetime.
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

        ' Caption reflects the compatibility computed from the values stored above; the control
        ' then takes the label's size with the label at the origin.
        LabelText.Text = Me.ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
        LabelText.Left = 0
        LabelText.Top = 0
        Me.Width = LabelText.Width
        Me.Height = LabelText.Height

    End Sub

    ''' <summary>
    ''' Narrower than the cost-centre elements: only the two hardware-object module kinds can be
    ''' compatible. Example: MODULO_STAMPA_POSTAZIONE gives ELEMENTO_NON_COMPATIBILE even on
    ''' database 3.0.2.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim Risultato As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then

                ' For a hardware module, database 3.0.1 gives compatible but not yet supported,
                ' and 3.0.2 or later gives compatible.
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
