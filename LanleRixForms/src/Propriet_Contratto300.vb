' Edits one contract's settings in a Windows Forms control. These settings are the description,
' the contract type with its expiry date or ticket limit, the reactivation and child-call options,
' the per-event mail notices to user and operator with their fallback texts, the format strings
' and the notes. A host calls CaricaDati first; it fixes the connection settings once, then either
' reads the Contratti row for the organisation and contract keys through RefreshOggetto or
' prepares an empty new contract. Values live in the _internal fields: PopolaControllo pushes them
' into the controls, and each control's change handler copies edits back into its field. Edits are
' reported through ValoriModificati, and loads and writes through ValoriSalvati; both are held
' back while FinestraInCaricamento_internal is True. SPContrattoCreaOModifica validates the fields
' and sends them all through the SP helper.
Imports LanleRix.StoredProcedures

Public Class ProprietàContratto300

    ''' <summary>
    ''' Raised through ModificaValori once Load has finished, whenever a handler stores an edit, a
    ''' mail text dialog closes, or PopolaControllo changes a control's value.
    ''' </summary>
    Public Event ValoriModificati()
    ''' <summary>
    ''' Raised through SalvaValori after CaricaDati, after every RefreshOggetto including a failed
    ''' one, and after a successful write in SPContrattoCreaOModifica. Because repopulating fires
    ''' change handlers first, a host sees ValoriModificati before ValoriSalvati.
    ''' </summary>
    Public Event ValoriSalvati()

    ''' <summary>
    ''' Set on the first InizializzaControllo call; once True, later calls keep the original server,
    ''' database, timeout and helper objects whatever arguments they bring.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Starts True so that nothing is raised while the control builds itself. Only the end of the
    ''' Load handler sets it False, so a CaricaDati call made before Load raises neither event.
    ''' </summary>
    Private FinestraInCaricamento_internal As Boolean = True

    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    ''' <summary>
    ''' Default used until InizializzaControllo stores the caller's value; RefreshOggetto and
    ''' SPContrattoCreaOModifica both build their SP helpers from it.
    ''' </summary>
    Private ConnectionTimeOut_internal As Short = 30
    ''' <summary>
    ''' Created once in InizializzaControllo with the timeout only; RefreshOggetto and
    ''' SPContrattoCreaOModifica each build a local SP instance of their own.
    ''' </summary>
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    Private ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro

    ''' <summary>
    ''' Short date pattern taken from the registry keys object at initialisation and handed to the
    ''' expiry picker by PopolaControllo; it stays empty until InizializzaControllo runs.
    ''' </summary>
    Private FormatoDataBreve_internal As String = ""    'CONFIG

    ''' <summary>
    ''' With SIDContratto_internal this key pair selects the row in Contratti; CaricaDati treats a
    ''' contract key equal to GUID_NULLO as a new contract.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO
    Private SIDContratto_internal As Guid = GUID_NULLO

    Private DescrizioneContratto_internal As String = ""
    ''' <summary>
    ''' ValidazioneCampi treats DATA_DUMMY as no date set: it rejects it for contracts with expiry
    ''' and writes it back for the other two types.
    ''' </summary>
    Private DataScadenzaContratto_internal As DateTime = DATA_DUMMY
    Private NumeroTicketMax_internal As Integer = 0
    ''' <summary>
    ''' Only read from the database and shown in LabelNumeroTicketUsati2; no control edits it.
    ''' ValidazioneCampi compares it with the maximum for per-ticket contracts and zeroes it for the
    ''' other types.
    ''' </summary>
    Private NumeroTicketUsati_internal As Integer = 0
    ''' <summary>
    ''' Starts at 0. PopolaControllo checks a radio button only when the value equals one of the
    ''' three enum members it tests.
    ''' </summary>
    Private TipoContratto_internal As TipoContrattoAssistenza = 0
    ''' <summary>
    ''' ConsentiChiamateFiglie depends on this flag: unchecking the reactivation box clears and
    ''' disables the child-calls box.
    ''' </summary>
    Private ConsentiRiattivazioneChiamate_internal As Boolean = False
    Private ConsentiChiamateFiglie_internal As Boolean = False

    ''' <summary>
    ''' Mail settings come in groups per call event and recipient (user or operator): a send flag,
    ''' an HTML flag, a fallback subject and a fallback body. The reactivation notices have texts
    ''' only, and their button state follows the suspension send flag. RefreshOggetto,
    ''' ResettaControllo and SPContrattoCreaOModifica list them in the same grouping.
    ''' </summary>
    Private InviaMailAperturaChiamataAUtente_internal As Boolean 
    Private InviaMailAperturaChiamataAUtenteComeHTML_internal As Boolean
    Private TestoFallBackOggettoAperturaChiamataAUtente_internal As String = ""
    Private TestoFallBackMailAperturaChiamataAUtente_internal As String = ""
    Private InviaMailAssegnazioneChiamataAUtente_internal As Boolean 
    Private InviaMailAssegnazioneChiamataAUtenteComeHTML_internal As Boolean
    Private TestoFallBackOggettoAssegnazioneChiamataAUtente_internal As String = ""
    Private TestoFallBackMailAssegnazioneChiamataAUtente_internal As String = ""
    Private InviaMailAssegnazioneChiamataAOperatore_internal As Boolean
    Private InviaMailAssegnazioneChiamataAOperatoreComeHTML_internal As Boolean
    Private TestoFallBackOggettoAssegnazioneChiamataAOperatore_internal As String = ""
    Private TestoFallBackMailAssegnazioneChiamataAOperatore_internal As String = ""
    Private InviaMailSospensioneChiamataAUtente_internal As Boolean 
    Private InviaMailSospensioneChiamataAUtenteComeHTML_internal As Boolean
    Private TestoFallBackOggettoSospensioneChiamataAUtente_internal As String = ""
    Private TestoFallBackMailSospensioneChiamataAUtente_internal As String = ""
    ''' <summary>
    ''' The button that edits these reactivation texts is enabled by the combined
    ''' suspension/reactivation checkbox, whose value is kept in
    ''' InviaMailSospensioneChiamataAUtente_internal.
    ''' </summary>
    Private TestoFallBackOggettoRiattivazioneChiamataAUtente_internal As String = ""
    Private TestoFallBackMailRiattivazioneChiamataAUtente_internal As String = ""
    Private InviaMailSospensioneChiamataAOperatore_internal As Boolean 
    Private InviaMailSospensioneChiamataAOperatoreComeHTML_internal As Boolean
    Private TestoFallBackOggettoSospensioneChiamataAOperatore_internal As String = ""
    Private TestoFallBackMailSospensioneChiamataAOperatore_internal As String = ""
    Private TestoFallBackOggettoRiattivazioneChiamataAOperatore_internal As String = ""
    Private TestoFallBackMailRiattivazioneChiamataAOperatore_internal As String = ""
    Private InviaMailChiusuraChiamataAUtente_internal As Boolean 
    Private InviaMailChiusuraChiamataAUtenteComeHTML_internal As Boolean
    Private TestoFallBackOggettoChiusuraChiamataAUtente_internal As String = ""
    Private TestoFallBackMailChiusuraChiamataAUtente_internal As String = ""
    Private InviaMailChiusuraChiamataAOperatore_internal As Boolean
    Private InviaMailChiusuraChiamataAOperatoreComeHTML_internal As Boolean
    Private TestoFallBackOggettoChiusuraChiamataAOperatore_internal As String = ""
    Private TestoFallBackMailChiusuraChiamataAOperatore_internal As String = ""


    ''' <summary>
    ''' Format strings edited directly in TextBoxFormatoNumerico and TextBoxFormatoData and stored
    ''' trimmed.
    ''' </summary>
    Private StringaFallBackFormatoNumericoPerMail_internal As String = ""
    Private StringaFallBackFormatoDataPerMail_internal As String = ""

    Private NoteContratto_internal As String = ""

    ''' <summary>
    ''' Runs when the control loads. It sets the captions, the picker format, the transparent
    ''' backgrounds and the keyboard order while FinestraInCaricamento_internal is held True, so
    ''' none of this counts as an edit.
    ''' </summary>
    Private Sub ProprietàContratto300_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim IndiceTab As Integer

        ' Setting it here keeps every change handler quiet during setup; it is cleared only at the
        ' very end, so captions and tab indices are never reported through ValoriModificati.
        FinestraInCaricamento_internal = True

        GlobalizzaControlli()

        ' The short format holds until PopolaControllo switches the picker to a custom format
        ' built from the registry short date pattern.
        CalendarioPersonalizzatoDataScadenzaContratto.Format = DateTimePickerFormat.Short

        ' Transparent backgrounds let these labels and radio buttons show the colour or image of
        ' the container they sit in.
        LabelDescrizioneContratto.BackColor = Color.Transparent
        RadioButtonContrattoIndeterminato.BackColor = Color.Transparent
        RadioButtonContrattoAScadenza.BackColor = Color.Transparent
        RadioButtonContrattoPerTicket.BackColor = Color.Transparent
        LabelNumeroTicketUsati1.BackColor = Color.Transparent
        LabelFormatoNumerico.BackColor = Color.Transparent
        LabelFormatoData.BackColor = Color.Transparent
        LabelNoteContratto.BackColor = Color.Transparent

        ' Indices are assigned as a running count, 0 for the description up to 25 for the notes.
        ' In Windows Forms a TabIndex orders a control only among siblings in the same container,
        ' so the count matters within each tab page or group box.
        IndiceTab = 0
        TextBoxDescrizioneContratto.TabIndex = IndiceTab
        IndiceTab += 1
        RadioButtonContrattoIndeterminato.TabIndex = IndiceTab
        IndiceTab += 1
        RadioButtonContrattoAScadenza.TabIndex = IndiceTab
        IndiceTab += 1
        RadioButtonContrattoPerTicket.TabIndex = IndiceTab
        IndiceTab += 1
        CalendarioPersonalizzatoDataScadenzaContratto.TabIndex = IndiceTab
        IndiceTab += 1
        TextBoxNumeroTicketMax.TabIndex = IndiceTab
        IndiceTab += 1
        CheckBoxConsentiRiattivazioneChiamate.TabIndex = IndiceTab
        IndiceTab += 1
        CheckBoxInviaMailAperturaChiamataAUtente.TabIndex = IndiceTab
        IndiceTab += 1
        ButtonConfiguraMailAperturaChiamataAUtente.TabIndex = IndiceTab
        IndiceTab += 1
        CheckBoxInviaMailAssegnazioneChiamataAUtente.TabIndex = IndiceTab
        IndiceTab += 1
        ButtonConfiguraMailAssegnazioneChiamataAUtente.TabIndex = IndiceTab
        IndiceTab += 1
        CheckBoxInviaMailAssegnazioneChiamataAOperatore.TabIndex = IndiceTab
        IndiceTab += 1
        ButtonConfiguraMailAssegnazioneChiamataAOperatore.TabIndex = IndiceTab
        IndiceTab += 1
        ' Each suspension/reactivation checkbox is followed by both of its buttons, so Tab moves
        ' from the box to the suspension text and then to the reactivation text.
        CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.TabIndex = IndiceTab
        IndiceTab += 1
        ButtonConfiguraMailSospensioneChiamataAUtente.TabIndex = IndiceTab
        IndiceTab += 1
        ButtonConfiguraMailRiattivazioneChiamataAUtente.TabIndex = IndiceTab
        IndiceTab += 1
        CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.TabIndex = IndiceTab
        IndiceTab += 1
        ButtonConfiguraMailSospensioneChiamataAOperatore.TabIndex = IndiceTab
        IndiceTab += 1
        ButtonConfiguraMailRiattivazioneChiamataAOperatore.TabIndex = IndiceTab
        IndiceTab += 1
        CheckBoxInviaMailChiusuraChiamataAUtente.TabIndex = IndiceTab
        IndiceTab += 1
        ButtonConfiguraMailChiusuraChiamataAUtente.TabIndex = IndiceTab
        IndiceTab += 1
        CheckBoxInviaMailChiusuraChiamataAOperatore.TabIndex = IndiceTab
        IndiceTab += 1
        ButtonConfiguraMailChiusuraChiamataAOperatore.TabIndex = IndiceTab
        IndiceTab += 1
        TextBoxFormatoNumerico.TabIndex = IndiceTab
        IndiceTab += 1
        TextBoxFormatoData.TabIndex = IndiceTab
        IndiceTab += 1
        TextBoxNoteContratto.TabIndex = IndiceTab

        ' From here on, change handlers and button clicks report edits through ValoriModificati,
        ' and loads and writes raise ValoriSalvati.
        FinestraInCaricamento_internal = False
    End Sub

    ''' <summary>
    ''' Public so the host can put the cursor in the description box, index 0 in the tab order,
    ''' after showing the control.
    ''' </summary>
    Public Sub SetFocusIniziale()
        TextBoxDescrizioneContratto.Focus()
    End Sub

    ''' <summary>
    ''' Assigns each caption shown here from My.Resources, which resolves strings for the current UI
    ''' culture. Load calls it before anything else; it touches only Text properties, so it can be
    ''' called again to re-read the captions.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        ' GLOBAL: dichiarare qui gli elementi da globalizzare in italiano
        LabelDescrizioneContratto.Text = My.Resources.Descrizione_contratto
        TabPageGenerale.Text = My.Resources.Generale
        TabPageAvvisi.Text = My.Resources.Avvisi
        TabPageNote.Text = My.Resources.Note

        RadioButtonContrattoIndeterminato.Text = My.Resources.Senza_scadenza
        RadioButtonContrattoAScadenza.Text = My.Resources.Con_scadenza
        RadioButtonContrattoPerTicket.Text = My.Resources.Per_ticket
        LabelNumeroTicketUsati1.Text = My.Resources.Ticket_utilizzati
        CheckBoxConsentiRiattivazioneChiamate.Text = My.Resources.Consenti_la_riattivazione_delle_chiamate
        CheckBoxConsentiChiamateFiglie.Text = My.Resources.Consenti_la_creazione_di_chiamate_figlio

        GroupBoxAperturaChiamata.Text = My.Resources.Apertura_chiamata
        CheckBoxInviaMailAperturaChiamataAUtente.Text = My.Resources.Avvisa_utente
        ButtonConfiguraMailAperturaChiamataAUtente.Text = My.Resources.Testo
        ' Suspension and reactivation share one checkbox per recipient but get separate text
        ' buttons, captioned just below.
        GroupBoxSospensioneRiattivazioneChiamata.Text = My.Resources.Sospensione_riattivazione_del_ticket
        CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.Text = My.Resources.Avvisa_utente
        ButtonConfiguraMailSospensioneChiamataAUtente.Text = My.Resources.Testo_della_sospensione
        ButtonConfiguraMailRiattivazioneChiamataAUtente.Text = My.Resources.Testo_della_riattivazione
        CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.Text = My.Resources.Avvisa_operatore
        ButtonConfiguraMailSospensioneChiamataAOperatore.Text = My.Resources.Testo_della_sospensione
        ButtonConfiguraMailRiattivazioneChiamataAOperatore.Text = My.Resources.Testo_della_riattivazione
        GroupBoxAssegnazioneChiamata.Text = My.Resources.Assegnazione_chiamata
        CheckBoxInviaMailAssegnazioneChiamataAUtente.Text = My.Resources.Avvisa_utente
        ButtonConfiguraMailAssegnazioneChiamataAUtente.Text = My.Resources.Testo
        CheckBoxInviaMailAssegnazioneChiamataAOperatore.Text = My.Resources.Avvisa_operatore
        ButtonConfiguraMailAssegnazioneChiamataAOperatore.Text = My.Resources.Testo
        GroupBoxChiusuraChiamata.Text = My.Resources.Chiusura_chiamata
        CheckBoxInviaMailChiusuraChiamataAUtente.Text = My.Resources.Avvisa_utente
        ButtonConfiguraMailChiusuraChiamataAUtente.Text = My.Resources.Testo
        CheckBoxInviaMailChiusuraChiamataAOperatore.Text = My.Resources.Avvisa_operatore
        ButtonConfiguraMailChiusuraChiamataAOperatore.Text = My.Resources.Testo
        LabelFormatoNumerico.Text = My.Resources.Formato_numerico
        LabelFormatoData.Text = My.Resources.Formato_data

        LabelNoteContratto.Text = My.Resources.Note

    End Sub

    ''' <summary>
    ''' Stores the connection settings and creates the helper objects on the first call only; later
    ''' calls change nothing. Example: CaricaDati with server "A" and then with server "B" leaves
    ''' NomeServer returning "A".
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, _
                                      ByVal NomeDatabase As String, _
                                      ByVal ConnectionTimeOut As Short)
        If Not (SwControlloInizializzato_internal) Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut)
            ChiaviRegistro_internal = New Registry.ChiaviRegistro
            ' Reads the short date pattern once; every later repopulation reuses it.
            FormatoDataBreve_internal = ChiaviRegistro_internal.FormatoDataBreve
        End If
    End Sub

    ''' <summary>
    ''' Entry point for the host, and the call to make before RefreshOggetto or
    ''' SPContrattoCreaOModifica, because only it sets the connection settings and the contract
    ''' keys. It returns RefreshOggetto's result for an existing contract and True for a new one.
    ''' </summary>
    Public Function CaricaDati(ByVal NomeServer As String, _
                                ByVal NomeDatabase As String, _
                                ByVal ConnectionTimeOut As Short, _
                                ByVal SIDOrganizzazione As Guid, _
                                ByVal SIDContratto As Guid) As Boolean
        Dim Ritorno As Boolean

        ' Must run first: RefreshOggetto reads the server, database and timeout fields set here.
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        SIDOrganizzazione_internal = SIDOrganizzazione
        ' The keys are replaced on every call, unlike the connection settings.
        SIDContratto_internal = SIDContratto

        ' A contract key other than GUID_NULLO loads the existing row; GUID_NULLO starts a blank
        ' contract with the default description instead.
        If SIDContratto_internal <> GUID_NULLO Then
            Ritorno = RefreshOggetto()
        Else
            Ritorno = True
            ' The order matters. AbilitaModifica re-enables inputs that an earlier empty lookup
            ' may have disabled, ResettaControllo clears every field, and PopolaControllo then
            ' pushes the cleared values into the controls.
            AbilitaModifica()
            ResettaControllo()
            PopolaControllo()
            ' al caricamento, il controllo viene riempito con un contratto vuoto da creare
            DescrizioneContratto_internal = My.Resources.Nuovo_contratto
            ' Setting the text fires TextChanged, which writes the trimmed text back into
            ' DescrizioneContratto_internal and, after Load, raises ValoriModificati.
            TextBoxDescrizioneContratto.Text = DescrizioneContratto_internal
        End If

        ' Called on both paths, so for an existing contract ValoriSalvati is raised twice after
        ' Load: once inside RefreshOggetto and once here.
        SalvaValori()
        CaricaDati = Ritorno

    End Function

    ''' <summary>
    ''' Reads the contract row for the current organisation and contract keys into the fields and
    ''' shows it. It returns False only when the connection cannot be opened or the query fails,
    ''' after showing the error in a message box. A missing row still returns True but leaves every
    ''' input disabled.
    ''' </summary>
    Public Function RefreshOggetto() As Boolean
        Dim SQLConnection As System.Data.SqlClient.SqlConnection
        Dim SQLCommand As System.Data.SqlClient.SqlCommand
        Dim DataReader As System.Data.SqlClient.SqlDataReader
        Dim MessaggioErrore As String = ""
        ' Starts False, the Boolean default; either failure point below sets it and skips the
        ' remaining steps.
        Dim ErroreRefresh As Boolean
        Dim SQL As String = ""
        Dim ProssimoCampo As Integer
        ' A fresh SP helper builds the connection string from the server and database fixed at
        ' initialisation.
        Dim LogiXSP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        SQLConnection = New System.Data.SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        ' If opening fails, ErroreRefresh is set and the query is skipped, leaving only the
        ' message box and SalvaValori; no Close is attempted because the connection never opened.
        Try
            SQLConnection.Open()
        Catch ex As Exception
            ErroreRefresh = True
            MessaggioErrore = ex.Message
        End Try

        If Not (ErroreRefresh) Then
            ' The column order here is the read order below: indices 0 to 41, ending with
            ' NoteContratto at 41. Adding or moving a column needs the same change in the
            ' ProssimoCampo sequence, or every later getter reads the wrong column.
            SQL = "Select DescrizioneContratto, TipoContratto, DataScadenzaContratto,"
            SQL += " NumeroTicketMax, NumeroTicketUsati, ConsentiRiattivazioneChiamate, ConsentiChiamateFiglie,"
            SQL += " InviaMailAperturaChiamataAUtente, InviaMailAperturaChiamataAUtenteComeHTML,"
            SQL += " TestoFallBackOggettoAperturaChiamataAUtente, TestoFallBackMailAperturaChiamataAUtente,"
            SQL += " InviaMailAssegnazioneChiamataAUtente, InviaMailAssegnazioneChiamataAUtenteComeHTML,"
            SQL += " TestoFallBackOggettoAssegnazioneChiamataAUtente, TestoFallBackMailAssegnazioneChiamataAUtente,"
            SQL += " InviaMailAssegnazioneChiamataAOperatore, InviaMailAssegnazioneChiamataAOperatoreComeHTML,"
            SQL += " TestoFallBackOggettoAssegnazioneChiamataAOperatore, TestoFallBackMailAssegnazioneChiamataAOperatore,"
            SQL += " InviaMailSospensioneChiamataAUtente, InviaMailSospensioneChiamataAUtenteComeHTML,"
            SQL += " TestoFallBackOggettoSospensioneChiamataAUtente, TestoFallBackMailSospensioneChiamataAUtente,"
            SQL += " TestoFallBackOggettoRiattivazioneChiamataAUtente, TestoFallBackMailRiattivazioneChiamataAUtente,"
            SQL += " InviaMailSospensioneChiamataAOperatore, InviaMailSospensioneChiamataAOperatoreComeHTML,"
            SQL += " TestoFallBackOggettoSospensioneChiamataAOperatore, TestoFallBackMailSospensioneChiamataAOperatore,"
            SQL += " TestoFallBackOggettoRiattivazioneChiamataAOperatore, TestoFallBackMailRiattivazioneChiamataAOperatore,"
            SQL += " InviaMailChiusuraChiamataAUtente, InviaMailChiusuraChiamataAUtenteComeHTML,"
            SQL += " TestoFallBackOggettoChiusuraChiamataAUtente, TestoFallBackMailChiusuraChiamataAUtente,"
            SQL += " InviaMailChiusuraChiamataAOperatore, InviaMailChiusuraChiamataAOperatoreComeHTML,"
            SQL += " TestoFallBackOggettoChiusuraChiamataAOperatore, TestoFallBackMailChiusuraChiamataAOperatore,"
            SQL += " StringaFallBackFormatoNumericoPerMail, StringaFallBackFormatoDataPerMail, NoteContratto"
            SQL += " from Contratti"
            ' Both keys are written into the text in the hyphenated Guid format produced by
            ' ToString and compared by SQL Server.
            SQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            SQL += "   and SIDContratto = '" & SIDContratto_internal.ToString & "'"

            SQLCommand = New System.Data.SqlClient.SqlCommand(SQL, SQLConnection)
            ' If the query fails, ErroreRefresh is set; the message box follows, and the
            ' connection is still closed below.
            Try
                DataReader = SQLCommand.ExecuteReader
            Catch ex As Exception
                ErroreRefresh = True
                MessaggioErrore = ex.Message
            End Try

            If Not (ErroreRefresh) Then
                With DataReader
                    ' Only the first row is read; any further rows for the same key pair are
                    ' ignored.
                    If .HasRows Then
                        .Read()
                        ' Re-enables inputs that an earlier empty lookup may have disabled. The
                        ' date picker and ticket box follow the radio button still checked from
                        ' before, and PopolaControllo corrects them for the loaded type.
                        AbilitaModifica()
                        ProssimoCampo = 0
                        ' Text columns are trimmed before storing. GetString, like every typed
                        ' getter here, throws on a NULL value, and nothing in this method catches
                        ' that exception.
                        DescrizioneContratto_internal = Trim(.GetString(0))
                        ProssimoCampo += 1
                        ' GetByte requires a one-byte integer column (tinyint in SQL Server); any
                        ' other column type throws InvalidCastException.
                        TipoContratto_internal = .GetByte(ProssimoCampo)
                        ProssimoCampo += 1
                        DataScadenzaContratto_internal = .GetDateTime(ProssimoCampo)
                        ProssimoCampo += 1
                        ' The typed getters must match the column types exactly: GetInt32 for int
                        ' and GetBoolean for bit columns, otherwise an InvalidCastException is
                        ' thrown.
                        NumeroTicketMax_internal = .GetInt32(ProssimoCampo)
                        ProssimoCampo += 1
                        NumeroTicketUsati_internal = .GetInt32(ProssimoCampo)
                        ProssimoCampo += 1
                        ConsentiRiattivazioneChiamate_internal = .GetBoolean(ProssimoCampo)
                        ProssimoCampo += 1
                        ConsentiChiamateFiglie_internal = .GetBoolean(ProssimoCampo)
                        ProssimoCampo += 1
                        InviaMailAperturaChiamataAUtente_internal = .GetBoolean(ProssimoCampo)
                        ProssimoCampo += 1
                        InviaMailAperturaChiamataAUtenteComeHTML_internal = .GetBoolean(ProssimoCampo)
                        ProssimoCampo += 1
                        TestoFallBackOggettoAperturaChiamataAUtente_internal = Trim(.GetString(ProssimoCampo))
                        ProssimoCampo += 1
                        TestoFallBackMailAperturaChiamataAUtente_internal = Trim(.GetString(ProssimoCampo))
                        ProssimoCampo += 1
                        InviaMailAssegnazioneChiamataAUtente_internal = .GetBoolean(ProssimoCampo)
                        ProssimoCampo += 1
                        InviaMailAssegnazioneChiamataAUtenteComeHTML_internal = .GetBoolean(ProssimoCampo)
                        ProssimoCampo += 1
                        TestoFallBackOggettoAssegnazioneChiamataAUtente_internal = Trim(.GetString(ProssimoCampo))
                        ProssimoCampo += 1
                        TestoFallBackMailAssegnazioneChiamataAUtente_internal = Trim(.GetString(ProssimoCampo))
                        ProssimoCampo += 1
                        InviaMailAssegnazioneChiamataAOperatore_internal = .GetBoolean(ProssimoCampo)
                        ProssimoCampo += 1
                        InviaMailAssegnazioneChiamataAOperatoreComeHTML_internal = .GetBoolean(ProssimoCampo)
                        ProssimoCampo += 1
                        TestoFallBackOggettoAssegnazioneChiamataAOperatore_internal = Trim(.GetString(ProssimoCampo))
                        ProssimoCampo += 1
                        TestoFallBackMailAssegnazioneChiamataAOperatore_internal = Trim(.GetString(ProssimoCampo))
                        ProssimoCampo += 1
                        InviaMailSospensioneChiamataAUtente_internal = .GetBoolean(ProssimoCampo)
                        ProssimoCampo += 1
                        InviaMailSospensioneChiamataAUtenteComeHTML_internal = .GetBoolean(ProssimoCampo)
                        ProssimoCampo += 1
                        TestoFallBackOggettoSospensioneChiamataAUtente_internal = Trim(.GetString(ProssimoCampo))
                        ProssimoCampo += 1
                        TestoFallBackMailSospensioneChiamataAUtente_internal = Trim(.GetString(ProssimoCampo))
                        ProssimoCampo += 1
                        TestoFallBackOggettoRiattivazioneChiamataAUtente_internal = Trim(.GetString(ProssimoCampo))
                        ProssimoCampo += 1
                        TestoFallBackMailRiattivazioneChiamataAUtente_internal = Trim(.GetString(ProssimoCampo))
                        ProssimoCampo += 1
                        InviaMailSospensioneChiamataAOperatore_internal = .GetBoolean(ProssimoCampo)
                        ProssimoCampo += 1
                        InviaMailSospensioneChiamataAOperatoreComeHTML_internal = .GetBoolean(ProssimoCampo)
                        ProssimoCampo += 1
                        TestoFallBackOggettoSospensioneChiamataAOperatore_internal = Trim(.GetString(ProssimoCampo))
                        ProssimoCampo += 1
                        TestoFallBackMailSospensioneChiamataAOperatore_internal = Trim(.GetString(ProssimoCampo))
                        ProssimoCampo += 1
                        TestoFallBackOggettoRiattivazioneChiamataAOperatore_internal = Trim(.GetString(ProssimoCampo))
                        ProssimoCampo += 1
                        TestoFallBackMailRiattivazioneChiamataAOperatore_internal = Trim(.GetString(ProssimoCampo))
                        ProssimoCampo += 1
                        InviaMailChiusuraChiamataAUtente_internal = .GetBoolean(ProssimoCampo)
                        ProssimoCampo += 1
                        InviaMailChiusuraChiamataAUtenteComeHTML_internal = .GetBoolean(ProssimoCampo)
                        ProssimoCampo += 1
                        TestoFallBackOggettoChiusuraChiamataAUtente_internal = Trim(.GetString(ProssimoCampo))
                        ProssimoCampo += 1
                        TestoFallBackMailChiusuraChiamataAUtente_internal = Trim(.GetString(ProssimoCampo))
                        ProssimoCampo += 1
                        InviaMailChiusuraChiamataAOperatore_internal = .GetBoolean(ProssimoCampo)
                        ProssimoCampo += 1
                        InviaMailChiusuraChiamataAOperatoreComeHTML_internal = .GetBoolean(ProssimoCampo)
                        ProssimoCampo += 1
                        TestoFallBackOggettoChiusuraChiamataAOperatore_internal = Trim(.GetString(ProssimoCampo))
                        ProssimoCampo += 1
                        TestoFallBackMailChiusuraChiamataAOperatore_internal = Trim(.GetString(ProssimoCampo))
                        ProssimoCampo += 1
                        StringaFallBackFormatoNumericoPerMail_internal = Trim(.GetString(ProssimoCampo))
                        ProssimoCampo += 1
                        StringaFallBackFormatoDataPerMail_internal = Trim(.GetString(ProssimoCampo))
                        ProssimoCampo += 1
                        NoteContratto_internal = Trim(.GetString(ProssimoCampo))
                        ' Ends at 42, one past the index of the last of the 42 selected columns.
                        ProssimoCampo += 1

                    Else
                        ' No matching row: the fields are cleared and every input and text button
                        ' is disabled, so an unknown contract is shown empty and cannot be edited.
                        ' The method still returns True.
                        ResettaControllo()
                        TextBoxDescrizioneContratto.Enabled = False
                        RadioButtonContrattoIndeterminato.Enabled = False
                        RadioButtonContrattoAScadenza.Enabled = False
                        RadioButtonContrattoPerTicket.Enabled = False
                        CalendarioPersonalizzatoDataScadenzaContratto.Enabled = False
                        TextBoxNumeroTicketMax.Enabled = False
                        CheckBoxConsentiRiattivazioneChiamate.Enabled = False
                        CheckBoxConsentiChiamateFiglie.Enabled = False
                        CheckBoxInviaMailAperturaChiamataAUtente.Enabled = False
                        CheckBoxInviaMailAssegnazioneChiamataAUtente.Enabled = False
                        CheckBoxInviaMailAssegnazioneChiamataAOperatore.Enabled = False
                        CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.Enabled = False
                        CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.Enabled = False
                        CheckBoxInviaMailChiusuraChiamataAUtente.Enabled = False
                        CheckBoxInviaMailChiusuraChiamataAOperatore.Enabled = False
                        TextBoxFormatoNumerico.Enabled = False
                        TextBoxFormatoData.Enabled = False
                        TextBoxNoteContratto.Enabled = False

                        ButtonConfiguraMailAperturaChiamataAUtente.Enabled = False
                        ButtonConfiguraMailAssegnazioneChiamataAUtente.Enabled = False
                        ButtonConfiguraMailAssegnazioneChiamataAOperatore.Enabled = False
                        ButtonConfiguraMailSospensioneChiamataAUtente.Enabled = False
                        ButtonConfiguraMailRiattivazioneChiamataAUtente.Enabled = False
                        ButtonConfiguraMailSospensioneChiamataAOperatore.Enabled = False
                        ButtonConfiguraMailRiattivazioneChiamataAOperatore.Enabled = False
                        ButtonConfiguraMailChiusuraChiamataAUtente.Enabled = False
                        ButtonConfiguraMailChiusuraChiamataAOperatore.Enabled = False

                    End If
                End With
                ' Runs for both the found and not-found cases. After Load it changes control
                ' values and so raises ValoriModificati before the SalvaValori below.
                PopolaControllo()
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ' Closing here covers both a successful read and a failed ExecuteReader.
            SQLConnection.Close()
        Else
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' Called even after a failure, so once Load has finished ValoriSalvati is raised whatever
        ' the outcome.
        SalvaValori()

        ' True when the connection opened and the query ran, whether or not a row came back.
        RefreshOggetto = Not (ErroreRefresh)

    End Function

    ''' <summary>
    ''' Puts every contract field back to its default and disables all mail text buttons. It leaves
    ''' the other controls and the connection settings untouched, so PopolaControllo must follow for
    ''' the cleared values to appear.
    ''' </summary>
    Public Sub ResettaControllo()

        DescrizioneContratto_internal = ""
        TipoContratto_internal = 0
        DataScadenzaContratto_internal = DATA_DUMMY
        NumeroTicketMax_internal = 0
        NumeroTicketUsati_internal = 0
        ConsentiRiattivazioneChiamate_internal = False
        ConsentiChiamateFiglie_internal = False

        InviaMailAperturaChiamataAUtente_internal = False
        InviaMailAperturaChiamataAUtenteComeHTML_internal = False
        TestoFallBackOggettoAperturaChiamataAUtente_internal = ""
        TestoFallBackMailAperturaChiamataAUtente_internal = ""
        InviaMailAssegnazioneChiamataAUtente_internal = False
        InviaMailAssegnazioneChiamataAUtenteComeHTML_internal = False
        TestoFallBackOggettoAssegnazioneChiamataAUtente_internal = ""
        TestoFallBackMailAssegnazioneChiamataAUtente_internal = ""
        InviaMailAssegnazioneChiamataAOperatore_internal = False
        InviaMailAssegnazioneChiamataAOperatoreComeHTML_internal = False
        TestoFallBackOggettoAssegnazioneChiamataAOperatore_internal = ""
        TestoFallBackMailAssegnazioneChiamataAOperatore_internal = ""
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
        InviaMailChiusuraChiamataAUtente_internal = False
        InviaMailChiusuraChiamataAUtenteComeHTML_internal = False
        TestoFallBackOggettoChiusuraChiamataAUtente_internal = ""
        TestoFallBackMailChiusuraChiamataAUtente_internal = ""
        InviaMailChiusuraChiamataAOperatore_internal = False
        InviaMailChiusuraChiamataAOperatoreComeHTML_internal = False
        TestoFallBackOggettoChiusuraChiamataAOperatore_internal = ""
        TestoFallBackMailChiusuraChiamataAOperatore_internal = ""
    
        StringaFallBackFormatoNumericoPerMail_internal = ""
        StringaFallBackFormatoDataPerMail_internal = ""

        NoteContratto_internal = ""

        ' The buttons are disabled here because PopolaControllo itself only ever disables them;
        ' they are re-enabled by the checkbox handlers when a box becomes checked.
        ButtonConfiguraMailAperturaChiamataAUtente.Enabled = False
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
    ''' Copies every field into its control. Each assignment fires that control's change handler,
    ''' which writes the control's value back into the field (trimmed for text) and, once Load has
    ''' finished, raises ValoriModificati.
    ''' </summary>
    Public Sub PopolaControllo()
 
        TextBoxDescrizioneContratto.Text = DescrizioneContratto_internal

        ' Checking a radio button fires its own handler and that of the button being unchecked.
        ' The explicit Enabled settings repeat what the handler does, so the state is right even
        ' when the button was already checked and no event fires.
        Select Case TipoContratto_internal
            Case TipoContrattoAssistenza.SENZA_SCADENZA
                RadioButtonContrattoIndeterminato.Checked = True
                CalendarioPersonalizzatoDataScadenzaContratto.Enabled = False
                TextBoxNumeroTicketMax.Enabled = False
            Case TipoContrattoAssistenza.A_SCADENZA
                RadioButtonContrattoAScadenza.Checked = True
                CalendarioPersonalizzatoDataScadenzaContratto.Enabled = True
                TextBoxNumeroTicketMax.Enabled = False
            Case TipoContrattoAssistenza.A_CONSUMO
                RadioButtonContrattoPerTicket.Checked = True
                CalendarioPersonalizzatoDataScadenzaContratto.Enabled = False
                TextBoxNumeroTicketMax.Enabled = True
        End Select
        ' The picker gets a custom format built from the registry short date pattern and the
        ' stored expiry, including DATA_DUMMY for contracts without one.
        CalendarioPersonalizzatoDataScadenzaContratto.SetValue(DateTimePickerFormat.Custom, FormatoDataBreve_internal, "", DataScadenzaContratto_internal)

        ' The Integer values are turned into text implicitly. Setting the max box fires its
        ' TextChanged, which parses it back to the same number.
        TextBoxNumeroTicketMax.Text = NumeroTicketMax_internal
        LabelNumeroTicketUsati2.Text = NumeroTicketUsati_internal

        ' Buttons are only disabled here. A button whose flag is True is enabled by its checkbox
        ' handler when the checkbox below changes from unchecked to checked.
        If InviaMailAperturaChiamataAUtente_internal = False Then
            ButtonConfiguraMailAperturaChiamataAUtente.Enabled = False
        End If
        If InviaMailAssegnazioneChiamataAUtente_internal = False Then
            ButtonConfiguraMailAssegnazioneChiamataAUtente.Enabled = False
        End If
        If InviaMailAssegnazioneChiamataAOperatore_internal = False Then
            ButtonConfiguraMailAssegnazioneChiamataAOperatore.Enabled = False
        End If
        If InviaMailSospensioneChiamataAUtente_internal = False Then
            ButtonConfiguraMailSospensioneChiamataAUtente.Enabled = False
            ButtonConfiguraMailRiattivazioneChiamataAUtente.Enabled = False
        End If
        If InviaMailSospensioneChiamataAOperatore_internal = False Then
            ButtonConfiguraMailSospensioneChiamataAOperatore.Enabled = False
            ButtonConfiguraMailRiattivazioneChiamataAOperatore.Enabled = False
        End If
        If InviaMailChiusuraChiamataAUtente_internal = False Then
            ButtonConfiguraMailChiusuraChiamataAUtente.Enabled = False
        End If
        If InviaMailChiusuraChiamataAOperatore_internal = False Then
            ButtonConfiguraMailChiusuraChiamataAOperatore.Enabled = False
        End If

        ' Reactivation is set before child calls. If this box changes to unchecked, its handler
        ' disables and unchecks the child-calls box, and when that box was checked its own handler
        ' also writes False into ConsentiChiamateFiglie_internal.
        CheckBoxConsentiRiattivazioneChiamate.Checked = ConsentiRiattivazioneChiamate_internal
        CheckBoxConsentiChiamateFiglie.Checked = ConsentiChiamateFiglie_internal
 
        ' Changing a send flag here fires its handler, which stores the same value and sets the
        ' matching text button's Enabled state.
        CheckBoxInviaMailAperturaChiamataAUtente.Checked = InviaMailAperturaChiamataAUtente_internal
        CheckBoxInviaMailAssegnazioneChiamataAUtente.Checked = InviaMailAssegnazioneChiamataAUtente_internal
        CheckBoxInviaMailAssegnazioneChiamataAOperatore.Checked = InviaMailAssegnazioneChiamataAOperatore_internal
        CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.Checked = InviaMailSospensioneChiamataAUtente_internal
        CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.Checked = InviaMailSospensioneChiamataAOperatore_internal
        CheckBoxInviaMailChiusuraChiamataAUtente.Checked = InviaMailChiusuraChiamataAUtente_internal
        CheckBoxInviaMailChiusuraChiamataAOperatore.Checked = InviaMailChiusuraChiamataAOperatore_internal

        ' The format boxes and the notes come last; their handlers store the trimmed text back
        ' into the same fields.
        TextBoxFormatoNumerico.Text = StringaFallBackFormatoNumericoPerMail_internal
        TextBoxFormatoData.Text = StringaFallBackFormatoDataPerMail_internal

        TextBoxNoteContratto.Text = NoteContratto_internal

    End Sub

    Private Sub TextBoxDescrizioneContratto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDescrizioneContratto.TextChanged
        ' Each edit stores trimmed text, so surrounding spaces never reach the field: "  Base  "
        ' is kept as "Base" while the box still shows the spaces.
        DescrizioneContratto_internal = Trim(TextBoxDescrizioneContratto.Text)
        If Not (FinestraInCaricamento_internal) Then ModificaValori()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both for the newly checked and for the newly unchecked button, so each
    ''' handler acts only when its own button is checked. ModificaValori is still called from both,
    ''' so one click raises ValoriModificati twice.
    ''' </summary>
    Private Sub RadioButtonContrattoIndeterminato_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonContrattoIndeterminato.CheckedChanged
        If RadioButtonContrattoIndeterminato.Checked Then
            TipoContratto_internal = TipoContrattoAssistenza.SENZA_SCADENZA
            CalendarioPersonalizzatoDataScadenzaContratto.Enabled = False
            TextBoxNumeroTicketMax.Enabled = False
        End If
        If Not (FinestraInCaricamento_internal) Then ModificaValori()
    End Sub

    ''' <summary>
    ''' Contracts with expiry use only the date picker; the ticket limit box is disabled but its
    ''' field keeps its value.
    ''' </summary>
    Private Sub RadioButtonContrattoAScadenza_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonContrattoAScadenza.CheckedChanged
        If RadioButtonContrattoAScadenza.Checked Then
            TipoContratto_internal = TipoContrattoAssistenza.A_SCADENZA
            CalendarioPersonalizzatoDataScadenzaContratto.Enabled = True
            TextBoxNumeroTicketMax.Enabled = False
        End If
        If Not (FinestraInCaricamento_internal) Then ModificaValori()
    End Sub

    ''' <summary>
    ''' Per-ticket contracts enable only the ticket limit. The date stays in its field until
    ''' ValidazioneCampi replaces it with DATA_DUMMY before saving.
    ''' </summary>
    Private Sub RadioButtonContrattoPerTicket_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonContrattoPerTicket.CheckedChanged
        If RadioButtonContrattoPerTicket.Checked Then
            TipoContratto_internal = TipoContrattoAssistenza.A_CONSUMO
            CalendarioPersonalizzatoDataScadenzaContratto.Enabled = False
            TextBoxNumeroTicketMax.Enabled = True
        End If
        If Not (FinestraInCaricamento_internal) Then ModificaValori()
    End Sub

    Private Sub CalendarioPersonalizzatoDataScadenzaContratto_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataScadenzaContratto.ValueChanged
        ' Reads the custom picker's Valore property as the stored expiry date.
        DataScadenzaContratto_internal = CalendarioPersonalizzatoDataScadenzaContratto.Valore
        If Not (FinestraInCaricamento_internal) Then ModificaValori()
    End Sub

    Private Sub TextBoxNumeroTicketMax_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNumeroTicketMax.TextChanged
        ' Val reads the leading number and returns a Double, which is clamped to the Integer range
        ' before CInt so the conversion cannot overflow. Examples: "12abc" gives 12, "" gives 0,
        ' "9999999999" gives 2147483647, and "2.5" gives 2 because CInt rounds halves to even.
        NumeroTicketMax_internal = CInt(Math.Max(Integer.MinValue, Math.Min(Integer.MaxValue, Val(TextBoxNumeroTicketMax.Text))))
        If Not (FinestraInCaricamento_internal) Then ModificaValori()
    End Sub

    ''' <summary>
    ''' Keeps the rule that child calls need reactivation: unchecking clears and disables the
    ''' child-calls box, and that box's own handler then updates its field.
    ''' </summary>
    Private Sub CheckBoxConsentiRiattivazioneChiamate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxConsentiRiattivazioneChiamate.CheckedChanged
        If CheckBoxConsentiRiattivazioneChiamate.Checked Then
            CheckBoxConsentiChiamateFiglie.Enabled = True
        Else
            CheckBoxConsentiChiamateFiglie.Enabled = False
            CheckBoxConsentiChiamateFiglie.Checked = False
        End If
        ConsentiRiattivazioneChiamate_internal = CheckBoxConsentiRiattivazioneChiamate.Checked
        If Not (FinestraInCaricamento_internal) Then ModificaValori()
    End Sub

    Private Sub CheckBoxConsentiChiamateFiglie_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxConsentiChiamateFiglie.CheckedChanged
        ' Runs both for user clicks and for the programmatic uncheck in the reactivation handler.
        ConsentiChiamateFiglie_internal = CheckBoxConsentiChiamateFiglie.Checked
        If Not (FinestraInCaricamento_internal) Then ModificaValori()
    End Sub


    ''' <summary>
    ''' Enables the text button only while the box is checked and stores the flag; the other
    ''' send-flag handlers below follow the same pattern.
    ''' </summary>
    Private Sub CheckBoxInviaMailAperturaChiamataAUtente_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxInviaMailAperturaChiamataAUtente.CheckedChanged
        If CheckBoxInviaMailAperturaChiamataAUtente.Checked Then
            ButtonConfiguraMailAperturaChiamataAUtente.Enabled = True
        Else
            ButtonConfiguraMailAperturaChiamataAUtente.Enabled = False
        End If
        InviaMailAperturaChiamataAUtente_internal = CheckBoxInviaMailAperturaChiamataAUtente.Checked
        If Not (FinestraInCaricamento_internal) Then ModificaValori()
    End Sub

    ''' <summary>
    ''' Builds the dialog data for the call-opening notice to the user: a title from resources with
    ''' a lowercase recipient suffix, the recipient caption, editable name and address, and empty
    ''' address and launcher text. The fallback subject, body and HTML flag fields for this notice
    ''' are passed to ShowDialogConDati.
    ''' </summary>
    Private Sub ButtonConfiguraMailAperturaChiamataAUtente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailAperturaChiamataAUtente.Click
        Dim F As FormProprietàContrattoAvvisiAutomatici300
        Dim TitoloFinestra As String
        Dim NomeDestinatario As String
        Dim SwNomeDestinatarioEditabile As Boolean
        Dim IndirizzoDestinatario As String
        Dim SwIndirizzoDestinatarioEditabile As Boolean
        Dim TestoLanciatore As String
        Dim SwInviaMailIncollandoTestoLanciatoreANuovaRiga As Boolean
        Dim SwApriMailComeHTML As Boolean

        F = New FormProprietàContrattoAvvisiAutomatici300

        TitoloFinestra = My.Resources.Avviso_di_apertura_chiamata & _
                            " (" & My.Resources.Invio_all_utente.ToLower & ")"
        NomeDestinatario = My.Resources.Utente_selezionato
        SwNomeDestinatarioEditabile = True
        IndirizzoDestinatario = ""
        SwIndirizzoDestinatarioEditabile = True
        TestoLanciatore = ""
        SwInviaMailIncollandoTestoLanciatoreANuovaRiga = True
        SwApriMailComeHTML = InviaMailAperturaChiamataAUtenteComeHTML_internal

        F.ShowDialogConDati(TitoloFinestra, NomeDestinatario, SwNomeDestinatarioEditabile, _
                            IndirizzoDestinatario, SwIndirizzoDestinatarioEditabile, _
                            TestoLanciatore, SwInviaMailIncollandoTestoLanciatoreANuovaRiga, _
                            TestoFallBackOggettoAperturaChiamataAUtente_internal, False, TestoFallBackMailAperturaChiamataAUtente_internal, _
                            InviaMailAperturaChiamataAUtenteComeHTML_internal)

        ' Runs without looking at the dialog's result, so closing the dialog is reported as an
        ' edit once Load has finished.
        ModificaValori()

    End Sub

    ''' <summary>
    ''' One checkbox controls both the suspension and the reactivation notice to the user, so it
    ''' enables or disables both text buttons together; its value is stored only in the suspension
    ''' flag field.
    ''' </summary>
    Private Sub CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.CheckedChanged
        If CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.Checked Then
            ButtonConfiguraMailSospensioneChiamataAUtente.Enabled = True
            ButtonConfiguraMailRiattivazioneChiamataAUtente.Enabled = True
        Else
            ButtonConfiguraMailSospensioneChiamataAUtente.Enabled = False
            ButtonConfiguraMailRiattivazioneChiamataAUtente.Enabled = False
        End If
        InviaMailSospensioneChiamataAUtente_internal = CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.Checked
        If Not (FinestraInCaricamento_internal) Then ModificaValori()
    End Sub

    ''' <summary>
    ''' Dialog for the user suspension notice, built like the opening notice but with the suspension
    ''' title and the user suspension texts.
    ''' </summary>
    Private Sub ButtonConfiguraMailSospensioneChiamataAUtente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailSospensioneChiamataAUtente.Click
        Dim F As FormProprietàContrattoAvvisiAutomatici300
        Dim TitoloFinestra As String
        Dim NomeDestinatario As String
        Dim SwNomeDestinatarioEditabile As Boolean
        Dim IndirizzoDestinatario As String
        Dim SwIndirizzoDestinatarioEditabile As Boolean
        Dim TestoLanciatore As String
        Dim SwInviaMailIncollandoTestoLanciatoreANuovaRiga As Boolean
        Dim SwApriMailComeHTML As Boolean

        F = New FormProprietàContrattoAvvisiAutomatici300

        TitoloFinestra = My.Resources.Avviso_di_sospensione_chiamata & _
                            " (" & My.Resources.Invio_all_utente.ToLower & ")"
        NomeDestinatario = My.Resources.Utente_selezionato
        SwNomeDestinatarioEditabile = True
        IndirizzoDestinatario = ""
        SwIndirizzoDestinatarioEditabile = True
        TestoLanciatore = ""
        SwInviaMailIncollandoTestoLanciatoreANuovaRiga = True
        SwApriMailComeHTML = InviaMailSospensioneChiamataAUtenteComeHTML_internal

        F.ShowDialogConDati(TitoloFinestra, NomeDestinatario, SwNomeDestinatarioEditabile, _
                            IndirizzoDestinatario, SwIndirizzoDestinatarioEditabile, _
                            TestoLanciatore, SwInviaMailIncollandoTestoLanciatoreANuovaRiga, _
                            TestoFallBackOggettoSospensioneChiamataAUtente_internal, False, TestoFallBackMailSospensioneChiamataAUtente_internal, _
                            InviaMailSospensioneChiamataAUtenteComeHTML_internal)

        ModificaValori()

    End Sub

    ''' <summary>
    ''' The reactivation notice has no HTML flag field of its own, so the user suspension flag is
    ''' passed for it; one flag serves both notices.
    ''' </summary>
    Private Sub ButtonConfiguraMailRiattivazioneChiamataAUtente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailRiattivazioneChiamataAUtente.Click
        Dim F As FormProprietàContrattoAvvisiAutomatici300
        Dim TitoloFinestra As String
        Dim NomeDestinatario As String
        Dim SwNomeDestinatarioEditabile As Boolean
        Dim IndirizzoDestinatario As String
        Dim SwIndirizzoDestinatarioEditabile As Boolean
        Dim TestoLanciatore As String
        Dim SwInviaMailIncollandoTestoLanciatoreANuovaRiga As Boolean
        Dim SwApriMailComeHTML As Boolean

        F = New FormProprietàContrattoAvvisiAutomatici300

        TitoloFinestra = My.Resources.Avviso_di_riattivazione_chiamata & _
                            " (" & My.Resources.Invio_all_utente.ToLower & ")"
        NomeDestinatario = My.Resources.Utente_selezionato
        SwNomeDestinatarioEditabile = True
        IndirizzoDestinatario = ""
        SwIndirizzoDestinatarioEditabile = True
        TestoLanciatore = ""
        SwInviaMailIncollandoTestoLanciatoreANuovaRiga = True
        SwApriMailComeHTML = InviaMailSospensioneChiamataAUtenteComeHTML_internal

        F.ShowDialogConDati(TitoloFinestra, NomeDestinatario, SwNomeDestinatarioEditabile, _
                            IndirizzoDestinatario, SwIndirizzoDestinatarioEditabile, _
                            TestoLanciatore, SwInviaMailIncollandoTestoLanciatoreANuovaRiga, _
                            TestoFallBackOggettoRiattivazioneChiamataAUtente_internal, False, TestoFallBackMailRiattivazioneChiamataAUtente_internal, _
                            InviaMailSospensioneChiamataAUtenteComeHTML_internal)

        ModificaValori()

    End Sub

    ''' <summary>
    ''' Operator counterpart of the combined suspension/reactivation checkbox; it enables both
    ''' operator text buttons together.
    ''' </summary>
    Private Sub CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.CheckedChanged
        If CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.Checked Then
            ButtonConfiguraMailSospensioneChiamataAOperatore.Enabled = True
            ButtonConfiguraMailRiattivazioneChiamataAOperatore.Enabled = True
        Else
            ButtonConfiguraMailSospensioneChiamataAOperatore.Enabled = False
            ButtonConfiguraMailRiattivazioneChiamataAOperatore.Enabled = False
        End If
        InviaMailSospensioneChiamataAOperatore_internal = CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.Checked
        If Not (FinestraInCaricamento_internal) Then ModificaValori()
    End Sub

    ''' <summary>
    ''' Operator dialogs differ from the user ones only in the title suffix, the recipient caption
    ''' and the fields passed.
    ''' </summary>
    Private Sub ButtonConfiguraMailSospensioneChiamataAOperatore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailSospensioneChiamataAOperatore.Click
        Dim F As FormProprietàContrattoAvvisiAutomatici300
        Dim TitoloFinestra As String
        Dim NomeDestinatario As String
        Dim SwNomeDestinatarioEditabile As Boolean
        Dim IndirizzoDestinatario As String
        Dim SwIndirizzoDestinatarioEditabile As Boolean
        Dim TestoLanciatore As String
        Dim SwInviaMailIncollandoTestoLanciatoreANuovaRiga As Boolean
        Dim SwApriMailComeHTML As Boolean

        F = New FormProprietàContrattoAvvisiAutomatici300

        TitoloFinestra = My.Resources.Avviso_di_sospensione_chiamata & _
                            " (" & My.Resources.Invio_all_operatore.ToLower & ")"
        NomeDestinatario = My.Resources.Operatore_assegnato
        SwNomeDestinatarioEditabile = True
        IndirizzoDestinatario = ""
        SwIndirizzoDestinatarioEditabile = True
        TestoLanciatore = ""
        SwInviaMailIncollandoTestoLanciatoreANuovaRiga = True
        SwApriMailComeHTML = InviaMailSospensioneChiamataAOperatoreComeHTML_internal

        F.ShowDialogConDati(TitoloFinestra, NomeDestinatario, SwNomeDestinatarioEditabile, _
                            IndirizzoDestinatario, SwIndirizzoDestinatarioEditabile, _
                            TestoLanciatore, SwInviaMailIncollandoTestoLanciatoreANuovaRiga, _
                            TestoFallBackOggettoSospensioneChiamataAOperatore_internal, False, TestoFallBackMailSospensioneChiamataAOperatore_internal, _
                            InviaMailSospensioneChiamataAOperatoreComeHTML_internal)

        ModificaValori()

    End Sub

    ''' <summary>
    ''' Like the user reactivation dialog, it passes the operator suspension HTML flag, because no
    ''' separate reactivation flag exists.
    ''' </summary>
    Private Sub ButtonConfiguraMailRiattivazioneChiamataAOperatore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailRiattivazioneChiamataAOperatore.Click
        Dim F As FormProprietàContrattoAvvisiAutomatici300
        Dim TitoloFinestra As String
        Dim NomeDestinatario As String
        Dim SwNomeDestinatarioEditabile As Boolean
        Dim IndirizzoDestinatario As String
        Dim SwIndirizzoDestinatarioEditabile As Boolean
        Dim TestoLanciatore As String
        Dim SwInviaMailIncollandoTestoLanciatoreANuovaRiga As Boolean
        Dim SwApriMailComeHTML As Boolean

        F = New FormProprietàContrattoAvvisiAutomatici300

        TitoloFinestra = My.Resources.Avviso_di_riattivazione_chiamata & _
                            " (" & My.Resources.Invio_all_operatore.ToLower & ")"
        NomeDestinatario = My.Resources.Operatore_assegnato
        SwNomeDestinatarioEditabile = True
        IndirizzoDestinatario = ""
        SwIndirizzoDestinatarioEditabile = True
        TestoLanciatore = ""
        SwInviaMailIncollandoTestoLanciatoreANuovaRiga = True
        SwApriMailComeHTML = InviaMailSospensioneChiamataAOperatoreComeHTML_internal

        F.ShowDialogConDati(TitoloFinestra, NomeDestinatario, SwNomeDestinatarioEditabile, _
                            IndirizzoDestinatario, SwIndirizzoDestinatarioEditabile, _
                            TestoLanciatore, SwInviaMailIncollandoTestoLanciatoreANuovaRiga, _
                            TestoFallBackOggettoRiattivazioneChiamataAOperatore_internal, False, TestoFallBackMailRiattivazioneChiamataAOperatore_internal, _
                            InviaMailSospensioneChiamataAOperatoreComeHTML_internal)

        ModificaValori()

    End Sub


    ''' <summary>
    ''' The user assignment notice follows the same checkbox-and-button pattern as the opening
    ''' notice.
    ''' </summary>
    Private Sub CheckBoxInviaMailAssegnazioneChiamataAUtente_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxInviaMailAssegnazioneChiamataAUtente.CheckedChanged
        If CheckBoxInviaMailAssegnazioneChiamataAUtente.Checked Then
            ButtonConfiguraMailAssegnazioneChiamataAUtente.Enabled = True
        Else
            ButtonConfiguraMailAssegnazioneChiamataAUtente.Enabled = False
        End If
        InviaMailAssegnazioneChiamataAUtente_internal = CheckBoxInviaMailAssegnazioneChiamataAUtente.Checked
        If Not (FinestraInCaricamento_internal) Then ModificaValori()
    End Sub

    ''' <summary>
    ''' Dialog for the user assignment notice, with its own subject, body and HTML flag fields.
    ''' </summary>
    Private Sub ButtonConfiguraMailAssegnazioneChiamataAUtente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailAssegnazioneChiamataAUtente.Click
        Dim F As FormProprietàContrattoAvvisiAutomatici300
        Dim TitoloFinestra As String
        Dim NomeDestinatario As String
        Dim SwNomeDestinatarioEditabile As Boolean
        Dim IndirizzoDestinatario As String
        Dim SwIndirizzoDestinatarioEditabile As Boolean
        Dim TestoLanciatore As String
        Dim SwInviaMailIncollandoTestoLanciatoreANuovaRiga As Boolean
        Dim SwApriMailComeHTML As Boolean

        F = New FormProprietàContrattoAvvisiAutomatici300

        TitoloFinestra = My.Resources.Avviso_di_assegnazione_chiamata & _
                            " (" & My.Resources.Invio_all_utente.ToLower & ")"
        NomeDestinatario = My.Resources.Utente_selezionato
        SwNomeDestinatarioEditabile = True
        IndirizzoDestinatario = ""
        SwIndirizzoDestinatarioEditabile = True
        TestoLanciatore = ""
        SwInviaMailIncollandoTestoLanciatoreANuovaRiga = True
        SwApriMailComeHTML = InviaMailAssegnazioneChiamataAUtenteComeHTML_internal

        F.ShowDialogConDati(TitoloFinestra, NomeDestinatario, SwNomeDestinatarioEditabile, _
                            IndirizzoDestinatario, SwIndirizzoDestinatarioEditabile, _
                            TestoLanciatore, SwInviaMailIncollandoTestoLanciatoreANuovaRiga, _
                            TestoFallBackOggettoAssegnazioneChiamataAUtente_internal, False, TestoFallBackMailAssegnazioneChiamataAUtente_internal, _
                            InviaMailAssegnazioneChiamataAUtenteComeHTML_internal)

        ModificaValori()

    End Sub

    ''' <summary>
    ''' Operator assignment flag; it enables only the operator assignment text button.
    ''' </summary>
    Private Sub CheckBoxInviaMailAssegnazioneChiamataAOperatore_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxInviaMailAssegnazioneChiamataAOperatore.CheckedChanged
        If CheckBoxInviaMailAssegnazioneChiamataAOperatore.Checked Then
            ButtonConfiguraMailAssegnazioneChiamataAOperatore.Enabled = True
        Else
            ButtonConfiguraMailAssegnazioneChiamataAOperatore.Enabled = False
        End If
        InviaMailAssegnazioneChiamataAOperatore_internal = CheckBoxInviaMailAssegnazioneChiamataAOperatore.Checked
        If Not (FinestraInCaricamento_internal) Then ModificaValori()
    End Sub

    ''' <summary>
    ''' Dialog for the operator assignment notice, captioned with the assigned-operator recipient.
    ''' </summary>
    Private Sub ButtonConfiguraMailAssegnazioneChiamataAOperatore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailAssegnazioneChiamataAOperatore.Click
        Dim F As FormProprietàContrattoAvvisiAutomatici300
        Dim TitoloFinestra As String
        Dim NomeDestinatario As String
        Dim SwNomeDestinatarioEditabile As Boolean
        Dim IndirizzoDestinatario As String
        Dim SwIndirizzoDestinatarioEditabile As Boolean
        Dim TestoLanciatore As String
        Dim SwInviaMailIncollandoTestoLanciatoreANuovaRiga As Boolean
        Dim SwApriMailComeHTML As Boolean

        F = New FormProprietàContrattoAvvisiAutomatici300

        TitoloFinestra = My.Resources.Avviso_di_assegnazione_chiamata & _
                            " (" & My.Resources.Invio_all_operatore.ToLower & ")"
        NomeDestinatario = My.Resources.Operatore_assegnato
        SwNomeDestinatarioEditabile = True
        IndirizzoDestinatario = ""
        SwIndirizzoDestinatarioEditabile = True
        TestoLanciatore = ""
        SwInviaMailIncollandoTestoLanciatoreANuovaRiga = True
        SwApriMailComeHTML = InviaMailAssegnazioneChiamataAOperatoreComeHTML_internal

        F.ShowDialogConDati(TitoloFinestra, NomeDestinatario, SwNomeDestinatarioEditabile, _
                            IndirizzoDestinatario, SwIndirizzoDestinatarioEditabile, _
                            TestoLanciatore, SwInviaMailIncollandoTestoLanciatoreANuovaRiga, _
                            TestoFallBackOggettoAssegnazioneChiamataAOperatore_internal, False, TestoFallBackMailAssegnazioneChiamataAOperatore_internal, _
                            InviaMailAssegnazioneChiamataAOperatoreComeHTML_internal)

        ModificaValori()

    End Sub

    ''' <summary>
    ''' User closing flag; it enables only the user closing text button.
    ''' </summary>
    Private Sub CheckBoxInviaMailChiusuraChiamataAUtente_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxInviaMailChiusuraChiamataAUtente.CheckedChanged
        If CheckBoxInviaMailChiusuraChiamataAUtente.Checked Then
            ButtonConfiguraMailChiusuraChiamataAUtente.Enabled = True
        Else
            ButtonConfiguraMailChiusuraChiamataAUtente.Enabled = False
        End If
        InviaMailChiusuraChiamataAUtente_internal = CheckBoxInviaMailChiusuraChiamataAUtente.Checked
        If Not (FinestraInCaricamento_internal) Then ModificaValori()
    End Sub

    ''' <summary>
    ''' Dialog for the user closing notice, with its own subject, body and HTML flag fields.
    ''' </summary>
    Private Sub ButtonConfiguraMailChiusuraChiamataAUtente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailChiusuraChiamataAUtente.Click
        Dim F As FormProprietàContrattoAvvisiAutomatici300
        Dim TitoloFinestra As String
        Dim NomeDestinatario As String
        Dim SwNomeDestinatarioEditabile As Boolean
        Dim IndirizzoDestinatario As String
        Dim SwIndirizzoDestinatarioEditabile As Boolean
        Dim TestoLanciatore As String
        Dim SwInviaMailIncollandoTestoLanciatoreANuovaRiga As Boolean
        Dim SwApriMailComeHTML As Boolean

        F = New FormProprietàContrattoAvvisiAutomatici300

        TitoloFinestra = My.Resources.Avviso_di_chiusura_chiamata & _
                            " (" & My.Resources.Invio_all_utente.ToLower & ")"
        NomeDestinatario = My.Resources.Utente_selezionato
        SwNomeDestinatarioEditabile = True
        IndirizzoDestinatario = ""
        SwIndirizzoDestinatarioEditabile = True
        TestoLanciatore = ""
        SwInviaMailIncollandoTestoLanciatoreANuovaRiga = True
        SwApriMailComeHTML = InviaMailChiusuraChiamataAUtenteComeHTML_internal

        F.ShowDialogConDati(TitoloFinestra, NomeDestinatario, SwNomeDestinatarioEditabile, _
                            IndirizzoDestinatario, SwIndirizzoDestinatarioEditabile, _
                            TestoLanciatore, SwInviaMailIncollandoTestoLanciatoreANuovaRiga, _
                            TestoFallBackOggettoChiusuraChiamataAUtente_internal, False, TestoFallBackMailChiusuraChiamataAUtente_internal, _
                            InviaMailChiusuraChiamataAUtenteComeHTML_internal)

        ModificaValori()

    End Sub

    ''' <summary>
    ''' Operator closing flag; it enables only the operator closing text button.
    ''' </summary>
    Private Sub CheckBoxInviaMailChiusuraChiamataAOperatore_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxInviaMailChiusuraChiamataAOperatore.CheckedChanged
        If CheckBoxInviaMailChiusuraChiamataAOperatore.Checked Then
            ButtonConfiguraMailChiusuraChiamataAOperatore.Enabled = True
        Else
            ButtonConfiguraMailChiusuraChiamataAOperatore.Enabled = False
        End If
        InviaMailChiusuraChiamataAOperatore_internal = CheckBoxInviaMailChiusuraChiamataAOperatore.Checked
        If Not (FinestraInCaricamento_internal) Then ModificaValori()
    End Sub

    ''' <summary>
    ''' Dialog for the operator closing notice; like every dialog handler, it raises
    ''' ValoriModificati after the dialog closes.
    ''' </summary>
    Private Sub ButtonConfiguraMailChiusuraChiamataAOperatore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraMailChiusuraChiamataAOperatore.Click
        Dim F As FormProprietàContrattoAvvisiAutomatici300
        Dim TitoloFinestra As String
        Dim NomeDestinatario As String
        Dim SwNomeDestinatarioEditabile As Boolean
        Dim IndirizzoDestinatario As String
        Dim SwIndirizzoDestinatarioEditabile As Boolean
        Dim TestoLanciatore As String
        Dim SwInviaMailIncollandoTestoLanciatoreANuovaRiga As Boolean
        Dim SwApriMailComeHTML As Boolean

        F = New FormProprietàContrattoAvvisiAutomatici300

        TitoloFinestra = My.Resources.Avviso_di_chiusura_chiamata & _
                            " (" & My.Resources.Invio_all_operatore.ToLower & ")"
        NomeDestinatario = My.Resources.Operatore_assegnato
        SwNomeDestinatarioEditabile = True
        IndirizzoDestinatario = ""
        SwIndirizzoDestinatarioEditabile = True
        TestoLanciatore = ""
        SwInviaMailIncollandoTestoLanciatoreANuovaRiga = True
        SwApriMailComeHTML = InviaMailChiusuraChiamataAOperatoreComeHTML_internal

        F.ShowDialogConDati(TitoloFinestra, NomeDestinatario, SwNomeDestinatarioEditabile, _
                            IndirizzoDestinatario, SwIndirizzoDestinatarioEditabile, _
                            TestoLanciatore, SwInviaMailIncollandoTestoLanciatoreANuovaRiga, _
                            TestoFallBackOggettoChiusuraChiamataAOperatore_internal, False, TestoFallBackMailChiusuraChiamataAOperatore_internal, _
                            InviaMailChiusuraChiamataAOperatoreComeHTML_internal)

        ModificaValori()

    End Sub

    ''' <summary>
    ''' Stored trimmed; an empty box stores an empty string, which is also the reset value.
    ''' </summary>
    Private Sub TextBoxFormatoNumerico_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFormatoNumerico.TextChanged
        StringaFallBackFormatoNumericoPerMail_internal = Trim(TextBoxFormatoNumerico.Text)
        If Not (FinestraInCaricamento_internal) Then ModificaValori()
    End Sub

    Private Sub TextBoxFormatoData_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFormatoData.TextChanged
        StringaFallBackFormatoDataPerMail_internal = Trim(TextBoxFormatoData.Text)
        If Not (FinestraInCaricamento_internal) Then ModificaValori()
    End Sub

    Private Sub TextBoxNoteContratto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteContratto.TextChanged
        ' Notes are stored trimmed, like the other text fields.
        NoteContratto_internal = Trim(TextBoxNoteContratto.Text)
        If Not (FinestraInCaricamento_internal) Then ModificaValori()
    End Sub

    ''' <summary>
    ''' The connection values come from the first InizializzaControllo call, not from later
    ''' CaricaDati arguments.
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
    ''' The key pair from the latest CaricaDati call.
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
    ''' The trimmed description as last typed or loaded, including the default text for a new
    ''' contract.
    ''' </summary>
    Public ReadOnly Property DescrizioneContratto() As String
        Get
            DescrizioneContratto = DescrizioneContratto_internal
        End Get
    End Property

    ''' <summary>
    ''' The only place that raises ValoriModificati. Its own check keeps the dialog-button handlers,
    ''' which call it directly, quiet before Load finishes.
    ''' </summary>
    Private Sub ModificaValori()
        If Not (FinestraInCaricamento_internal) Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    ''' <summary>
    ''' Raises ValoriSalvati under the same loading check.
    ''' </summary>
    Private Sub SalvaValori()
        If Not (FinestraInCaricamento_internal) Then
            RaiseEvent ValoriSalvati()
        End If
    End Sub

    ''' <summary>
    ''' Enables the editable inputs. The date picker, ticket box and child-calls box follow the
    ''' radio button or checkbox they depend on, and the mail text buttons are left to the checkbox
    ''' handlers.
    ''' </summary>
    Private Sub AbilitaModifica()
        TextBoxDescrizioneContratto.Enabled = True
        RadioButtonContrattoIndeterminato.Enabled = True
        RadioButtonContrattoAScadenza.Enabled = True
        RadioButtonContrattoPerTicket.Enabled = True
        CalendarioPersonalizzatoDataScadenzaContratto.Enabled = RadioButtonContrattoAScadenza.Checked
        TextBoxNumeroTicketMax.Enabled = RadioButtonContrattoPerTicket.Checked
        CheckBoxConsentiRiattivazioneChiamate.Enabled = True
        CheckBoxConsentiChiamateFiglie.Enabled = CheckBoxConsentiRiattivazioneChiamate.Checked
        CheckBoxInviaMailAperturaChiamataAUtente.Enabled = True
        CheckBoxInviaMailAssegnazioneChiamataAUtente.Enabled = True
        CheckBoxInviaMailAssegnazioneChiamataAOperatore.Enabled = True
        CheckBoxInviaMailSospensioneRiattivazioneChiamataAUtente.Enabled = True
        CheckBoxInviaMailSospensioneRiattivazioneChiamataAOperatore.Enabled = True
        CheckBoxInviaMailChiusuraChiamataAUtente.Enabled = True
        CheckBoxInviaMailChiusuraChiamataAOperatore.Enabled = True
        TextBoxFormatoNumerico.Enabled = True
        TextBoxFormatoData.Enabled = True
        TextBoxNoteContratto.Enabled = True
    End Sub

    ''' <summary>
    ''' Normalises the fields for the chosen type and checks the one rule that type has. It returns
    ''' False after a message box when that rule fails. The fields may change here, but the controls
    ''' are not repopulated.
    ''' </summary>
    Private Function ValidazioneCampi() As Boolean
        Dim ErroreValidazione As Boolean = False

        Select Case TipoContratto_internal
            Case TipoContrattoAssistenza.SENZA_SCADENZA
                ' rimuove eventuali valori non significativi per questo tipo di contratto
                DataScadenzaContratto_internal = DATA_DUMMY
                ' Used tickets are also zeroed, so a contract switched away from per-ticket loses
                ' that count when saved.
                NumeroTicketUsati_internal = 0

            Case TipoContrattoAssistenza.A_SCADENZA
                ' A contract with expiry needs a date other than DATA_DUMMY; the date itself is
                ' not range-checked.
                If DataScadenzaContratto_internal = DATA_DUMMY Then
                    ErroreValidazione = True
                    MsgBox(My.Resources.Inserire_una_data_per_la_scadenza_del_contratto, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Else
                    ' rimuove eventuali valori non significativi per questo tipo di contratto
                    NumeroTicketUsati_internal = 0
                End If

            Case TipoContrattoAssistenza.A_CONSUMO
                ' Example: a max of 5 with 7 used fails; a max of 7 with 7 used passes, as does
                ' any max at or above the used count.
                If NumeroTicketMax_internal < NumeroTicketUsati_internal Then
                    ErroreValidazione = True
                    MsgBox(My.Resources.Il_numero_di_ticket_massimo_non_può_essere_inferiore_al_numero_di_ticket_già_utilizzati, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Else
                    ' rimuove eventuali valori non significativi per questo tipo di contratto
                    DataScadenzaContratto_internal = DATA_DUMMY
                End If

        End Select

        ' A type matching none of the three cases passes unchanged.
        Return Not (ErroreValidazione)

    End Function

    ''' <summary>
    ''' Validates, then sends every field to the SP helper's SPContrattoCreaOModifica in one call.
    ''' It returns True and raises ValoriSalvati when the helper reports no error. Otherwise it
    ''' shows the helper's error text and returns False; when validation fails, only the validation
    ''' message appears.
    ''' </summary>
    Public Function SPContrattoCreaOModifica() As Boolean
        Dim Ritorno As Boolean = False
        ' Unlike the helper in RefreshOggetto, this one is built with the server and database as
        ' well as the timeout.
        Dim SP As New StoredProcedures.SP(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal)

        ' The priority and coverage types are taken from the resource file and sent with every
        ' save.
        Dim TipoPriorita As String = My.Resources.Tipo_priorità_predefinito
        Dim TipoCopertura As String = My.Resources.Tipo_copertura_predefinito

        ' ValidazioneCampi can change the date and used-ticket fields, so it must run before they
        ' are passed below.
        If ValidazioneCampi() Then
            ' The arguments are positional and must follow the procedure's parameter order. The
            ' literal False, 0 and empty-string values fill positions for which this control has
            ' no field, and the contract key is passed as is, GUID_NULLO included.
            SP.SPContrattoCreaOModifica(NomeServer_internal, NomeDatabase_internal, _
                                         False, SIDOrganizzazione_internal, GUID_NULLO, SIDContratto_internal, _
                                         DescrizioneContratto_internal, False, _
                                         TipoContratto_internal, DataScadenzaContratto_internal, _
                                         NumeroTicketMax_internal, NumeroTicketUsati_internal, False, _
                                         ConsentiChiamateFiglie_internal, ConsentiRiattivazioneChiamate_internal, False, 0, False, 0, False, False, 0, False, 0, _
                                         InviaMailAperturaChiamataAUtente_internal, InviaMailAperturaChiamataAUtenteComeHTML_internal, TestoFallBackOggettoAperturaChiamataAUtente_internal, TestoFallBackMailAperturaChiamataAUtente_internal, _
                                         False, False, "", "", InviaMailAssegnazioneChiamataAUtente_internal, _
                                         InviaMailAssegnazioneChiamataAUtenteComeHTML_internal, TestoFallBackOggettoAssegnazioneChiamataAUtente_internal, TestoFallBackMailAssegnazioneChiamataAUtente_internal, _
                                         InviaMailAssegnazioneChiamataAOperatore_internal, InviaMailAssegnazioneChiamataAOperatoreComeHTML_internal, TestoFallBackOggettoAssegnazioneChiamataAOperatore_internal, TestoFallBackMailAssegnazioneChiamataAOperatore_internal, _
                                         InviaMailSospensioneChiamataAUtente_internal, InviaMailSospensioneChiamataAUtenteComeHTML_internal, TestoFallBackOggettoSospensioneChiamataAUtente_internal, TestoFallBackMailSospensioneChiamataAUtente_internal, _
                                         TestoFallBackOggettoRiattivazioneChiamataAUtente_internal, TestoFallBackMailRiattivazioneChiamataAUtente_internal, InviaMailSospensioneChiamataAOperatore_internal, InviaMailSospensioneChiamataAOperatoreComeHTML_internal, _
                                         TestoFallBackOggettoSospensioneChiamataAOperatore_internal, TestoFallBackMailSospensioneChiamataAOperatore_internal, TestoFallBackOggettoRiattivazioneChiamataAOperatore_internal, TestoFallBackMailRiattivazioneChiamataAOperatore_internal, _
                                         InviaMailChiusuraChiamataAUtente_internal, InviaMailChiusuraChiamataAUtenteComeHTML_internal, TestoFallBackOggettoChiusuraChiamataAUtente_internal, TestoFallBackMailChiusuraChiamataAUtente_internal, _
                                         InviaMailChiusuraChiamataAOperatore_internal, InviaMailChiusuraChiamataAOperatoreComeHTML_internal, TestoFallBackOggettoChiusuraChiamataAOperatore_internal, TestoFallBackMailChiusuraChiamataAOperatore_internal, _
                                         StringaFallBackFormatoNumericoPerMail_internal, StringaFallBackFormatoDataPerMail_internal, _
                                         NoteContratto_internal, TipoPriorita, TipoCopertura)
            ' ErroreProcedura and DescrizioneErrore are read from the same helper instance after
            ' the call.
            If Not (SP.ErroreProcedura) Then
                Ritorno = True
                SalvaValori()
            Else
                Ritorno = False
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            Ritorno = False
        End If

        Return Ritorno

    End Function

    ''' <summary>
    ''' The picker's Load event needs no work; its format and value are set from the control's Load
    ''' and from PopolaControllo.
    ''' </summary>
    Private Sub CalendarioPersonalizzatoDataScadenzaContratto_Load(sender As Object, e As EventArgs) Handles CalendarioPersonalizzatoDataScadenzaContratto.Load

    End Sub
End Class
