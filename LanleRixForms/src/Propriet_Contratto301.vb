' Edits the properties of one contract, identified by an organisation Guid and a contract Guid:
' its description, its type with expiry date or ticket allowance, the call reactivation options,
' the per-event notification mail settings, the mail formats and the notes. The host form calls
' InizializzaOggetto, which either reads the contract's row from the Contratti table through
' RefreshOggetto or resets the fields for a new contract. PopolaControllo then copies the private
' fields into the controls, and every control's change handler copies its value back into its
' field. SwFinestraInCaricamento keeps ValoriModificati and ValoriSalvati silent until Load has
' finished. SPContrattoCreaOModifica validates the fields per contract type and passes them all to
' the save call.
Imports LanleRix.ModuloFunzioni

''' <summary>
''' Holds every editable value twice: in a private _internal field and in its control. The fields
''' are the source for PopolaControllo and for saving. The controls feed them back through their
''' change handlers, so after any edit the field already holds the trimmed or parsed value.
''' </summary>
Public Class ProprietàContratto301


#Region " STATO DELL'OGGETTO "

    ' Variabili STATO locali
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Starts True, so handlers fired while the designer and Load configure the controls update
    ''' their fields without raising ValoriModificati or ValoriSalvati. Only Load changes it: it
    ''' sets True at its start and False as its last step.
    ''' </summary>
    Private SwFinestraInCaricamento_internal As Boolean = True


    ' Variabili del costruttore
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Short = 30

    ' Variabili-Oggetto rentador
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    ''' <summary>
    ''' Created once in InizializzaControllo, which reads only its FormatoDataBreve value.
    ''' </summary>
    Private ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro

    ' Variabili per l'inizializzazione dell'oggetto
    Private FormatoDataBreve_internal As String = ""

    ' Variabili dell'oggetto
    'Identificativi
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO
    Private SIDContratto_internal As Guid = GUID_NULLO


    ' Attributi del contratto
    Private DescrizioneContratto_internal As String = ""
    ''' <summary>
    ''' DATA_DUMMY stands for "no expiry date". ValidazioneCampi writes it for types without an
    ''' expiry and rejects an A_SCADENZA contract that still holds it.
    ''' </summary>
    Private DataScadenzaContratto_internal As Date = DATA_DUMMY
    ''' <summary>
    ''' Ticket allowance and ticket consumption. NumeroTicketUsati has no editor: it is read from
    ''' the database, shown in LabelNumeroTicketUsati2 and set to 0 by ValidazioneCampi for types
    ''' other than A_CONSUMO.
    ''' </summary>
    Private NumeroTicketMax_internal As Integer = 0
    Private NumeroTicketUsati_internal As Integer = 0
    ''' <summary>
    ''' Chooses which of the date picker and the ticket-max box is enabled, and which rule
    ''' ValidazioneCampi applies. It is read from the database as a byte.
    ''' </summary>
    Private TipoContratto_internal As LanleRix.StoredProcedures.TipoContrattoAssistenza = _
                                                    LanleRix.StoredProcedures.TipoContrattoAssistenza.SENZA_SCADENZA
    ''' <summary>
    ''' ConsentiChiamateFiglie can only be turned on while ConsentiRiattivazioneChiamate is checked.
    ''' Unchecking reactivation clears and disables the child-call checkbox in its CheckedChanged
    ''' handler.
    ''' </summary>
    Private ConsentiRiattivazioneChiamate_internal As Boolean = False
    Private ConsentiChiamateFiglie_internal As Boolean = False


    'Invio mail all'apertura della chiamata a Utente
    Private InviaMailAperturaChiamataAUtente_internal As Boolean
    Private InviaMailAperturaChiamataAUtenteComeHTML_internal As Boolean
    Private TestoFallBackOggettoAperturaChiamataAUtente_internal As String = ""
    Private TestoFallBackMailAperturaChiamataAUtente_internal As String = ""

    'Invio mail all'apertura della chiamata al Gruppo di Supporto
    Private InviaMailAperturaChiamataAGruppoSupporto_internal As Boolean
    Private InviaMailAperturaChiamataAGruppoSupportoComeHTML_internal As Boolean
    Private TestoFallBackOggettoAperturaChiamataAGruppoSupporto_internal As String = ""
    Private TestoFallBackMailAperturaChiamataAGruppoSupporto_internal As String = ""

    'Invio mail all'Assegnazione della chiamata a Utente
    Private InviaMailAssegnazioneChiamataAUtente_internal As Boolean
    Private InviaMailAssegnazioneChiamataAUtenteComeHTML_internal As Boolean
    Private TestoFallBackOggettoAssegnazioneChiamataAUtente_internal As String = ""
    Private TestoFallBackMailAssegnazioneChiamataAUtente_internal As String = ""

    'Invio mail all'Assegnazione della chiamata a Operatore
    Private InviaMailAssegnazioneChiamataAOperatore_internal As Boolean
    Private InviaMailAssegnazioneChiamataAOperatoreComeHTML_internal As Boolean
    Private TestoFallBackOggettoAssegnazioneChiamataAOperatore_internal As String = ""
    Private TestoFallBackMailAssegnazioneChiamataAOperatore_internal As String = ""

    'Invio mail alla Sospensione della chiamata a Utente
    Private InviaMailSospensioneChiamataAUtente_internal As Boolean
    Private InviaMailSospensioneChiamataAUtenteComeHTML_internal As Boolean
    Private TestoFallBackOggettoSospensioneChiamataAUtente_internal As String = ""
    Private TestoFallBackMailSospensioneChiamataAUtente_internal As String = ""

    'Invio mail alla Riattivazione della chiamata a Utente
    Private TestoFallBackOggettoRiattivazioneChiamataAUtente_internal As String = ""
    Private TestoFallBackMailRiattivazioneChiamataAUtente_internal As String = ""

    'Invio mail alla Sospensione della chiamata a Operatore
    Private InviaMailSospensioneChiamataAOperatore_internal As Boolean
    Private InviaMailSospensioneChiamataAOperatoreComeHTML_internal As Boolean
    Private TestoFallBackOggettoSospensioneChiamataAOperatore_internal As String = ""
    Private TestoFallBackMailSospensioneChiamataAOperatore_internal As String = ""

    'Invio mail alla Riattivazione della chiamata a Operatore
    Private TestoFallBackOggettoRiattivazioneChiamataAOperatore_internal As String = ""
    Private TestoFallBackMailRiattivazioneChiamataAOperatore_internal As String = ""

    'Invio mail alla Chiusura della chiamata a Utente
    Private InviaMailChiusuraChiamataAUtente_internal As Boolean
    Private InviaMailChiusuraChiamataAUtenteComeHTML_internal As Boolean
    Private TestoFallBackOggettoChiusuraChiamataAUtente_internal As String = ""
    Private TestoFallBackMailChiusuraChiamataAUtente_internal As String = ""

    'Invio mail alla Chiusura della chiamata a Operatore
    Private InviaMailChiusuraChiamataAOperatore_internal As Boolean
    Private InviaMailChiusuraChiamataAOperatoreComeHTML_internal As Boolean
    Private TestoFallBackOggettoChiusuraChiamataAOperatore_internal As String = ""
    Private TestoFallBackMailChiusuraChiamataAOperatore_internal As String = ""

    'Formato numerico e data per le email
    Private StringaFallBackFormatoNumericoPerMail_internal As String = ""
    Private StringaFallBackFormatoDataPerMail_internal As String = ""

    ''' <summary>
    ''' Free-text notes, trimmed on every keystroke by the notes box's TextChanged handler.
    ''' </summary>
    Private NoteContratto_internal As String = ""


#End Region

#Region "EVENTI"

    ''' <summary>
    ''' Raised through ModificaValori after any edit once Load has finished, so the host can track
    ''' unsaved changes.
    ''' </summary>
    Public Event ValoriModificati()
    ''' <summary>
    ''' Raised through SalvaValori at the end of InizializzaOggetto, after every RefreshOggetto
    ''' whether or not it succeeded, and after a save whose procedure reported no error. It is
    ''' raised only once Load has finished.
    ''' </summary>
    Public Event ValoriSalvati()

#End Region

#Region "FUNIZONI DI GESTIONE DELLO STATO DELL'OGGETTO"

    ''' <summary>
    ''' Lays out the controls: localises the texts, sets the date picker's format, makes the labels
    ''' transparent and numbers the tab stops. Handlers triggered by these property changes see the
    ''' flag as True and stay silent. Once the flag is cleared at the end, every handler may raise
    ''' ValoriModificati.
    ''' </summary>
    Private Sub ProprietàContratto302_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SwFinestraInCaricamento_internal = True

        'Il metodo Load() in questa sezione serve esclusivamente per 
        'definire lo stile grafico dei controlli e per localizzare
        'le stringhe e gli ordini dei tabstop dei controlli sulla Form

        GlobalizzaControlli()

        ' Short format at load time. PopolaControllo later passes DateTimePickerFormat.Custom with
        ' the registry date format to SetValue.
        Me.CalendarioPersonalizzatoDataScadenzaContratto.Format = DateTimePickerFormat.Short
        ' A transparent BackColor lets the background of the parent tab page show through these
        ' labels and radio buttons.
        Me.LabelDescrizioneContratto.BackColor = Color.Transparent
        Me.RadioButtonContrattoIndeterminato.BackColor = Color.Transparent
        Me.RadioButtonContrattoAScadenza.BackColor = Color.Transparent
        Me.RadioButtonContrattoPerTicket.BackColor = Color.Transparent
        Me.LabelNumeroTicketUsati1.BackColor = Color.Transparent
        Me.LabelFormatoNumerico.BackColor = Color.Transparent
        Me.LabelFormatoData.BackColor = Color.Transparent
        Me.LabelNoteContratto.BackColor = Color.Transparent

        ' Indice numbers the tab stops in reading order. WinForms compares TabIndex only among
        ' controls in the same container, so one running counter across tab pages and group boxes
        ' still orders each container correctly.
        Dim Indice As Integer = 0

        Me.TextBoxDescrizioneContratto.TabIndex = Indice
        Indice += 1

        Me.RadioButtonContrattoIndeterminato.TabIndex = Indice
        Indice += 1

        Me.RadioButtonContrattoAScadenza.TabIndex = Indice
        Indice += 1

        Me.RadioButtonContrattoPerTicket.TabIndex = Indice
        Indice += 1

        Me.CalendarioPersonalizzatoDataScadenzaContratto.TabIndex = Indice
        Indice += 1

        Me.TextBoxNumeroTicketMax.TabIndex = Indice
        Indice += 1

        Me.CheckBoxConsentiRiattivazioneChiamate.TabIndex = Indice
        Indice += 1

        Me.CheckBoxConsentiChiamateFiglie.TabIndex = Indice
        Indice += 1

        ' Each notification checkbox is numbered just before its Configura button, so the Tab key
        ' reaches a button right after the checkbox that enables it. The assegnazione group is
        ' numbered before sospensione, although GlobalizzaControlli captions them in the other
        ' order.
        Me.CheckBoxInviaMailAperturaChiamataAUtente.TabIndex = Indice
        Indice += 1

        Me.ButtonConfiguraMailAperturaChiamataAUtente.TabIndex = Indice
        Indice += 1

        Me.CheckBoxInviaMailAperturaChiamataAGruppoSupporto.TabIndex = Indice
        Indice += 1

        Me.ButtonConfiguraMailAperturaChiamataAGruppoSupporto.TabIndex = Indice
        Indice += 1

        Me.CheckBoxInviaMailAssegnazioneChiamataAUtente.TabIndex = Indice
        Indice += 1

        Me.ButtonConfiguraMailAssegnazioneChiamataAUtente.TabIndex = Indice
        Indice += 1

        Me.CheckBoxInviaMailAssegnazioneChiamataAOperatore.TabIndex = Indice
        Indice += 1

        Me.ButtonConfiguraMailAssegnazioneChiamataAOperatore.TabIndex = Indice
        Indice += 1

        ' The single sospensione/riattivazione checkbox is followed by both of its text buttons.
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.TabIndex = Indice
        Indice += 1

        Me.ButtonConfiguraMailSospensioneChiamataAUtente.TabIndex = Indice
        Indice += 1

        Me.ButtonConfiguraMailRiattivazioneChiamataAUtente.TabIndex = Indice
        Indice += 1

        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.TabIndex = Indice
        Indice += 1

        Me.ButtonConfiguraMailSospensioneChiamataAOperatore.TabIndex = Indice
        Indice += 1

        Me.ButtonConfiguraMailRiattivazioneChiamataAOperatore.TabIndex = Indice
        Indice += 1

        Me.CheckBoxInviaMailChiusuraChiamataAUtente.TabIndex = Indice
        Indice += 1

        Me.ButtonConfiguraMailChiusuraChiamataAUtente.TabIndex = Indice
        Indice += 1

        Me.CheckBoxInviaMailChiusuraChiamataAOperatore.TabIndex = Indice
        Indice += 1

        Me.ButtonConfiguraMailChiusuraChiamataAOperatore.TabIndex = Indice
        Indice += 1

        Me.TextBoxFormatoNumerico.TabIndex = Indice
        Indice += 1

        Me.TextBoxFormatoData.TabIndex = Indice
        Indice += 1

        ' The notes box takes index 28, the last in the sequence; no increment follows.
        Me.TextBoxNoteContratto.TabIndex = Indice


        'Indico che le sotto-routine per la gestione degli eventi possono 
        'essere eseguite senza problemi. In altre parole,
        'indico che il caricamento è terminato
        SwFinestraInCaricamento_internal = False
    End Sub


    ''' <summary>
    ''' Called by the host after showing the control. The Boolean returned by Focus is discarded, so
    ''' the call has no visible effect when the description box is disabled, as RefreshOggetto
    ''' leaves it for a contract with no row.
    ''' </summary>
    Public Sub SetFocusIniziale()
        TextBoxDescrizioneContratto.Focus()
    End Sub

    ''' <summary>
    ''' Copies every caption from My.Resources, so the texts follow the resource culture in use. It
    ''' sets only Text properties, never checked states or text box contents, so calling it again
    ''' re-localises without changing any value or raising either event.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        'Titolo della Form
        LabelDescrizioneContratto.Text = My.Resources.Descrizione_contratto

        '  Tab
        Me.TabPageGenerale.Text = My.Resources.Generale
        Me.TabPageAvvisi.Text = My.Resources.Avvisi
        Me.TabPageNote.Text = My.Resources.Note


        ' Controlli della 'Generale TabPage'
        RadioButtonContrattoIndeterminato.Text = My.Resources.Senza_scadenza
        RadioButtonContrattoAScadenza.Text = My.Resources.Con_scadenza
        RadioButtonContrattoPerTicket.Text = My.Resources.Per_ticket
        LabelNumeroTicketUsati1.Text = My.Resources.Ticket_utilizzati
        CheckBoxConsentiRiattivazioneChiamate.Text = My.Resources.Consenti_la_riattivazione_delle_chiamate
        CheckBoxConsentiChiamateFiglie.Text = My.Resources.Consenti_la_creazione_di_chiamate_figlio


        ' Controlli della 'Avvisi TabPage'

        '-- Avvisi di apertura chiamata --------------------------------------------------

        GroupBoxAperturaChiamata.Text = My.Resources.Apertura_chiamata

        ' The same Avvisa_utente and Testo resources caption every user checkbox and its button.
        ' Only the group box caption tells the groups apart.
        CheckBoxInviaMailAperturaChiamataAUtente.Text = My.Resources.Avvisa_utente

        ButtonConfiguraMailAperturaChiamataAUtente.Text = My.Resources.Testo

        CheckBoxInviaMailAperturaChiamataAGruppoSupporto.Text = My.Resources.Avvisa_gruppo_di_supporto

        ButtonConfiguraMailAperturaChiamataAGruppoSupporto.Text = My.Resources.Testo


        '-- Avvisi di sospensione/riattivazione chiamata ---------------------------------------------

        GroupBoxSospensioneRiattivazioneChiamata.Text = My.Resources.Sospensione_riattivazione_del_ticket

        CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.Text = My.Resources.Avvisa_utente

        ' Each recipient in this group has one checkbox but two text buttons, matching the
        ' separate sospensione and riattivazione text fields.
        ButtonConfiguraMailSospensioneChiamataAUtente.Text = My.Resources.Testo_della_sospensione
        ButtonConfiguraMailRiattivazioneChiamataAUtente.Text = My.Resources.Testo_della_riattivazione

        CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.Text = My.Resources.Avvisa_operatore

        ButtonConfiguraMailSospensioneChiamataAOperatore.Text = My.Resources.Testo_della_sospensione
        ButtonConfiguraMailRiattivazioneChiamataAOperatore.Text = My.Resources.Testo_della_riattivazione


        '-- Avvisi di assegnazione chiamata --------------------------------------------

        GroupBoxAssegnazioneChiamata.Text = My.Resources.Assegnazione_chiamata

        CheckBoxInviaMailAssegnazioneChiamataAUtente.Text = My.Resources.Avvisa_utente

        ButtonConfiguraMailAssegnazioneChiamataAUtente.Text = My.Resources.Testo

        CheckBoxInviaMailAssegnazioneChiamataAOperatore.Text = My.Resources.Avvisa_operatore

        ButtonConfiguraMailAssegnazioneChiamataAOperatore.Text = My.Resources.Testo


        '-- Avvisi di chiusura chiamata --------------------------------------------

        GroupBoxChiusuraChiamata.Text = My.Resources.Chiusura_chiamata

        CheckBoxInviaMailChiusuraChiamataAUtente.Text = My.Resources.Avvisa_utente

        ButtonConfiguraMailChiusuraChiamataAUtente.Text = My.Resources.Testo

        CheckBoxInviaMailChiusuraChiamataAOperatore.Text = My.Resources.Avvisa_operatore

        ButtonConfiguraMailChiusuraChiamataAOperatore.Text = My.Resources.Testo


        '-- Formato numerico e data per le email --------------------------------------------
        LabelFormatoNumerico.Text = My.Resources.Formato_numerico
        LabelFormatoData.Text = My.Resources.Formato_data

        ' Controlli della 'Note TabPage'
        LabelNoteContratto.Text = My.Resources.Note

    End Sub


    ''' <summary>
    ''' One-time setup of the connection data and helper objects, guarded by
    ''' SwControlloInizializzato. A second call with a different server, database or timeout returns
    ''' without effect, so an instance stays bound to the first database it was initialised with.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                     ByVal ConnectionTimeOut As Short)

        If Not SwControlloInizializzato_internal Then

            ' Salvo le informazioni dell'inizializzazione del controllo
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            'Oggetto che gestisce le stored procedure
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

            'Oggetto che legge e scrive i valori del registro
            ChiaviRegistro_internal = New LanleRix.Registry.ChiaviRegistro()


            'FORMATO DATA corrente
            FormatoDataBreve_internal = ChiaviRegistro_internal.FormatoDataBreve
        End If

    End Sub


    ''' <summary>
    ''' Called by the containing form. Initialises the control, stores the ids, then loads an existing
    ''' contract or prepares a blank one. Returns RefreshOggetto's result for an existing contract and True for
    ''' a new one. For an existing contract RefreshOggetto has already called SalvaValori, so after
    ''' Load ValoriSalvati is raised twice.
    ''' </summary>
    Public Function InizializzaOggetto(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                                       ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, _
                                       ByVal SIDContratto As Guid) As Boolean
        'Funzione di inizializzazione chiamata esclusivamente dalla Form
        'che "contiene" l'oggeto in cui il controller risiede:
        '  In questo modo si possono inizializzare tutti gli oggetti Controller, poiché
        '  sono i Form a gestire il "Main" del programma
        InizializzaOggetto = False

        ' Must run first: RefreshOggetto needs the stored server, database and timeout, and
        ' PopolaControllo needs the registry date format.
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)


        'MEMORIZZO LE INFORMAZIONI SUL CONTRATTO
        '(Su questo controller non può variare l'identificativo del figlio come in passato è
        'stato per il cliente e il fornitore)
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDContratto_internal = SIDContratto

        ' Editors a missing contract disabled in RefreshOggetto are enabled again for this load.
        Me.TextBoxDescrizioneContratto.Enabled = True
        ' The date picker, the ticket-max box, ConsentiChiamateFiglie and the Configura buttons
        ' are not re-enabled here. Their state comes from PopolaControllo and from the radio and
        ' checkbox handlers, and ConsentiChiamateFiglie becomes enabled only when reactivation
        ' gets checked.
        Me.RadioButtonContrattoIndeterminato.Enabled = True
        Me.RadioButtonContrattoAScadenza.Enabled = True
        Me.RadioButtonContrattoPerTicket.Enabled = True
        Me.CheckBoxConsentiRiattivazioneChiamate.Enabled = True
        Me.CheckBoxInviaMailAperturaChiamataAUtente.Enabled = True
        Me.CheckBoxInviaMailAperturaChiamataAGruppoSupporto.Enabled = True
        Me.CheckBoxInviaMailAssegnazioneChiamataAUtente.Enabled = True
        Me.CheckBoxInviaMailAssegnazioneChiamataAOperatore.Enabled = True
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.Enabled = True
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.Enabled = True
        Me.CheckBoxInviaMailChiusuraChiamataAUtente.Enabled = True
        Me.CheckBoxInviaMailChiusuraChiamataAOperatore.Enabled = True
        Me.TextBoxFormatoNumerico.Enabled = True
        Me.TextBoxFormatoData.Enabled = True
        Me.TextBoxNoteContratto.Enabled = True

        ' A GUID_NULLO contract id means the row does not exist yet, so no query runs and the
        ' fields are reset. Any other id is read through RefreshOggetto. A connection or query
        ' error there makes this function return False, while an id with no matching row still
        ' returns True.
        If SIDContratto_internal <> GUID_NULLO Then
            'Il contratto ESISTE GIA'
            InizializzaOggetto = RefreshOggetto()
        Else
            'E' un nuovo contratto
            InizializzaOggetto = True

            ' -- Azioni della modalità di 'Nuovo contratto'
            'Resetto il controllo e pulisco i campi

            ResettaControllo()

            ' PopolaControllo writes the reset fields into the controls, which selects
            ' SENZA_SCADENZA and empties the description box. The default description is set
            ' afterwards so that this empty value does not overwrite it.
            PopolaControllo()

            DescrizioneContratto_internal = My.Resources.Nuovo_contratto
            ' Writing the box fires its TextChanged handler. The handler stores the trimmed text
            ' back into the field and, after Load, raises ValoriModificati before the SalvaValori
            ' call below raises ValoriSalvati.
            Me.TextBoxDescrizioneContratto.Text = DescrizioneContratto_internal

        End If


        'CARICO/SALVO I VALORI ORIGINALI ESTRATTI DAL DB
        SalvaValori()

    End Function


    ''' <summary>
    ''' Reads the contract row into the fields, then refreshes the controls. Errors are shown in a
    ''' message box, not thrown: a failed Open skips the query, and a failed ExecuteReader skips
    ''' both reading and PopolaControllo. SalvaValori runs on every path. The result is False only
    ''' for these two SqlException cases; a missing row counts as success.
    ''' </summary>
    Public Function RefreshOggetto() As Boolean
        'Questo metodo viene utilizzato per leggere
        'dalla base dati le informazioni che
        'interessano l'oggetto in questione e per 
        'popolare o aggiornare il controllo al fine
        'di poterle visualizzare dopo averle recuperate

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim LettoreSQL As SqlClient.SqlDataReader
        Dim SwErrore As Boolean
        Dim StringaErrore As String = ""
        Dim QRY As String = ""
        Dim ColonnaCorrente As Integer
        Dim SP As LanleRix.StoredProcedures.SP

        ''OGGETTO DI DOMINIO
        ''Inizializzazioni del risultato 
        SwErrore = False

        ''Apro una connessione al DB--------------------------------------------------
        SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        ' Opens a fresh connection for each refresh, using the server and database stored by
        ' InizializzaControllo. In this method the SP instance is used only for
        ' StringaConnessione.
        Connessione = New System.Data.SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            ' Only SqlException is caught; any other exception from Open propagates to the caller.
            Connessione.Open()
        Catch exSQL As SqlClient.SqlException
            SwErrore = True
            StringaErrore = exSQL.Message
        End Try

        ' Costruisco la query (se non si è già avuto un errore)-------------------------
        If Not SwErrore Then
            'OGGETTO DI DOMINIO
            'ottengo le informazioni pricipali del contratto
            QRY = "Select DescrizioneContratto, TipoContratto, DataScadenzaContratto,"
            ' The column order of this list is the read order below, because the reads go by
            ' position through ColonnaCorrente. Adding, removing or moving a column here needs the
            ' same change in the reads. The list has 46 columns, indexes 0 to 45.
            QRY &= " NumeroTicketMax, NumeroTicketUsati, ConsentiRiattivazioneChiamate, ConsentiChiamateFiglie,"

            QRY &= " InviaMailAperturaChiamataAUtente, InviaMailAperturaChiamataAUtenteComeHTML,"
            QRY &= " TestoFallBackOggettoAperturaChiamataAUtente, TestoFallBackMailAperturaChiamataAUtente,"

            QRY &= " InviaMailAperturaChiamataAGruppoSupporto, InviaMailAperturaChiamataAGruppoSupportoComeHTML,"
            QRY &= " TestoFallBackOggettoAperturaChiamataAGruppoSupporto, TestoFallBackMailAperturaChiamataAGruppoSupporto,"

            QRY &= " InviaMailAssegnazioneChiamataAUtente, InviaMailAssegnazioneChiamataAUtenteComeHTML,"
            QRY &= " TestoFallBackOggettoAssegnazioneChiamataAUtente, TestoFallBackMailAssegnazioneChiamataAUtente,"

            QRY &= " InviaMailAssegnazioneChiamataAOperatore, InviaMailAssegnazioneChiamataAOperatoreComeHTML,"
            QRY &= " TestoFallBackOggettoAssegnazioneChiamataAOperatore, TestoFallBackMailAssegnazioneChiamataAOperatore,"

            QRY &= " InviaMailSospensioneChiamataAUtente, InviaMailSospensioneChiamataAUtenteComeHTML,"
            QRY &= " TestoFallBackOggettoSospensioneChiamataAUtente, TestoFallBackMailSospensioneChiamataAUtente,"
            QRY &= " TestoFallBackOggettoRiattivazioneChiamataAUtente, TestoFallBackMailRiattivazioneChiamataAUtente,"

            QRY &= " InviaMailSospensioneChiamataAOperatore, InviaMailSospensioneChiamataAOperatoreComeHTML,"
            QRY &= " TestoFallBackOggettoSospensioneChiamataAOperatore, TestoFallBackMailSospensioneChiamataAOperatore,"
            QRY &= " TestoFallBackOggettoRiattivazioneChiamataAOperatore, TestoFallBackMailRiattivazioneChiamataAOperatore,"

            QRY &= " InviaMailChiusuraChiamataAUtente, InviaMailChiusuraChiamataAUtenteComeHTML,"
            QRY &= " TestoFallBackOggettoChiusuraChiamataAUtente, TestoFallBackMailChiusuraChiamataAUtente,"

            QRY &= " InviaMailChiusuraChiamataAOperatore, InviaMailChiusuraChiamataAOperatoreComeHTML,"
            QRY &= " TestoFallBackOggettoChiusuraChiamataAOperatore, TestoFallBackMailChiusuraChiamataAOperatore,"

            QRY &= " StringaFallBackFormatoNumericoPerMail, StringaFallBackFormatoDataPerMail, NoteContratto"

            QRY &= " from Contratti"

            'query dove si specifica il contratto per il quale si vogliono dati
            QRY &= " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Both ids are sent as parameters, not concatenated into the text. Only the first
            ' returned row is read, so any further matching rows are ignored.
            QRY &= "   and SIDContratto = @SIDContratto"

            ' Estraggo le informazioni
            Comando = New SqlClient.SqlCommand(QRY, Connessione)
            ' AddWithValue infers the SQL type from the Guid values, which gives uniqueidentifier
            ' parameters.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto_internal)

            Try
                ' Only SqlException is caught. The error flag then skips the whole read block,
                ' including PopolaControllo, but the connection is still closed.
                LettoreSQL = Comando.ExecuteReader()
            Catch exSQL As SqlClient.SqlException
                SwErrore = True
                StringaErrore = exSQL.Message
            End Try

            ' Leggo e carico le informazioni------------------------------------------------
            If Not SwErrore Then
                With LettoreSQL
                    ' HasRows False means no contract matches the two ids. Instead of reading, the
                    ' fields are reset and every editor is disabled.
                    If .HasRows Then

                        .Read()
                        ' ColonnaCorrente holds the position of the next column. The first read
                        ' uses 0 directly and each later read advances the counter, so the notes
                        ' column is read at 45.
                        ColonnaCorrente = 0

                        'Leggo le informazioni del contratto
                        DescrizioneContratto_internal = Microsoft.VisualBasic.Trim(.GetString(0))
                        ColonnaCorrente += 1

                        ' GetByte needs a tinyint column. The byte is stored as a
                        ' TipoContrattoAssistenza value, so the database codes must match the
                        ' enum's numeric values.
                        TipoContratto_internal = .GetByte(ColonnaCorrente)
                        ColonnaCorrente += 1

                        ' Read for every contract type; ValidazioneCampi decides on save whether
                        ' the date matters.
                        DataScadenzaContratto_internal = .GetDateTime(ColonnaCorrente)
                        ColonnaCorrente += 1

                        NumeroTicketMax_internal = .GetInt32(ColonnaCorrente)
                        ColonnaCorrente += 1

                        NumeroTicketUsati_internal = .GetInt32(ColonnaCorrente)
                        ColonnaCorrente += 1

                        ConsentiRiattivazioneChiamate_internal = .GetBoolean(ColonnaCorrente)
                        ColonnaCorrente += 1

                        ConsentiChiamateFiglie_internal = .GetBoolean(ColonnaCorrente)
                        ColonnaCorrente += 1

                        ' Each notification group is read as send flag, HTML flag, subject and
                        ' body, in the query's order. The user apertura group occupies columns 7
                        ' to 10.
                        InviaMailAperturaChiamataAUtente_internal = .GetBoolean(ColonnaCorrente)
                        ColonnaCorrente += 1
                        InviaMailAperturaChiamataAUtenteComeHTML_internal = .GetBoolean(ColonnaCorrente)
                        ColonnaCorrente += 1
                        TestoFallBackOggettoAperturaChiamataAUtente_internal = Microsoft.VisualBasic.Trim(.GetString(ColonnaCorrente))
                        ColonnaCorrente += 1
                        TestoFallBackMailAperturaChiamataAUtente_internal = Microsoft.VisualBasic.Trim(.GetString(ColonnaCorrente))
                        ColonnaCorrente += 1

                        InviaMailAperturaChiamataAGruppoSupporto_internal = .GetBoolean(ColonnaCorrente)
                        ColonnaCorrente += 1
                        InviaMailAperturaChiamataAGruppoSupportoComeHTML_internal = .GetBoolean(ColonnaCorrente)
                        ColonnaCorrente += 1
                        TestoFallBackOggettoAperturaChiamataAGruppoSupporto_internal = Microsoft.VisualBasic.Trim(.GetString(ColonnaCorrente))
                        ColonnaCorrente += 1
                        TestoFallBackMailAperturaChiamataAGruppoSupporto_internal = Microsoft.VisualBasic.Trim(.GetString(ColonnaCorrente))
                        ColonnaCorrente += 1

                        InviaMailAssegnazioneChiamataAUtente_internal = .GetBoolean(ColonnaCorrente)
                        ColonnaCorrente += 1
                        InviaMailAssegnazioneChiamataAUtenteComeHTML_internal = .GetBoolean(ColonnaCorrente)
                        ColonnaCorrente += 1
                        TestoFallBackOggettoAssegnazioneChiamataAUtente_internal = Microsoft.VisualBasic.Trim(.GetString(ColonnaCorrente))
                        ColonnaCorrente += 1
                        TestoFallBackMailAssegnazioneChiamataAUtente_internal = Microsoft.VisualBasic.Trim(.GetString(ColonnaCorrente))
                        ColonnaCorrente += 1

                        InviaMailAssegnazioneChiamataAOperatore_internal = .GetBoolean(ColonnaCorrente)
                        ColonnaCorrente += 1
                        InviaMailAssegnazioneChiamataAOperatoreComeHTML_internal = .GetBoolean(ColonnaCorrente)
                        ColonnaCorrente += 1
                        TestoFallBackOggettoAssegnazioneChiamataAOperatore_internal = Microsoft.VisualBasic.Trim(.GetString(ColonnaCorrente))
                        ColonnaCorrente += 1
                        TestoFallBackMailAssegnazioneChiamataAOperatore_internal = Microsoft.VisualBasic.Trim(.GetString(ColonnaCorrente))
                        ColonnaCorrente += 1

                        ' The user sospensione block reads six columns, 23 to 28: its four values
                        ' followed directly by the two riattivazione texts, which have no flags of
                        ' their own.
                        InviaMailSospensioneChiamataAUtente_internal = .GetBoolean(ColonnaCorrente)
                        ColonnaCorrente += 1
                        InviaMailSospensioneChiamataAUtenteComeHTML_internal = .GetBoolean(ColonnaCorrente)
                        ColonnaCorrente += 1
                        TestoFallBackOggettoSospensioneChiamataAUtente_internal = Microsoft.VisualBasic.Trim(.GetString(ColonnaCorrente))
                        ColonnaCorrente += 1
                        TestoFallBackMailSospensioneChiamataAUtente_internal = Microsoft.VisualBasic.Trim(.GetString(ColonnaCorrente))
                        ColonnaCorrente += 1
                        TestoFallBackOggettoRiattivazioneChiamataAUtente_internal = Microsoft.VisualBasic.Trim(.GetString(ColonnaCorrente))
                        ColonnaCorrente += 1
                        TestoFallBackMailRiattivazioneChiamataAUtente_internal = Microsoft.VisualBasic.Trim(.GetString(ColonnaCorrente))
                        ColonnaCorrente += 1

                        ' The operator sospensione block, with its riattivazione texts, occupies
                        ' columns 29 to 34. Both chiusura groups follow at 35 to 42.
                        InviaMailSospensioneChiamataAOperatore_internal = .GetBoolean(ColonnaCorrente)
                        ColonnaCorrente += 1
                        InviaMailSospensioneChiamataAOperatoreComeHTML_internal = .GetBoolean(ColonnaCorrente)
                        ColonnaCorrente += 1
                        TestoFallBackOggettoSospensioneChiamataAOperatore_internal = Microsoft.VisualBasic.Trim(.GetString(ColonnaCorrente))
                        ColonnaCorrente += 1
                        TestoFallBackMailSospensioneChiamataAOperatore_internal = Microsoft.VisualBasic.Trim(.GetString(ColonnaCorrente))
                        ColonnaCorrente += 1
                        TestoFallBackOggettoRiattivazioneChiamataAOperatore_internal = Microsoft.VisualBasic.Trim(.GetString(ColonnaCorrente))
                        ColonnaCorrente += 1
                        TestoFallBackMailRiattivazioneChiamataAOperatore_internal = Microsoft.VisualBasic.Trim(.GetString(ColonnaCorrente))
                        ColonnaCorrente += 1

                        InviaMailChiusuraChiamataAUtente_internal = .GetBoolean(ColonnaCorrente)
                        ColonnaCorrente += 1
                        InviaMailChiusuraChiamataAUtenteComeHTML_internal = .GetBoolean(ColonnaCorrente)
                        ColonnaCorrente += 1
                        TestoFallBackOggettoChiusuraChiamataAUtente_internal = Microsoft.VisualBasic.Trim(.GetString(ColonnaCorrente))
                        ColonnaCorrente += 1
                        TestoFallBackMailChiusuraChiamataAUtente_internal = Microsoft.VisualBasic.Trim(.GetString(ColonnaCorrente))
                        ColonnaCorrente += 1

                        InviaMailChiusuraChiamataAOperatore_internal = .GetBoolean(ColonnaCorrente)
                        ColonnaCorrente += 1
                        InviaMailChiusuraChiamataAOperatoreComeHTML_internal = .GetBoolean(ColonnaCorrente)
                        ColonnaCorrente += 1
                        TestoFallBackOggettoChiusuraChiamataAOperatore_internal = Microsoft.VisualBasic.Trim(.GetString(ColonnaCorrente))
                        ColonnaCorrente += 1
                        TestoFallBackMailChiusuraChiamataAOperatore_internal = Microsoft.VisualBasic.Trim(.GetString(ColonnaCorrente))
                        ColonnaCorrente += 1

                        ' The mail formats are columns 43 and 44. The notes follow as the last
                        ' column, 45, with no increment after them.
                        StringaFallBackFormatoNumericoPerMail_internal = Microsoft.VisualBasic.Trim(.GetString(ColonnaCorrente))
                        ColonnaCorrente += 1
                        StringaFallBackFormatoDataPerMail_internal = Microsoft.VisualBasic.Trim(.GetString(ColonnaCorrente))
                        ColonnaCorrente += 1

                        NoteContratto_internal = Microsoft.VisualBasic.Trim(.GetString(ColonnaCorrente))


                    Else

                        ' Rendo i controlli di questo Form inabilitati

                        'OGGETTO DI DOMINIO
                        Call ResettaControllo()

                        ' Disabling these editors stops edits for a contract that has no row.
                        ' PopolaControllo, which runs next, only writes reset values, so none of
                        ' its handlers re-enables them.
                        Me.TextBoxDescrizioneContratto.Enabled = False

                        Me.RadioButtonContrattoIndeterminato.Enabled = False
                        Me.RadioButtonContrattoAScadenza.Enabled = False
                        Me.RadioButtonContrattoPerTicket.Enabled = False

                        Me.CalendarioPersonalizzatoDataScadenzaContratto.Enabled = False

                        Me.TextBoxNumeroTicketMax.Enabled = False
                        Me.CheckBoxConsentiRiattivazioneChiamate.Enabled = False
                        Me.CheckBoxConsentiChiamateFiglie.Enabled = False

                        Me.CheckBoxInviaMailAperturaChiamataAUtente.Enabled = False
                        Me.CheckBoxInviaMailAperturaChiamataAGruppoSupporto.Enabled = False

                        Me.CheckBoxInviaMailAssegnazioneChiamataAUtente.Enabled = False
                        Me.CheckBoxInviaMailAssegnazioneChiamataAOperatore.Enabled = False

                        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.Enabled = False
                        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.Enabled = False

                        Me.CheckBoxInviaMailChiusuraChiamataAUtente.Enabled = False
                        Me.CheckBoxInviaMailChiusuraChiamataAOperatore.Enabled = False

                        Me.TextBoxFormatoNumerico.Enabled = False
                        Me.TextBoxFormatoData.Enabled = False

                        Me.TextBoxNoteContratto.Enabled = False


                        Me.ButtonConfiguraMailAperturaChiamataAUtente.Enabled = False
                        Me.ButtonConfiguraMailAperturaChiamataAGruppoSupporto.Enabled = False

                        Me.ButtonConfiguraMailAssegnazioneChiamataAUtente.Enabled = False
                        Me.ButtonConfiguraMailAssegnazioneChiamataAOperatore.Enabled = False

                        Me.ButtonConfiguraMailSospensioneChiamataAUtente.Enabled = False
                        Me.ButtonConfiguraMailRiattivazioneChiamataAUtente.Enabled = False
                        Me.ButtonConfiguraMailSospensioneChiamataAOperatore.Enabled = False
                        Me.ButtonConfiguraMailRiattivazioneChiamataAOperatore.Enabled = False

                        Me.ButtonConfiguraMailChiusuraChiamataAUtente.Enabled = False
                        Me.ButtonConfiguraMailChiusuraChiamataAOperatore.Enabled = False
                    End If
                End With

                'Rilascio il lettore (nessun errore)
                LettoreSQL = Nothing

                ''Sono certo che la query sia stata eseguita con successo
                ''e che io abbia effettivamente delle nuove informazioni per
                ''la Form che devo rendere disponibile all'utente:
                ''è ora di aggiornare il controllo.----------------------------------------------
                Call PopolaControllo()
            Else

                'Errore in lettura del record
                MsgBox(StringaErrore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

            End If


            ' Chiudo la connessione
            Connessione.Close()

        Else
            'Errore di connessione
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' Salvo i valori dell'oggetto
        Call SalvaValori()

        ''Se non si è verificato alcun errore
        ''(procedura terminata senza errori)
        Return (Not SwErrore)

    End Function

#End Region

#Region "FUNIZONI DI GESTIONE DEL CONTROLLO"

    ''' <summary>
    ''' Restores every contract field to its empty default: SENZA_SCADENZA, DATA_DUMMY, zero
    ''' tickets, all flags False and empty texts. The ids, the connection data and the values shown
    ''' in the controls are left alone; the controls change only when PopolaControllo runs
    ''' afterwards.
    ''' </summary>
    Public Sub ResettaControllo()

        DescrizioneContratto_internal = ""

        TipoContratto_internal = LanleRix.StoredProcedures.TipoContrattoAssistenza.SENZA_SCADENZA
        DataScadenzaContratto_internal = DATA_DUMMY
        NumeroTicketMax_internal = 0
        NumeroTicketUsati_internal = 0
        ConsentiRiattivazioneChiamate_internal = False
        ConsentiChiamateFiglie_internal = False

        'Invio mail all'apertura della chiamata
        InviaMailAperturaChiamataAUtente_internal = False
        InviaMailAperturaChiamataAUtenteComeHTML_internal = False
        TestoFallBackOggettoAperturaChiamataAUtente_internal = ""
        TestoFallBackMailAperturaChiamataAUtente_internal = ""
        InviaMailAperturaChiamataAGruppoSupporto_internal = False
        InviaMailAperturaChiamataAGruppoSupportoComeHTML_internal = False
        TestoFallBackOggettoAperturaChiamataAGruppoSupporto_internal = ""
        TestoFallBackMailAperturaChiamataAGruppoSupporto_internal = ""

        'Invio mail all'assegnazione della chiamata
        InviaMailAssegnazioneChiamataAUtente_internal = False
        InviaMailAssegnazioneChiamataAUtenteComeHTML_internal = False
        TestoFallBackOggettoAssegnazioneChiamataAUtente_internal = ""
        TestoFallBackMailAssegnazioneChiamataAUtente_internal = ""
        InviaMailAssegnazioneChiamataAOperatore_internal = False
        InviaMailAssegnazioneChiamataAOperatoreComeHTML_internal = False
        TestoFallBackOggettoAssegnazioneChiamataAOperatore_internal = ""
        TestoFallBackMailAssegnazioneChiamataAOperatore_internal = ""

        'Invio mail alla sospensione della chiamata
        InviaMailSospensioneChiamataAUtente_internal = False
        InviaMailSospensioneChiamataAUtenteComeHTML_internal = False
        TestoFallBackOggettoSospensioneChiamataAUtente_internal = ""
        TestoFallBackMailSospensioneChiamataAUtente_internal = ""
        TestoFallBackOggettoRiattivazioneChiamataAUtente_internal = ""
        TestoFallBackMailRiattivazioneChiamataAUtente_internal = ""
        InviaMailSospensioneChiamataAOperatore_internal = False
        InviaMailSospensioneChiamataAOperatoreComeHTML_internal = False
        TestoFallBackOggettoSospensioneChiamataAOperatore_internal = ""
        TestoFallBackMailSospensioneChiamataAOperatore_internal = ""
        TestoFallBackOggettoRiattivazioneChiamataAOperatore_internal = ""
        TestoFallBackMailRiattivazioneChiamataAOperatore_internal = ""

        'Invio mail alla chiusura della chiamata
        InviaMailChiusuraChiamataAUtente_internal = False
        InviaMailChiusuraChiamataAUtenteComeHTML_internal = False
        TestoFallBackOggettoChiusuraChiamataAUtente_internal = ""
        TestoFallBackMailChiusuraChiamataAUtente_internal = ""
        InviaMailChiusuraChiamataAOperatore_internal = False
        InviaMailChiusuraChiamataAOperatoreComeHTML_internal = False
        TestoFallBackOggettoChiusuraChiamataAOperatore_internal = ""
        TestoFallBackMailChiusuraChiamataAOperatore_internal = ""

        'Formato numerico e data per le email
        StringaFallBackFormatoNumericoPerMail_internal = ""
        StringaFallBackFormatoDataPerMail_internal = ""


        NoteContratto_internal = ""


        ' The buttons are disabled directly because PopolaControllo only ever disables them. A
        ' button is enabled again only when its checkbox's handler sees Checked turn True.
        ButtonConfiguraMailAperturaChiamataAUtente.Enabled = False
        ButtonConfiguraMailAperturaChiamataAGruppoSupporto.Enabled = False
        ButtonConfiguraMailAssegnazioneChiamataAUtente.Enabled = False
        ButtonConfiguraMailAssegnazioneChiamataAOperatore.Enabled = False
        ButtonConfiguraMailSospensioneChiamataAUtente.Enabled = False
        ButtonConfiguraMailRiattivazioneChiamataAUtente.Enabled = False
        ButtonConfiguraMailSospensioneChiamataAOperatore.Enabled = False
        ButtonConfiguraMailRiattivazioneChiamataAOperatore.Enabled = False
        ButtonConfiguraMailChiusuraChiamataAUtente.Enabled = False
        ButtonConfiguraMailChiusuraChiamataAOperatore.Enabled = False


    End Sub


    ''' <summary>
    ''' Pushes every field into its control. Each assignment that changes a control's value fires
    ''' that control's handler, which writes the value back into the field, trimmed or parsed. After
    ''' Load the handler also raises ValoriModificati, so calling this after Load reports edits. The
    ''' mail texts have no control here and are not shown.
    ''' </summary>
    Public Sub PopolaControllo()
        'Carica i dati sui controlli

        'OGGETTO DI DOMINIO

        'tab GENERALE --------------------------------------------------------------------------

        'Ripristino la descrizione e lo stato del contratto
        Me.TextBoxDescrizioneContratto.Text = DescrizioneContratto_internal

        ' The radio selection and the enabled state of the date picker and ticket-max box are set
        ' here and again in the radio handlers, and both places use the same mapping. Only
        ' A_SCADENZA enables the date, and only A_CONSUMO enables the ticket maximum. A value
        ' outside the three cases selects no radio and leaves both editors as they are.
        Select Case Me.TipoContratto_internal

            Case LanleRix.StoredProcedures.TipoContrattoAssistenza.SENZA_SCADENZA
                Me.RadioButtonContrattoIndeterminato.Checked = True

                'Disabilito i controlli di gestione dei tipi di ticket che possono essere aperti
                'con questo contratto
                Me.CalendarioPersonalizzatoDataScadenzaContratto.Enabled = False
                Me.TextBoxNumeroTicketMax.Enabled = False

            Case LanleRix.StoredProcedures.TipoContrattoAssistenza.A_SCADENZA
                Me.RadioButtonContrattoAScadenza.Checked = True

                'Abilito i controlli di gestione dei tipi di ticket che possono essere aperti
                'con questo contratto
                Me.CalendarioPersonalizzatoDataScadenzaContratto.Enabled = True
                Me.TextBoxNumeroTicketMax.Enabled = False


            Case LanleRix.StoredProcedures.TipoContrattoAssistenza.A_CONSUMO
                Me.RadioButtonContrattoPerTicket.Checked = True

                'Abilito i controlli di gestione dei tipi di ticket che possono essere aperti
                'con questo contratto
                Me.CalendarioPersonalizzatoDataScadenzaContratto.Enabled = False
                Me.TextBoxNumeroTicketMax.Enabled = True

        End Select

        ' Passes the custom format, the registry short date format, an empty string and the stored
        ' date to the picker's SetValue. The picker's ValueChanged handler copies its Valore back
        ' into the field whenever that event is raised.
        Me.CalendarioPersonalizzatoDataScadenzaContratto.SetValue(DateTimePickerFormat.Custom, FormatoDataBreve_internal, "", DataScadenzaContratto_internal)

        ' Implicit Integer-to-String conversions. The ticket box's TextChanged handler parses the
        ' text back with Val, so the field keeps the same whole number, negatives included.
        Me.TextBoxNumeroTicketMax.Text = NumeroTicketMax_internal
        Me.LabelNumeroTicketUsati2.Text = NumeroTicketUsati_internal

        ' These lines only disable buttons whose send flag is False. Enabling happens below, when
        ' setting Checked to True fires the checkbox's CheckedChanged handler. If a checkbox is
        ' already in the requested state its handler does not fire, and its button keeps its
        ' current Enabled value.
        If Not InviaMailAperturaChiamataAUtente_internal Then Me.ButtonConfiguraMailAperturaChiamataAUtente.Enabled = False
        If Not InviaMailAperturaChiamataAGruppoSupporto_internal Then Me.ButtonConfiguraMailAperturaChiamataAGruppoSupporto.Enabled = False

        If Not InviaMailAssegnazioneChiamataAUtente_internal Then Me.ButtonConfiguraMailAssegnazioneChiamataAUtente.Enabled = False
        If Not InviaMailAssegnazioneChiamataAOperatore_internal Then Me.ButtonConfiguraMailAssegnazioneChiamataAOperatore.Enabled = False

        ' The sospensione flag also governs the riattivazione button for the same recipient.
        If Not InviaMailSospensioneChiamataAUtente_internal Then
            Me.ButtonConfiguraMailSospensioneChiamataAUtente.Enabled = False
            Me.ButtonConfiguraMailRiattivazioneChiamataAUtente.Enabled = False
        End If
        If Not InviaMailSospensioneChiamataAOperatore_internal Then
            Me.ButtonConfiguraMailSospensioneChiamataAOperatore.Enabled = False
            Me.ButtonConfiguraMailRiattivazioneChiamataAOperatore.Enabled = False
        End If

        If Not InviaMailChiusuraChiamataAUtente_internal Then Me.ButtonConfiguraMailChiusuraChiamataAUtente.Enabled = False
        If Not InviaMailChiusuraChiamataAOperatore_internal Then Me.ButtonConfiguraMailChiusuraChiamataAOperatore.Enabled = False

        'Il controllo sulle chiamate figlie può essere abilitato solo se è abilitata anche 
        'la riattivazione delle chiamate
        Me.CheckBoxConsentiRiattivazioneChiamate.Checked = ConsentiRiattivazioneChiamate_internal
        ' Set after the reactivation box, so any clearing by the reactivation handler has already
        ' happened. Example: stored reactivation False, child calls True, reactivation box
        ' previously checked. Unchecking it fires the handler, which sets the child box and its
        ' field to False, and this line then assigns that False.
        Me.CheckBoxConsentiChiamateFiglie.Checked = ConsentiChiamateFiglie_internal

        Me.CheckBoxInviaMailAperturaChiamataAUtente.Checked = InviaMailAperturaChiamataAUtente_internal
        Me.CheckBoxInviaMailAperturaChiamataAGruppoSupporto.Checked = InviaMailAperturaChiamataAGruppoSupporto_internal

        Me.CheckBoxInviaMailAssegnazioneChiamataAUtente.Checked = InviaMailAssegnazioneChiamataAUtente_internal
        Me.CheckBoxInviaMailAssegnazioneChiamataAOperatore.Checked = InviaMailAssegnazioneChiamataAOperatore_internal

        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.Checked = InviaMailSospensioneChiamataAUtente_internal
        Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.Checked = InviaMailSospensioneChiamataAOperatore_internal

        Me.CheckBoxInviaMailChiusuraChiamataAUtente.Checked = InviaMailChiusuraChiamataAUtente_internal
        Me.CheckBoxInviaMailChiusuraChiamataAOperatore.Checked = InviaMailChiusuraChiamataAOperatore_internal

        ' The format and notes boxes fire their TextChanged handlers, which store the trimmed
        ' text. Values read by RefreshOggetto are already trimmed, so they come back unchanged.
        Me.TextBoxFormatoNumerico.Text = StringaFallBackFormatoNumericoPerMail_internal
        Me.TextBoxFormatoData.Text = StringaFallBackFormatoDataPerMail_internal

        Me.TextBoxNoteContratto.Text = NoteContratto_internal

    End Sub

#End Region

#Region "EVENTI DI GESTIONE DEL CONTROLLO"


    ''' <summary>
    ''' Stores the trimmed text on every keystroke, including during loading; only the
    ''' ValoriModificati notification waits for loading to end. Example: typing "  Base plan "
    ''' stores "Base plan".
    ''' </summary>
    Private Sub TextBoxDescrizioneContratto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDescrizioneContratto.TextChanged
        DescrizioneContratto_internal = Microsoft.VisualBasic.Trim(TextBoxDescrizioneContratto.Text)

        If Not SwFinestraInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub


    ''' <summary>
    ''' Fires both for the radio that becomes checked and for the one that becomes unchecked. Only
    ''' the checked one updates TipoContratto and the editors, but both call ModificaValori, so
    ''' after Load one switch raises ValoriModificati twice.
    ''' </summary>
    Private Sub RadioButtonContrattoIndeterminato_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonContrattoIndeterminato.CheckedChanged
        If RadioButtonContrattoIndeterminato.Checked Then

            TipoContratto_internal = LanleRix.StoredProcedures.TipoContrattoAssistenza.SENZA_SCADENZA

            'Disabilito i controlli di gestione dei tipi di ticket che possono essere aperti
            'con questo contratto
            Me.CalendarioPersonalizzatoDataScadenzaContratto.Enabled = False
            Me.TextBoxNumeroTicketMax.Enabled = False
        End If
        If Not SwFinestraInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' A_SCADENZA enables only the date picker. The ticket box keeps its text and
    ''' NumeroTicketMax_internal is not cleared; ValidazioneCampi resets only NumeroTicketUsati for
    ''' this type.
    ''' </summary>
    Private Sub RadioButtonContrattoAScadenza_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonContrattoAScadenza.CheckedChanged
        If RadioButtonContrattoAScadenza.Checked Then

            TipoContratto_internal = LanleRix.StoredProcedures.TipoContrattoAssistenza.A_SCADENZA

            'Abilito i controlli di gestione dei tipi di ticket che possono essere aperti
            'con questo contratto
            Me.CalendarioPersonalizzatoDataScadenzaContratto.Enabled = True
            Me.TextBoxNumeroTicketMax.Enabled = False
        End If
        If Not SwFinestraInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' A_CONSUMO enables only the ticket-max box. The date picker keeps its value, which
    ''' ValidazioneCampi replaces with DATA_DUMMY when saving.
    ''' </summary>
    Private Sub RadioButtonContrattoPerTicket_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonContrattoPerTicket.CheckedChanged
        If RadioButtonContrattoPerTicket.Checked Then

            TipoContratto_internal = LanleRix.StoredProcedures.TipoContrattoAssistenza.A_CONSUMO

            'Abilito i controlli di gestione dei tipi di ticket che possono essere aperti
            'con questo contratto
            Me.CalendarioPersonalizzatoDataScadenzaContratto.Enabled = False
            Me.TextBoxNumeroTicketMax.Enabled = True
        End If

        If Not SwFinestraInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub


    ''' <summary>
    ''' Copies the picker's Valore on each ValueChanged, whether the change came from the user or
    ''' from SetValue in PopolaControllo.
    ''' </summary>
    Private Sub CalendarioPersonalizzatoDataScadenzaContratto_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataScadenzaContratto.ValueChanged
        DataScadenzaContratto_internal = CalendarioPersonalizzatoDataScadenzaContratto.Valore
        If Not SwFinestraInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Val reads the leading number, always with "." as decimal separator, and ignores the rest:
    ''' "12abc" gives 12, "" gives 0 and "1,5" gives 1. The Double is clamped to the Integer range
    ''' before CInt, so "99999999999" becomes 2147483647 instead of overflowing. CInt rounds halves
    ''' to even: "2.5" gives 2, "3.5" gives 4, and "-5" stays -5.
    ''' </summary>
    Private Sub TextBoxNumeroTicketMax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNumeroTicketMax.TextChanged
        NumeroTicketMax_internal = CInt(Math.Max(Integer.MinValue, Math.Min(Integer.MaxValue, Val(TextBoxNumeroTicketMax.Text))))
        If Not SwFinestraInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Makes child calls depend on reactivation. Unchecking clears and disables
    ''' ConsentiChiamateFiglie, whose own handler then stores False. Checking re-enables that box
    ''' but leaves it unchecked. This is the only place that enables the child-call box.
    ''' </summary>
    Private Sub CheckBoxConsentiRiattivazioneChiamate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxConsentiRiattivazioneChiamate.CheckedChanged
        If CheckBoxConsentiRiattivazioneChiamate.Checked Then
            Me.CheckBoxConsentiChiamateFiglie.Enabled = True

        Else
            Me.CheckBoxConsentiChiamateFiglie.Enabled = False
            Me.CheckBoxConsentiChiamateFiglie.Checked = False

        End If

        ConsentiRiattivazioneChiamate_internal = CheckBoxConsentiRiattivazioneChiamate.Checked

        If Not SwFinestraInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Also fires when the reactivation handler or PopolaControllo sets the box, so the field
    ''' always follows the box.
    ''' </summary>
    Private Sub CheckBoxConsentiChiamateFiglie_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxConsentiChiamateFiglie.CheckedChanged
        ConsentiChiamateFiglie_internal = CheckBoxConsentiChiamateFiglie.Checked
        If Not SwFinestraInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub


    ''' <summary>
    ''' The button is enabled exactly when the checkbox is checked. The same pattern repeats for
    ''' each notification checkbox below, and the sospensione/riattivazione checkboxes drive two
    ''' buttons each.
    ''' </summary>
    Private Sub CheckBoxInviaMailAperturaChiamataAUtente_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxInviaMailAperturaChiamataAUtente.CheckedChanged
        If Me.CheckBoxInviaMailAperturaChiamataAUtente.Checked Then
            Me.ButtonConfiguraMailAperturaChiamataAUtente.Enabled = True
        Else
            Me.ButtonConfiguraMailAperturaChiamataAUtente.Enabled = False
        End If

        InviaMailAperturaChiamataAUtente_internal = CheckBoxInviaMailAperturaChiamataAUtente.Checked

        If Not SwFinestraInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Opens the text dialog for this notification. The title is the event resource followed, in
    ''' brackets, by the recipient resource lowercased with the current culture. The email values
    ''' passed are empty strings with their "present" flags True. The literals True and False passed
    ''' beside the subject and body take their meaning from ShowDialogConDati. ModificaValori is
    ''' raised after the dialog returns without checking whether anything changed, and still stays
    ''' silent before Load ends.
    ''' </summary>
    Private Sub ButtonConfiguraMailAperturaChiamataAUtente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailAperturaChiamataAUtente.Click
        Dim FormProprieta As New FormProprietàContrattoAvvisiAutomatici300
        Dim TitoloAvviso As String = My.Resources.Avviso_di_apertura_chiamata & " (" & My.Resources.Invio_all_utente.ToLower & ")"
        Dim IntestatarioAvviso As String = My.Resources.Utente_selezionato
        Dim EmailUtenteSelezionato As String = ""
        Dim SwEmailUtenteSlezionatoPresente As Boolean = True
        Dim EmailGSSelezionato As String = ""
        Dim SwEmailGSSelezionatoPresente As Boolean = True

        FormProprieta.ShowDialogConDati(TitoloAvviso, IntestatarioAvviso, _
                                        SwEmailUtenteSlezionatoPresente, EmailUtenteSelezionato, _
                                        SwEmailGSSelezionatoPresente, EmailGSSelezionato, _
                                        True, TestoFallBackOggettoAperturaChiamataAUtente_internal, _
                                        False, TestoFallBackMailAperturaChiamataAUtente_internal, InviaMailAperturaChiamataAUtenteComeHTML_internal)

        ModificaValori()
    End Sub

    Private Sub CheckBoxInviaMailAperturaChiamataAGruppoSupporto_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxInviaMailAperturaChiamataAGruppoSupporto.CheckedChanged
        If Me.CheckBoxInviaMailAperturaChiamataAGruppoSupporto.Checked Then
            Me.ButtonConfiguraMailAperturaChiamataAGruppoSupporto.Enabled = True
        Else
            Me.ButtonConfiguraMailAperturaChiamataAGruppoSupporto.Enabled = False
        End If

        InviaMailAperturaChiamataAGruppoSupporto_internal = CheckBoxInviaMailAperturaChiamataAGruppoSupporto.Checked

        If Not SwFinestraInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Same dialog for the support group. Only the title, the Gruppo_di_supporto_selezionato
    ''' caption and the four fields differ from the user version.
    ''' </summary>
    Private Sub ButtonConfiguraMailAperturaChiamataAGruppoSupporto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailAperturaChiamataAGruppoSupporto.Click
        Dim FormProprieta As New FormProprietàContrattoAvvisiAutomatici300
        Dim TitoloAvviso As String = My.Resources.Avviso_di_apertura_chiamata & " (" & My.Resources.Invio_al_gruppo_di_supporto.ToLower & ")"
        Dim IntestatarioAvviso As String = My.Resources.Gruppo_di_supporto_selezionato
        Dim EmailUtenteSelezionato As String = ""
        Dim SwEmailUtenteSlezionatoPresente As Boolean = True
        Dim EmailGSSelezionato As String = ""
        Dim SwEmailGSSelezionatoPresente As Boolean = True

        FormProprieta.ShowDialogConDati(TitoloAvviso, IntestatarioAvviso, _
                                        SwEmailUtenteSlezionatoPresente, EmailUtenteSelezionato, _
                                        SwEmailGSSelezionatoPresente, EmailGSSelezionato, _
                                        True, TestoFallBackOggettoAperturaChiamataAGruppoSupporto_internal, _
                                        False, TestoFallBackMailAperturaChiamataAGruppoSupporto_internal, InviaMailAperturaChiamataAGruppoSupportoComeHTML_internal)

        ModificaValori()
    End Sub

    ''' <summary>
    ''' One checkbox governs both the sospensione and riattivazione buttons and stores only
    ''' InviaMailSospensioneChiamataAUtente_internal; no separate flag exists for reactivation
    ''' mails.
    ''' </summary>
    Private Sub CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.CheckedChanged
        If Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.Checked Then
            Me.ButtonConfiguraMailSospensioneChiamataAUtente.Enabled = True
            Me.ButtonConfiguraMailRiattivazioneChiamataAUtente.Enabled = True
        Else
            Me.ButtonConfiguraMailSospensioneChiamataAUtente.Enabled = False
            Me.ButtonConfiguraMailRiattivazioneChiamataAUtente.Enabled = False
        End If

        InviaMailSospensioneChiamataAUtente_internal = CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.Checked

        If Not SwFinestraInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Edits the user sospensione subject and body together with the sospensione HTML flag.
    ''' </summary>
    Private Sub ButtonConfiguraMailSospensioneChiamataAUtente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailSospensioneChiamataAUtente.Click
        Dim FormProprieta As New FormProprietàContrattoAvvisiAutomatici300
        Dim TitoloAvviso As String = My.Resources.Avviso_di_sospensione_chiamata & " (" & My.Resources.Invio_all_utente.ToLower & ")"
        Dim IntestatarioAvviso As String = My.Resources.Utente_selezionato
        Dim EmailUtenteSelezionato As String = ""
        Dim SwEmailUtenteSlezionatoPresente As Boolean = True
        Dim EmailGSSelezionato As String = ""
        Dim SwEmailGSSelezionatoPresente As Boolean = True

        FormProprieta.ShowDialogConDati(TitoloAvviso, IntestatarioAvviso, _
                                        SwEmailUtenteSlezionatoPresente, EmailUtenteSelezionato, _
                                        SwEmailGSSelezionatoPresente, EmailGSSelezionato, _
                                        True, TestoFallBackOggettoSospensioneChiamataAUtente_internal, _
                                        False, TestoFallBackMailSospensioneChiamataAUtente_internal, InviaMailSospensioneChiamataAUtenteComeHTML_internal)

        ModificaValori()
    End Sub

    ''' <summary>
    ''' Edits the riattivazione texts but passes
    ''' InviaMailSospensioneChiamataAUtenteComeHTML_internal, the same HTML flag the sospensione
    ''' button uses, since reactivation has no HTML field of its own.
    ''' </summary>
    Private Sub ButtonConfiguraMailRiattivazioneChiamataAUtente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailRiattivazioneChiamataAUtente.Click
        Dim FormProprieta As New FormProprietàContrattoAvvisiAutomatici300
        Dim TitoloAvviso As String = My.Resources.Avviso_di_riattivazione_chiamata & " (" & My.Resources.Invio_all_utente.ToLower & ")"
        Dim IntestatarioAvviso As String = My.Resources.Utente_selezionato
        Dim EmailUtenteSelezionato As String = ""
        Dim SwEmailUtenteSlezionatoPresente As Boolean = True
        Dim EmailGSSelezionato As String = ""
        Dim SwEmailGSSelezionatoPresente As Boolean = True

        FormProprieta.ShowDialogConDati(TitoloAvviso, IntestatarioAvviso, _
                                        SwEmailUtenteSlezionatoPresente, EmailUtenteSelezionato, _
                                        SwEmailGSSelezionatoPresente, EmailGSSelezionato, _
                                        True, TestoFallBackOggettoRiattivazioneChiamataAUtente_internal, _
                                        False, TestoFallBackMailRiattivazioneChiamataAUtente_internal, InviaMailSospensioneChiamataAUtenteComeHTML_internal)

        ModificaValori()
    End Sub

    ''' <summary>
    ''' Operator counterpart of the user sospensione/riattivazione checkbox. It enables both
    ''' operator text buttons and stores only the operator sospensione flag.
    ''' </summary>
    Private Sub CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.CheckedChanged
        If Me.CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.Checked Then
            Me.ButtonConfiguraMailSospensioneChiamataAOperatore.Enabled = True
            Me.ButtonConfiguraMailRiattivazioneChiamataAOperatore.Enabled = True
        Else
            Me.ButtonConfiguraMailSospensioneChiamataAOperatore.Enabled = False
            Me.ButtonConfiguraMailRiattivazioneChiamataAOperatore.Enabled = False
        End If

        InviaMailSospensioneChiamataAOperatore_internal = CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.Checked

        If Not SwFinestraInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Operator sospensione texts. The addressee caption is Operatore_assegnato, where the user
    ''' versions use Utente_selezionato.
    ''' </summary>
    Private Sub ButtonConfiguraMailSospensioneChiamataAOperatore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailSospensioneChiamataAOperatore.Click
        Dim FormProprieta As New FormProprietàContrattoAvvisiAutomatici300
        Dim TitoloAvviso As String = My.Resources.Avviso_di_sospensione_chiamata & " (" & My.Resources.Invio_all_operatore.ToLower & ")"
        Dim IntestatarioAvviso As String = My.Resources.Operatore_assegnato
        Dim EmailUtenteSelezionato As String = ""
        Dim SwEmailUtenteSlezionatoPresente As Boolean = True
        Dim EmailGSSelezionato As String = ""
        Dim SwEmailGSSelezionatoPresente As Boolean = True

        FormProprieta.ShowDialogConDati(TitoloAvviso, IntestatarioAvviso, _
                                        SwEmailUtenteSlezionatoPresente, EmailUtenteSelezionato, _
                                        SwEmailGSSelezionatoPresente, EmailGSSelezionato, _
                                        True, TestoFallBackOggettoSospensioneChiamataAOperatore_internal, _
                                        False, TestoFallBackMailSospensioneChiamataAOperatore_internal, InviaMailSospensioneChiamataAOperatoreComeHTML_internal)

        ModificaValori()
    End Sub

    ''' <summary>
    ''' Operator riattivazione texts, again paired with the operator sospensione HTML flag.
    ''' </summary>
    Private Sub ButtonConfiguraMailRiattivazioneChiamataAOperatore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailRiattivazioneChiamataAOperatore.Click
        Dim FormProprieta As New FormProprietàContrattoAvvisiAutomatici300
        Dim TitoloAvviso As String = My.Resources.Avviso_di_riattivazione_chiamata & " (" & My.Resources.Invio_all_operatore.ToLower & ")"
        Dim IntestatarioAvviso As String = My.Resources.Operatore_assegnato
        Dim EmailUtenteSelezionato As String = ""
        Dim SwEmailUtenteSlezionatoPresente As Boolean = True
        Dim EmailGSSelezionato As String = ""
        Dim SwEmailGSSelezionatoPresente As Boolean = True

        FormProprieta.ShowDialogConDati(TitoloAvviso, IntestatarioAvviso, _
                                        SwEmailUtenteSlezionatoPresente, EmailUtenteSelezionato, _
                                        SwEmailGSSelezionatoPresente, EmailGSSelezionato, _
                                        True, TestoFallBackOggettoRiattivazioneChiamataAOperatore_internal, _
                                        False, TestoFallBackMailRiattivazioneChiamataAOperatore_internal, InviaMailSospensioneChiamataAOperatoreComeHTML_internal)

        ModificaValori()
    End Sub


    ''' <summary>
    ''' Enables the user assegnazione button and stores the user assegnazione send flag.
    ''' </summary>
    Private Sub CheckBoxInviaMailAssegnazioneChiamataAUtente_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxInviaMailAssegnazioneChiamataAUtente.CheckedChanged
        If Me.CheckBoxInviaMailAssegnazioneChiamataAUtente.Checked Then
            Me.ButtonConfiguraMailAssegnazioneChiamataAUtente.Enabled = True
        Else
            Me.ButtonConfiguraMailAssegnazioneChiamataAUtente.Enabled = False
        End If

        InviaMailAssegnazioneChiamataAUtente_internal = CheckBoxInviaMailAssegnazioneChiamataAUtente.Checked

        If Not SwFinestraInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Dialog for the user assegnazione texts and their HTML flag.
    ''' </summary>
    Private Sub ButtonConfiguraMailAssegnazioneChiamataAUtente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailAssegnazioneChiamataAUtente.Click
        Dim FormProprieta As New FormProprietàContrattoAvvisiAutomatici300
        Dim TitoloAvviso As String = My.Resources.Avviso_di_assegnazione_chiamata & " (" & My.Resources.Invio_all_utente.ToLower & ")"
        Dim IntestatarioAvviso As String = My.Resources.Utente_selezionato
        Dim EmailUtenteSelezionato As String = ""
        Dim SwEmailUtenteSlezionatoPresente As Boolean = True
        Dim EmailGSSelezionato As String = ""
        Dim SwEmailGSSelezionatoPresente As Boolean = True

        FormProprieta.ShowDialogConDati(TitoloAvviso, IntestatarioAvviso, _
                                        SwEmailUtenteSlezionatoPresente, EmailUtenteSelezionato, _
                                        SwEmailGSSelezionatoPresente, EmailGSSelezionato, _
                                        True, TestoFallBackOggettoAssegnazioneChiamataAUtente_internal, _
                                        False, TestoFallBackMailAssegnazioneChiamataAUtente_internal, InviaMailAssegnazioneChiamataAUtenteComeHTML_internal)

        ModificaValori()
    End Sub

    ''' <summary>
    ''' Enables the operator assegnazione button and stores the operator assegnazione send flag.
    ''' </summary>
    Private Sub CheckBoxInviaMailAssegnazioneChiamataAOperatore_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxInviaMailAssegnazioneChiamataAOperatore.CheckedChanged
        If Me.CheckBoxInviaMailAssegnazioneChiamataAOperatore.Checked Then
            Me.ButtonConfiguraMailAssegnazioneChiamataAOperatore.Enabled = True
        Else
            Me.ButtonConfiguraMailAssegnazioneChiamataAOperatore.Enabled = False
        End If

        InviaMailAssegnazioneChiamataAOperatore_internal = CheckBoxInviaMailAssegnazioneChiamataAOperatore.Checked

        If Not SwFinestraInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Dialog for the operator assegnazione texts, with Operatore_assegnato as the addressee
    ''' caption.
    ''' </summary>
    Private Sub ButtonConfiguraMailAssegnazioneChiamataAOperatore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailAssegnazioneChiamataAOperatore.Click
        Dim FormProprieta As New FormProprietàContrattoAvvisiAutomatici300
        Dim TitoloAvviso As String = My.Resources.Avviso_di_assegnazione_chiamata & " (" & My.Resources.Invio_all_operatore.ToLower & ")"
        Dim IntestatarioAvviso As String = My.Resources.Operatore_assegnato
        Dim EmailUtenteSelezionato As String = ""
        Dim SwEmailUtenteSlezionatoPresente As Boolean = True
        Dim EmailGSSelezionato As String = ""
        Dim SwEmailGSSelezionatoPresente As Boolean = True

        FormProprieta.ShowDialogConDati(TitoloAvviso, IntestatarioAvviso, _
                                        SwEmailUtenteSlezionatoPresente, EmailUtenteSelezionato, _
                                        SwEmailGSSelezionatoPresente, EmailGSSelezionato, _
                                        True, TestoFallBackOggettoAssegnazioneChiamataAOperatore_internal, _
                                        False, TestoFallBackMailAssegnazioneChiamataAOperatore_internal, InviaMailAssegnazioneChiamataAOperatoreComeHTML_internal)

        ModificaValori()
    End Sub

    ''' <summary>
    ''' Enables the user chiusura button and stores the user chiusura send flag.
    ''' </summary>
    Private Sub CheckBoxInviaMailChiusuraChiamataAUtente_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxInviaMailChiusuraChiamataAUtente.CheckedChanged
        If Me.CheckBoxInviaMailChiusuraChiamataAUtente.Checked Then
            Me.ButtonConfiguraMailChiusuraChiamataAUtente.Enabled = True
        Else
            Me.ButtonConfiguraMailChiusuraChiamataAUtente.Enabled = False
        End If

        InviaMailChiusuraChiamataAUtente_internal = CheckBoxInviaMailChiusuraChiamataAUtente.Checked

        If Not SwFinestraInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Dialog for the user chiusura texts; the recipient part of the title comes from
    ''' Invio_all_utente.
    ''' </summary>
    Private Sub ButtonConfiguraMailChiusuraChiamataAUtente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailChiusuraChiamataAUtente.Click
        Dim FormProprieta As New FormProprietàContrattoAvvisiAutomatici300
        Dim TitoloAvviso As String = My.Resources.Avviso_di_chiusura_chiamata & " (" & My.Resources.Invio_all_utente.ToLower & ")"
        Dim IntestatarioAvviso As String = My.Resources.Utente_selezionato
        Dim EmailUtenteSelezionato As String = ""
        Dim SwEmailUtenteSlezionatoPresente As Boolean = True
        Dim EmailGSSelezionato As String = ""
        Dim SwEmailGSSelezionatoPresente As Boolean = True

        FormProprieta.ShowDialogConDati(TitoloAvviso, IntestatarioAvviso, _
                                        SwEmailUtenteSlezionatoPresente, EmailUtenteSelezionato, _
                                        SwEmailGSSelezionatoPresente, EmailGSSelezionato, _
                                        True, TestoFallBackOggettoChiusuraChiamataAUtente_internal, _
                                        False, TestoFallBackMailChiusuraChiamataAUtente_internal, InviaMailChiusuraChiamataAUtenteComeHTML_internal)
        ModificaValori()
    End Sub

    ''' <summary>
    ''' Enables the operator chiusura button and stores the operator chiusura send flag.
    ''' </summary>
    Private Sub CheckBoxInviaMailChiusuraChiamataAOperatore_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxInviaMailChiusuraChiamataAOperatore.CheckedChanged
        If Me.CheckBoxInviaMailChiusuraChiamataAOperatore.Checked Then
            Me.ButtonConfiguraMailChiusuraChiamataAOperatore.Enabled = True
        Else
            Me.ButtonConfiguraMailChiusuraChiamataAOperatore.Enabled = False
        End If

        InviaMailChiusuraChiamataAOperatore_internal = CheckBoxInviaMailChiusuraChiamataAOperatore.Checked

        If Not SwFinestraInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Dialog for the operator chiusura texts; the recipient part of the title comes from
    ''' Invio_all_operatore.
    ''' </summary>
    Private Sub ButtonConfiguraMailChiusuraChiamataAOperatore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailChiusuraChiamataAOperatore.Click
        Dim FormProprieta As New FormProprietàContrattoAvvisiAutomatici300
        Dim TitoloAvviso As String = My.Resources.Avviso_di_chiusura_chiamata & " (" & My.Resources.Invio_all_operatore.ToLower & ")"
        Dim IntestatarioAvviso As String = My.Resources.Operatore_assegnato
        Dim EmailUtenteSelezionato As String = ""
        Dim SwEmailUtenteSlezionatoPresente As Boolean = True
        Dim EmailGSSelezionato As String = ""
        Dim SwEmailGSSelezionatoPresente As Boolean = True

        FormProprieta.ShowDialogConDati(TitoloAvviso, IntestatarioAvviso, _
                                        SwEmailUtenteSlezionatoPresente, EmailUtenteSelezionato, _
                                        SwEmailGSSelezionatoPresente, EmailGSSelezionato, _
                                        True, TestoFallBackOggettoChiusuraChiamataAOperatore_internal, _
                                        False, TestoFallBackMailChiusuraChiamataAOperatore_internal, InviaMailChiusuraChiamataAOperatoreComeHTML_internal)
        ModificaValori()
    End Sub

    ''' <summary>
    ''' Stores the trimmed number format on every change, so a box holding only spaces is saved as
    ''' an empty string.
    ''' </summary>
    Private Sub TextBoxFormatoNumerico_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxFormatoNumerico.TextChanged
        StringaFallBackFormatoNumericoPerMail_internal = Microsoft.VisualBasic.Trim(TextBoxFormatoNumerico.Text)

        If Not SwFinestraInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Stores the trimmed date format on every change, with the same trimming as the number format.
    ''' </summary>
    Private Sub TextBoxFormatoData_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxFormatoData.TextChanged
        StringaFallBackFormatoDataPerMail_internal = Microsoft.VisualBasic.Trim(TextBoxFormatoData.Text)

        If Not SwFinestraInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Stores the trimmed notes, so leading and trailing blank lines are dropped along with spaces,
    ''' since Trim removes only spaces.
    ''' </summary>
    Private Sub TextBoxNoteContratto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteContratto.TextChanged
        NoteContratto_internal = Microsoft.VisualBasic.Trim(TextBoxNoteContratto.Text)
        If Not SwFinestraInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub

#End Region

#Region "PROPRIETA' PUBBLICHE"

    ''' <summary>
    ''' Read-only views of the values fixed by the first initialisation. Before InizializzaOggetto
    ''' they return empty strings and a timeout of 30.
    ''' </summary>
    Public ReadOnly Property NomeServer() As String
        Get
            NomeServer = NomeServer_internal
        End Get
    End Property

    Public ReadOnly Property NomeDatabase() As String
        Get
            NomeDatabase = NomeDatabase_internal

        End Get
    End Property


    Public ReadOnly Property ConnectionTimeOut() As Short
        Get
            ConnectionTimeOut = ConnectionTimeOut_internal

        End Get
    End Property

    ''' <summary>
    ''' The ids passed to the latest InizializzaOggetto call. Unlike the connection values, they are
    ''' replaced on every call.
    ''' </summary>
    Public ReadOnly Property SIDOrganizzazione() As Guid
        Get
            SIDOrganizzazione = SIDOrganizzazione_internal
        End Get
    End Property

    Public ReadOnly Property SIDContratto() As Guid
        Get
            SIDContratto = SIDContratto_internal
        End Get
    End Property


    ''' <summary>
    ''' Returns the field, which already holds the trimmed box text because the TextChanged handler
    ''' updates it on each edit.
    ''' </summary>
    Public ReadOnly Property DescrizioneContratto() As String
        Get
            DescrizioneContratto = DescrizioneContratto_internal
        End Get
    End Property


#End Region

#Region "FUNZIONI PRIVATE"

    ''' <summary>
    ''' Single point for raising ValoriModificati. The flag check is repeated here so that callers
    ''' which do not test it themselves, such as the Configura Click handlers, also stay silent
    ''' during loading.
    ''' </summary>
    Private Sub ModificaValori()
        If Not SwFinestraInCaricamento_internal Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    ''' <summary>
    ''' Raises ValoriSalvati only after Load. When InizializzaOggetto runs before the control is
    ''' loaded, that first read produces no ValoriSalvati.
    ''' </summary>
    Private Sub SalvaValori()
        If Not SwFinestraInCaricamento_internal Then
            RaiseEvent ValoriSalvati()
        End If
    End Sub

    ''' <summary>
    ''' Checks the fields against the rule of the selected contract type and overwrites the values
    ''' that type does not use with neutral ones. Only the fields are overwritten; the controls keep
    ''' showing the old values. Each type has at most one rule, so at most one message box appears.
    ''' </summary>
    Private Function ValidazioneCampi() As Boolean
        'Effettuo la validazione dei dati prima di salvare gli stessi.
        'le variabili DI STATO sono già state aggiornate con i valori
        'contenuti nei controlli grazie agli eventi di modifica
        'dei controlli.

        Dim SwValidazioneFallita As Boolean = False


        ' Controllo la compatibilità dei dati inseriti con le normali aspettative
        'constraint. Es. date valide, numeri nel range, etc.
        Select Case TipoContratto_internal

            ' No expiry and no ticket count: the date becomes DATA_DUMMY and the used count 0.
            ' This type always passes, and NumeroTicketMax is sent as typed.
            Case LanleRix.StoredProcedures.TipoContrattoAssistenza.SENZA_SCADENZA

                'Imposto a valori dummy previsti dal modulo di 
                'validazione alla base dati i valori non validi poiché
                'non attivi
                DataScadenzaContratto_internal = DATA_DUMMY
                NumeroTicketUsati_internal = 0

            Case LanleRix.StoredProcedures.TipoContrattoAssistenza.A_SCADENZA

                ' An expiring contract needs a real date. DATA_DUMMY, the value ResettaControllo
                ' leaves, counts as missing.
                If DataScadenzaContratto_internal = DATA_DUMMY Then

                    SwValidazioneFallita = True
                    'OGGETTO DI DOMINIO
                    'Inserire una data per la scadenza del contratto
                    MsgBox(My.Resources.Inserire_una_data_per_la_scadenza_del_contratto, MsgBoxStyle.Critical, My.Resources.Attenzione)

                Else
                    'Imposto a valori dummy previsti dal modulo di 
                    'validazione alla base dati i valori non validi poiché
                    'non attivi
                    NumeroTicketUsati_internal = 0
                End If

            Case LanleRix.StoredProcedures.TipoContrattoAssistenza.A_CONSUMO
                ' Example: a maximum of 5 with 7 already used fails, while 7 with 7 used passes,
                ' because equal values are allowed. An empty ticket box parses to 0, so any used
                ' count above 0 fails.
                If NumeroTicketMax_internal < NumeroTicketUsati_internal Then

                    SwValidazioneFallita = True
                    'OGGETTO DI DOMINIO
                    'Il numero di ticket massimo non può essere inferiore al numero di ticket già utilizzati
                    MsgBox(My.Resources.Il_numero_di_ticket_massimo_non_può_essere_inferiore_al_numero_di_ticket_già_utilizzati, MsgBoxStyle.Critical, My.Resources.Attenzione)

                Else

                    'Imposto a valori dummy previsti dal modulo di 
                    'validazione alla base dati i valori non validi poiché
                    'non attivi
                    DataScadenzaContratto_internal = DATA_DUMMY
                End If

        End Select

        ' True when the selected type's rule held. A TipoContratto outside the three cases skips
        ' every check and returns True.
        Return Not SwValidazioneFallita

    End Function

    ''' <summary>
    ''' Public save entry point for the host. Validation runs first: on failure its message has
    ''' already been shown and False is returned without any save call. On success every field is
    ''' passed along with literal False and 0 arguments and two default resources. ErroreProcedura
    ''' decides the result, and only a call without error raises ValoriSalvati.
    ''' </summary>
    Public Function SPContrattoCreaOModifica() As Boolean

        Dim Esito As Boolean = False
        ' Built with the stored server, database and timeout; the same server and database are
        ' passed again as the first arguments of the call below.
        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal)

        'OGGETTO DI DOMINIO
        If ValidazioneCampi() Then

            'Creo o modifico il contratto

            SP.SPContrattoCreaOModifica(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, GUID_NULLO, SIDContratto_internal, _
                                        DescrizioneContratto_internal, False, _
                                        TipoContratto_internal, DataScadenzaContratto_internal, NumeroTicketMax_internal, NumeroTicketUsati_internal, _
                                        False, ConsentiChiamateFiglie_internal, ConsentiRiattivazioneChiamate_internal, _
                                        False, 0, _
                                        False, 0, _
                                        False, False, 0, _
                                        False, 0, _
                                        InviaMailAperturaChiamataAUtente_internal, InviaMailAperturaChiamataAUtenteComeHTML_internal, TestoFallBackOggettoAperturaChiamataAUtente_internal, TestoFallBackMailAperturaChiamataAUtente_internal, _
                                        InviaMailAperturaChiamataAGruppoSupporto_internal, InviaMailAperturaChiamataAGruppoSupportoComeHTML_internal, TestoFallBackOggettoAperturaChiamataAGruppoSupporto_internal, TestoFallBackMailAperturaChiamataAGruppoSupporto_internal, _
                                        InviaMailAssegnazioneChiamataAUtente_internal, InviaMailAssegnazioneChiamataAUtenteComeHTML_internal, TestoFallBackOggettoAssegnazioneChiamataAUtente_internal, TestoFallBackMailAssegnazioneChiamataAUtente_internal, _
                                        InviaMailAssegnazioneChiamataAOperatore_internal, InviaMailAssegnazioneChiamataAOperatoreComeHTML_internal, TestoFallBackOggettoAssegnazioneChiamataAOperatore_internal, TestoFallBackMailAssegnazioneChiamataAOperatore_internal, _
                                        InviaMailSospensioneChiamataAUtente_internal, InviaMailSospensioneChiamataAUtenteComeHTML_internal, TestoFallBackOggettoSospensioneChiamataAUtente_internal, TestoFallBackMailSospensioneChiamataAUtente_internal, _
                                        TestoFallBackOggettoRiattivazioneChiamataAUtente_internal, TestoFallBackMailRiattivazioneChiamataAUtente_internal, _
                                        InviaMailSospensioneChiamataAOperatore_internal, InviaMailSospensioneChiamataAOperatoreComeHTML_internal, TestoFallBackOggettoSospensioneChiamataAOperatore_internal, TestoFallBackMailSospensioneChiamataAOperatore_internal, _
                                        TestoFallBackOggettoRiattivazioneChiamataAOperatore_internal, TestoFallBackMailRiattivazioneChiamataAOperatore_internal, _
                                        InviaMailChiusuraChiamataAUtente_internal, InviaMailChiusuraChiamataAUtenteComeHTML_internal, TestoFallBackOggettoChiusuraChiamataAUtente_internal, TestoFallBackMailChiusuraChiamataAUtente_internal, _
                                        InviaMailChiusuraChiamataAOperatore_internal, InviaMailChiusuraChiamataAOperatoreComeHTML_internal, TestoFallBackOggettoChiusuraChiamataAOperatore_internal, TestoFallBackMailChiusuraChiamataAOperatore_internal, _
                                        StringaFallBackFormatoNumericoPerMail_internal, StringaFallBackFormatoDataPerMail_internal, _
                                        NoteContratto_internal, _
                                        My.Resources.Tipo_priorità_predefinito, My.Resources.Tipo_copertura_predefinito)


            ' ErroreProcedura and DescrizioneErrore are read after the call. On error the
            ' description is shown and no ValoriSalvati is raised, so the last ValoriModificati
            ' still stands for the host.
            If Not SP.ErroreProcedura Then
                Esito = True
                SalvaValori()

            Else
                Esito = False
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

        Else
            Esito = False
        End If

        Return Esito

    End Function


#End Region


    ''' <summary>
    ''' Handler for the date picker's own Load event. Its body is empty; the picker is set up in
    ''' this control's Load and in PopolaControllo.
    ''' </summary>
    Private Sub CalendarioPersonalizzatoDataScadenzaContratto_Load(sender As System.Object, e As System.EventArgs) Handles CalendarioPersonalizzatoDataScadenzaContratto.Load

    End Sub



End Class
