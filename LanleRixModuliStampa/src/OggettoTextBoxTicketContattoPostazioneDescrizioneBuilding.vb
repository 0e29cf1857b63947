''' <summary>
''' Placeholder for the building description of the workstation contact on ticket print forms. Its
''' settings are in the private fields below and reach the base class only when InizializzaOggetto
''' copies them.
''' </summary>
Public Class OggettoTextBoxTicketContattoPostazioneDescrizioneBuilding : Inherits LanleRix.ModuliStampa.OggettoTextBox

    'Questo è gestito da classe derivata
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_STC & ": " & My.Resources.Descrizione_building.ToUpper & "]"

    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TEXTBOX

    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = LanleRix.StoredProcedures.TipoElementoModuloStampa.TICKET_CONTATTO_POSTAZIONE_DESCRIZIONE_BUILDING

    'Questo imposta il controllo aggiuntivo per il redim (dimensioni)
    Private CONTROLLO_AUTOMATICO As Boolean = True

    'Rappresenta gli elementi di stampa di testo libero come ad esempio un campo di testo, etichetta ecc.
    Private HAS_FORMAT As Boolean = False 'Non un font ma un'allineamento

    'Questo è gestito da classe derivata
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET

    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    ''' <summary>
    ''' Runs only once per instance, so the first call's version, module type and format string are
    ''' kept. It stores the state, builds the label text and then sizes the control to the label.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        ' Later calls return at once, even when their arguments differ.
        If SwControlloInizializzato_internal Then Exit Sub
        ' The flag is set before the work. If a later step throws, the instance still counts as
        ' initialised and is not retried.
        SwControlloInizializzato_internal = True 'questo dice che la funzione è già stata lanciata

        'Imposto le variabili di stato
        Me.VersioneDatabase_internal = VersioneDatabase
        Me.FontStringaFormato_internal = FontFormatString 'Imposto la stringa aggiuntiva creaandosi da solo il font
        ' The version and module type must be stored before the label text below, because
        ' CompatibilitàConModulo reads both.
        Me.TipoModuloCorrente_internal = ModuloCorrente 'Imposto il tipo di modulo su cui è montato l'oggetto

        'Questi valori vengono letti da classe derivata
        Me.NomeElemento_internal = NOME_ELEMENTO
        Me.TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
        Me.TipoElemento_internal = TIPO_ELEMENTO

        Me.ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO 'IMPOSTA SE L'ELEMENTO VALE PER TUTTI I MODULI
        Me.ControlloAutomatico_internal = CONTROLLO_AUTOMATICO 'Imposta il controllo per il ridimensionamento vincolato

        Me.FontHasFormat_internal = HAS_FORMAT ' non un font ma un'allineamento

        'NON E' STATO FATTO PERCHE' DA ORA IN POI E' LA CLASSE DERIVATA CHE CHIARISCE QUESTE COSE.....
        Me.SwResizableNS_internal = RESIZABLE_NS_DEFAULT
        ' Both axes start resizable and unlocked, and each current value starts equal to its
        ' default.
        Me.SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
        Me.SwResizableNSLock_internal = RESIZABLE_NS_LOCK
        Me.SwResizableWE_internal = RESIZABLE_WE_DEFAULT
        Me.SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
        Me.SwResizableWELock_internal = RESIZABLE_WE_LOCK

        Me.LabelText.Text = ValorizzaTextbox(Me.NomeElemento_internal, Me.CompatibilitàConModulo)

        'Imposto la posizione
        Me.LabelText.Left = 0
        ' The label sits at the origin, so the control sized to it below matches it exactly.
        Me.LabelText.Top = 0

        'Ridimensiono: ATTENZIONE PER IL MOMENTO QUESTO GESTISCE SOLO TEXTBOX NON LE PICTUREBOX (VISTO CHE NON PREVEDE IL RIDIM.)
        Me.Width = Me.LabelText.Width
        Me.Height = Me.LabelText.Height

    End Sub

    ''' <summary>
    ''' Any module type other than the four ticket types gives ELEMENTO_NON_COMPATIBILE.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            'Inizializzazione valore di ritorno
            Dim valoreDiRitorno As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            'In questo caso almeno per default i moduli ticket che hanno un elemento di questo tipo sono
            'quelli della tabella modello relativa ad uno specifico tipo di modulo.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO _
            Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE _
            Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE _
            Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                ' Versions below 3.5.0 are compatible but not yet supported. For example, 3.4.9 is
                ' below and 3.5.1 is not. A two-part 3.5 also counts as below, because its unset
                ' build compares lower than 0. A Nothing version makes this comparison throw
                ' ArgumentNullException.
                If VersioneDatabase_internal < New System.Version(3, 5, 0) Then
                    valoreDiRitorno = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    valoreDiRitorno = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            'Restituisce il valore calcolato
            Return valoreDiRitorno

        End Get
    End Property

End Class
