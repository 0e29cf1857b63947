' Defines a text element for print forms that stands in for the notes of a ticket's alternative
' contact and is accepted only by the four ticket form types: generic, enterprise service,
' workstation and hardware object. InizializzaOggetto runs once. It keeps the version, form type
' and font format, applies the fixed settings below, and fills the label via ValorizzaTextbox
' using the element name and the compatibility result. Finally it sizes the control to the label.
' The compatibility property reads the stored fields, so its answer follows from that first
' initialization.
Imports LanleRix.StoredProcedures

Public Class OggettoTextBoxTicketContattoAlternativoNote
    Inherits OggettoTextBox

    ''' <summary>
    ''' Name "[prefix: TEXT]" built from PREFISSO_STC and the upper-cased alternative-notes
    ''' resource, and passed to ValorizzaTextbox as the label content.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" + PREFISSO_STC + ": " + My.Resources.Note_alternative.ToUpper + "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.OGGETTO_TESTO_TICKET_CONTATTO_ALTERNATIVO_NOTE
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET

    'Controlli settaggio dimensionamento nord sud (altezza)
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    'Controlli settaggio dimensionamento est ovest (larghezza)
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        ' Repeated calls exit here, keeping the first call's version, form type and label text.
        If SwControlloInizializzato_internal Then Exit Sub
        SwControlloInizializzato_internal = True

        'Inizializzazione da classe base
        VersioneDatabase_internal = VersioneDatabase
        FontStringaFormato_internal = FontFormatString
        TipoModuloCorrente_internal = ModuloCorrente

        'Assegnazione valori di default
        NomeElemento_internal = NOME_ELEMENTO
        TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
        TipoElemento_internal = TIPO_ELEMENTO
        ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
        ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
        FontHasFormat_internal = HAS_FORMAT

        'Impostazione possibilità di resizing
        SwResizableNS_internal = RESIZABLE_NS_DEFAULT
        SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
        SwResizableNSLock_internal = RESIZABLE_NS_LOCK
        SwResizableWE_internal = RESIZABLE_WE_DEFAULT
        SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
        SwResizableWELock_internal = RESIZABLE_WE_LOCK

        'Testo fisso legato al nome dell'elemento se è compatibile
        LabelText.Text = ValorizzaTextbox(NomeElemento_internal, CompatibilitàConModulo)
        ' Anchoring the label at 0,0 and taking its size makes the control match the text, which
        ' is why this follows the text assignment.
        LabelText.Left = 0
        LabelText.Top = 0
        Me.Width = LabelText.Width
        Me.Height = LabelText.Height

    End Sub
    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get

            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Non-ticket forms, such as the plain workstation form, fail this test and stay
            ' ELEMENTO_NON_COMPATIBILE.
            If (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO) Or (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE) Or (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE) Or (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE) Then
                ' For example, database 3.4.0 gives compatible but not yet supported, while 3.5.0
                ' or 4.0 gives fully compatible.
                If VersioneDatabase_internal < New System.Version(3, 5, 0) Then
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

        End Get
    End Property

End Class
