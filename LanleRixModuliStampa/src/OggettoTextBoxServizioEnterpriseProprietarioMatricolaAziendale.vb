' Places the owner's Matricola_aziendale field on a print form as a text box element tied to
' enterprise-service modules. InizializzaOggetto, guarded to run once, stores the caller's
' version, module type and font format string and transfers this class's fixed element settings to
' the base state. It then writes the label text and fits the control around it.
' CompatibilitàConModulo combines the stored module type with the database version.
Imports LanleRix.StoredProcedures

Public Class OggettoTextBoxServizioEnterpriseProprietarioMatricolaAziendale
	Inherits OggettoTextBox


    ''' <summary>
    ''' Each instance builds this from the prefix and the upper-cased Matricola_aziendale resource,
    ''' wrapped in square brackets.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ESO & ": " & My.Resources.Matricola_aziendale.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.SERVIZIO_ENTERPRISE_PROPRIETARIO_MATRICOLA_AZIENDALE
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_SERVIZIO_ENTERPRISE
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False


    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version,
                                            ByVal ModuloCorrente As TipoModulo,
                                            ByVal FontFormatString As String)

        ' Once the flag is true every further call does nothing, so the element cannot be
        ' re-pointed at another version or module.
        If SwControlloInizializzato_internal = True Then
            'l'oggetto è già inizializzato e quindi
            'evito di inzializzarlo di nuovo
            Exit Sub
        Else
            SwControlloInizializzato_internal = True
        End If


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


        ' Order matters: the compatibility getter used here reads the module type and version
        ' stored earlier in this method.
        LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
        LabelText.Left = 0
        LabelText.Top = 0


        Me.Width = LabelText.Width
        Me.Height = LabelText.Height


    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Starts as not compatible and changes only for the ticket or plain enterprise-service
            ' module.
            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE


            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or
                    TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE Then

                ' A stored 3.5.0 is not below the threshold and yields compatible, while 3.4.x
                ' yields compatible but not yet supported.
                If VersioneDatabase_internal < New Version("3.5.0") Then
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

        End Get
    End Property

End Class
