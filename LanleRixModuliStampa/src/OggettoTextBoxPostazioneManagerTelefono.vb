' Provides a text element for print forms that stands in for a workstation's phone number and is
' valid in workstation and hardware-object forms, both ticket and non-ticket. Initialization
' happens once. It stores the database version, form type and font format, applies the fixed
' settings below, fills the label via ValorizzaTextbox with the element name and the compatibility
' result, and then fits the control to the label. Compatibility is recomputed from the stored
' fields on each read, so it reflects the values given to InizializzaOggetto.
Imports LanleRix.StoredProcedures

Public Class OggettoTextBoxPostazioneManagerTelefono
    Inherits OggettoTextBox

    ''' <summary>
    ''' Display name "[prefix: TEXT]" built from PREFISSO_WSM and the upper-cased phone resource; it
    ''' is the text ValorizzaTextbox receives.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" + PREFISSO_WSM + ": " + My.Resources.Telefono.ToUpper + "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.OGGETTO_TESTO_POSTAZIONE_MANAGER_TELEFONO
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE

    'Controlli settaggio dimensionamento nord sud (altezza)
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    'Controlli settaggio dimensionamento est ovest (larghezza)
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        ' Second and later calls return here, so the first call's settings and label text are
        ' kept.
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
        ' Placing the label at 0,0 and copying its width and height makes the control exactly
        ' cover the text, so this must come after the text is assigned.
        LabelText.Left = 0
        LabelText.Top = 0
        Me.Width = LabelText.Width
        Me.Height = LabelText.Height

    End Sub
    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get

            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Any form type outside these four yields ELEMENTO_NON_COMPATIBILE whatever the
            ' database version.
            If (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE) Or (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE) Or (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE) Or (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE) Then
                ' A database at 3.4.x stays compatible but not yet supported; from 3.5.0 on the
                ' element is fully compatible.
                If VersioneDatabase_internal < New System.Version(3, 5, 0) Then
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

        End Get
    End Property

End Class
