' Edits a single support contract inside a form: it loads one row of the Contratti table by
' organisation, supplier and contract id, shows it in the fields, and saves it back through the
' shared stored-procedure class. CaricaDati must be called first, because it stores the server,
' database and timeout once (InizializzaControllo) and the ids that every later query, document
' action and save uses. While a load runs, SwControlloInCaricamento_internal is set, so the field
' events neither raise ValoriModificati nor show warnings. The contract type is kept in
' TipoContratto_internal, and ControllaTipoContratto turns it into the checked radio button and
' the enabled fields. SPContrattoCreaOModifica checks the fields, writes them, and raises
' ValoriSalvati on success.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuloFunzioni
Imports System.ComponentModel
Imports System.ServiceProcess
Imports System.Data.SqlClient

''' <summary>
''' The host sees field changes through ValoriModificati and successful loads or saves through
''' ValoriSalvati, and reads the key values back through the read-only properties below.
''' </summary>
Public Class ProprietàContratto350
    'variabili del gruppo controllo singolo
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' True only while CaricaDatiContratto fills the fields; every change handler, ModificaValori,
    ''' SalvaValori and both warning methods check it so that filling the fields programmatically
    ''' counts neither as an edit nor as a reason to warn.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = False
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Short = 30
    ''' <summary>
    ''' The three ids start as GUID_NULLO; a GUID_NULLO contract id is how CaricaDati tells a new
    ''' contract from an existing one.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO
    Private SIDFornitore_internal As Guid = GUID_NULLO
    Private SIDContratto_internal As Guid = GUID_NULLO
    Private LogiXSP_internal As StoredProcedures.SP
    Private ChiaviRegistro_internal As Registry.ChiaviRegistro
    ''' <summary>
    ''' Format strings read once from the registry; the long date-time one formats the creation and
    ''' last-modified labels and the short date one is given to the expiry-date picker.
    ''' </summary>
    Private FormatoDataOraLunga_internal As String
    Private FormatoDataOraBreve_internal As String
    Private FormatoDataLunga_internal As String
    Private FormatoDataBreve_internal As String
    ''' <summary>
    ''' Tickets already used, read from the database; it is the lower bound for the maximum-ticket
    ''' field and is passed back unchanged when saving.
    ''' </summary>
    Private NumeroTicketUsati_internal As Integer = 0
    ''' <summary>
    ''' These two flags make each clearing warning appear at most once per load; CaricaDati resets
    ''' both. For example, switching from a consumption contract to an unlimited one and back again
    ''' warns only on the first switch.
    ''' </summary>
    Private SwAvvisoAzzeramentoTicketVisualizzato_internal As Boolean = False
    Private SwAvvisoAzzeramentoDataScadenzaVisualizzato_internal As Boolean = False
    ''' <summary>
    ''' The contract type used for saving; the radio buttons only mirror it, through
    ''' ControllaTipoContratto and the three radio handlers.
    ''' </summary>
    Private TipoContratto_internal As StoredProcedures.TipoContrattoAssistenza = StoredProcedures.TipoContrattoAssistenza.SENZA_SCADENZA

    ''' <summary>
    ''' Raised by ModificaValori whenever the user changes a field outside a load.
    ''' </summary>
    Public Event ValoriModificati()
    ''' <summary>
    ''' Raised by SalvaValori after a completed load in CaricaDati and after a successful save.
    ''' </summary>
    Public Event ValoriSalvati()

#Region " Eventi del gruppo controllo singolo "
    ''' <summary>
    ''' Runs once when the control is created: it sets the localised texts, the layout details and
    ''' the tab order, and loads no data. Data arrives only with CaricaDati.
    ''' </summary>
    Private Sub ProprietàContratto350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ''inizializzazione parametri globali
        ''stringhe del controllo
        GlobalizzaControlli()

        ''inizializzazione dei controlli
        CalendarioPersonalizzatoDataScadenzaContratto.Format = DateTimePickerFormat.Short

        LabelDescrizioneContratto.BackColor = Color.Transparent
        RadioButtonContrattoIndeterminato.BackColor = Color.Transparent
        RadioButtonContrattoAScadenza.BackColor = Color.Transparent
        RadioButtonContrattoPerTicket.BackColor = Color.Transparent
        LabelDescrizioneNumeroTicketUsati.BackColor = Color.Transparent
        LabelMinutiPerRiaperturaChiamataUtente.BackColor = Color.Transparent
        LabelMinutiPerValutazioneChiamataUtente.BackColor = Color.Transparent
        LabelMinutiLavoratiValoreMassimo.BackColor = Color.Transparent
        LabelMinutiPerAnnullamentoChiamataUtente.BackColor = Color.Transparent

        ' The three minute fields are limited to 0..32767, the range of the Int16 values that
        ' CaricaDatiContratto reads with GetInt16. This way a stored value can always be shown,
        ' and the field can never produce a value that does not fit back into that range.
        NumericUpDownMinutiRiaperturaChiamataUtente.Minimum = System.Convert.ToDecimal(0)
        NumericUpDownMinutiRiaperturaChiamataUtente.Maximum = System.Convert.ToDecimal(32767)
        NumericUpDownMinutiValutazioneChiamataUtente.Minimum = System.Convert.ToDecimal(0)
        NumericUpDownMinutiValutazioneChiamataUtente.Maximum = System.Convert.ToDecimal(32767)
        NumericUpDownMinutiAnnullamentoChiamataUtente.Minimum = System.Convert.ToDecimal(0)
        NumericUpDownMinutiAnnullamentoChiamataUtente.Maximum = System.Convert.ToDecimal(32767)

        LabelDescrizioneNoteContratto.BackColor = Color.Transparent
        LabelDescrizioneCreazione.BackColor = Color.Transparent
        LabelDescrizioneUltimaModifica.BackColor = Color.Transparent

        ''ordinamento tav order
        Dim SwTabIndex As Integer = 0

        CheckBoxDisabilitato.TabIndex = SwTabIndex
        SwTabIndex += 1
        TextBoxDescrizioneContratto.TabIndex = SwTabIndex
        SwTabIndex += 1
        RadioButtonContrattoIndeterminato.TabIndex = SwTabIndex
        SwTabIndex += 1
        RadioButtonContrattoAScadenza.TabIndex = SwTabIndex
        SwTabIndex += 1
        CalendarioPersonalizzatoDataScadenzaContratto.TabIndex = SwTabIndex
        SwTabIndex += 1
        RadioButtonContrattoPerTicket.TabIndex = SwTabIndex
        SwTabIndex += 1
        NumericUpDownNumeroTicketMax.TabIndex = SwTabIndex
        SwTabIndex += 1

        GroupBoxSospensioneChiamate.TabIndex = SwTabIndex
        SwTabIndex += 1
        CheckBoxConsentiSospensioneChiamate.TabIndex = SwTabIndex
        SwTabIndex += 1
        CheckBoxConsentiChiamateDipendenti.TabIndex = SwTabIndex
        SwTabIndex += 1

        CheckBoxConsentiRiaperturaChiamate.TabIndex = SwTabIndex
        SwTabIndex += 1
        NumericUpDownMinutiRiaperturaChiamataUtente.TabIndex = SwTabIndex
        SwTabIndex += 1
        GroupBoxLavorazioneChiamate.TabIndex = SwTabIndex
        SwTabIndex += 1

        CheckBoxConsentiLavorazioneChiamateMultipla.TabIndex = SwTabIndex
        SwTabIndex += 1
        CheckBoxConsentiInserimentoManualeMinutiLavorati.TabIndex = SwTabIndex
        SwTabIndex += 1
        NumericUpDownMinutiLavoratiValoreMassimo.TabIndex = SwTabIndex
        SwTabIndex += 1
        GroupBoxValutazioneChiamate.TabIndex = SwTabIndex
        SwTabIndex += 1
        CheckBoxConsentiValutazioneChiamate.TabIndex = SwTabIndex
        SwTabIndex += 1
        NumericUpDownMinutiValutazioneChiamataUtente.TabIndex = SwTabIndex
        SwTabIndex += 1
        CheckBoxConsentiAnnullamentoChiamate.TabIndex = SwTabIndex
        SwTabIndex += 1
        NumericUpDownMinutiAnnullamentoChiamataUtente.TabIndex = SwTabIndex
        SwTabIndex += 1
        ElencoDocumentiContratto.TabIndex = SwTabIndex
        SwTabIndex += 1
        ButtonAggiungiDocumentoAContratto.TabIndex = SwTabIndex
        SwTabIndex += 1
        ButtonEliminaDocumentoDaContratto.TabIndex = SwTabIndex
        SwTabIndex += 1
        TextBoxNoteContratto.TabIndex = SwTabIndex
    End Sub
#End Region

#Region "Gestione controllo singolo"
    ''' <summary>
    ''' Puts the cursor in the description box; the host calls it when it shows the control.
    ''' </summary>
    Public Sub SetFocusIniziale()
        TextBoxDescrizioneContratto.Focus()
    End Sub

    ''' <summary>
    ''' Copies the localised strings from the project resources into the captions; Load calls it,
    ''' and calling it again refreshes the texts without touching any data.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        CheckBoxDisabilitato.Text = My.Resources.Il_contratto_è_disabilitato
        LabelDescrizioneContratto.Text = My.Resources.Descrizione
        TabPageGenerale.Text = My.Resources.Generale
        TabPageDocumenti.Text = My.Resources.Documenti
        TabPageNote.Text = My.Resources.Note
        RadioButtonContrattoIndeterminato.Text = My.Resources.Senza_scadenza
        RadioButtonContrattoAScadenza.Text = My.Resources.A_scadenza
        RadioButtonContrattoPerTicket.Text = My.Resources.A_consumo
        LabelDescrizioneNumeroTicketUsati.Text = My.Resources.Ticket_utilizzati
        GroupBoxSospensioneChiamate.Text = My.Resources.Sospensione
        CheckBoxConsentiSospensioneChiamate.Text = My.Resources.Consenti_sospensione_dei_ticket
        CheckBoxConsentiChiamateDipendenti.Text = My.Resources.Consenti_ticket_dipendenti
        CheckBoxConsentiRiaperturaChiamate.Text = My.Resources.Consenti_riapertura_dei_ticket
        LabelMinutiPerRiaperturaChiamataUtente.Text = My.Resources.Minuti_concessi_agli_utenti_per_la_riapertura_dei_ticket
        GroupBoxLavorazioneChiamate.Text = My.Resources.Lavorazione
        CheckBoxConsentiLavorazioneChiamateMultipla.Text = My.Resources.Consenti_lavorazione_multipla_dei_ticket
        CheckBoxConsentiInserimentoManualeMinutiLavorati.Text = My.Resources.Consenti_inserimento_manuale_dei_minuti_lavorati
        LabelMinutiLavoratiValoreMassimo.Text = My.Resources.Durata_massima_del_periodo_di_lavorazione_manuale_minuti
        GroupBoxValutazioneChiamate.Text = My.Resources.Valutazione
        CheckBoxConsentiValutazioneChiamate.Text = My.Resources.Consenti_valutazione_dei_ticket
        LabelMinutiPerValutazioneChiamataUtente.Text = My.Resources.Minuti_concessi_agli_utenti_per_la_valutazione_dei_ticket
        GroupBoxAnnullamentoChiamate.Text = My.Resources.Annullamento
        CheckBoxConsentiAnnullamentoChiamate.Text = My.Resources.Consenti_annullamento_dei_ticket
        LabelMinutiPerAnnullamentoChiamataUtente.Text = My.Resources.Minuti_concessi_agli_utenti_per_l_annullamento_dei_ticket
        LabelDescrizioneNoteContratto.Text = My.Resources.Note
        LabelDescrizioneCreazione.Text = My.Resources.Creazione
        LabelDescrizioneUltimaModifica.Text = My.Resources.Ultima_modifica
    End Sub

    ''' <summary>
    ''' Only the first call has any effect: later calls, even with a different server or database,
    ''' keep the values stored the first time.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        If SwControlloInizializzato_internal = False Then
            'main
            SwControlloInizializzato_internal = True

            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ''inizializzazione classi di libreria
            ''classe con le stored procedures
            LogiXSP_internal = New SP(ConnectionTimeOut)

            ''classe di gestione delle chiavi di registro
            ChiaviRegistro_internal = New Registry.ChiaviRegistro

            ''legge le chiavi di registro
            FormatoDataOraLunga_internal = ChiaviRegistro_internal.FormatoDataOraLunga
            FormatoDataOraBreve_internal = ChiaviRegistro_internal.FormatoDataOraBreve
            FormatoDataLunga_internal = ChiaviRegistro_internal.FormatoDataLunga
            FormatoDataBreve_internal = ChiaviRegistro_internal.FormatoDataBreve
        End If
    End Sub

    ''' <summary>
    ''' Entry point for the host. It returns True when an existing contract was read without a
    ''' connection or query error (also when no row matched) and for a new contract, and False when
    ''' opening the connection or running the query failed.
    ''' </summary>
    Public Function CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid) As Boolean
        Dim ErroreLettura As Boolean = False

        ' Must run before anything touches LogiXSP_internal or the date formats, which are Nothing
        ' until the first initialisation.
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDFornitore_internal = SIDFornitore
        SIDContratto_internal = SIDContratto

        ' Resetting the warning flags here lets each clearing warning appear once again during the
        ' editing that follows this load.
        SwAvvisoAzzeramentoTicketVisualizzato_internal = False
        SwAvvisoAzzeramentoDataScadenzaVisualizzato_internal = False

        ' A contract not found by an earlier load left the fields locked (DisattivaControllo).
        ' They are unlocked here; the type- and option-dependent ones follow the values loaded.
        For Each Campo As Control In New Control() {TextBoxDescrizioneContratto, RadioButtonContrattoIndeterminato, RadioButtonContrattoAScadenza, RadioButtonContrattoPerTicket, CheckBoxConsentiSospensioneChiamate, CheckBoxConsentiAnnullamentoChiamate, CheckBoxConsentiValutazioneChiamate, CheckBoxConsentiLavorazioneChiamateMultipla, CheckBoxConsentiInserimentoManualeMinutiLavorati, TextBoxNoteContratto}
            Campo.Enabled = True
        Next

        ' A contract id other than GUID_NULLO means the row already exists, so documents can be
        ' added or removed for it.
        If SIDContratto_internal <> GUID_NULLO Then
            ''contratto esistente
            ButtonAggiungiDocumentoAContratto.Enabled = True
            ButtonEliminaDocumentoDaContratto.Enabled = True
            ErroreLettura = CaricaDatiContratto()
        Else
            ' New contract: nothing is read, and the method reports True.
            ErroreLettura = True

            ''nuovo contratto
            ResettaControllo()

            ButtonAggiungiDocumentoAContratto.Enabled = False
            ButtonEliminaDocumentoDaContratto.Enabled = False

            CheckBoxDisabilitato.Checked = False
            TextBoxDescrizioneContratto.Text = My.Resources.Nuovo_contratto
            LabelDataCreazione.Text = Format(Now(), FormatoDataOraLunga_internal)
            LabelOperatoreCreazione.Text = System.Environment.UserDomainName & "\" & System.Environment.UserName
            LabelDataUltimaModifica.Text = Format(Now(), FormatoDataOraLunga_internal)
            LabelOperatoreUltimaModifica.Text = System.Environment.UserDomainName & "\" & System.Environment.UserName
        End If

        ' Raises ValoriSalvati after every load, because the loading flag is already cleared here;
        ' the host can treat the loaded values as the saved state.
        SalvaValori()

        Return ErroreLettura
    End Function

    ''' <summary>
    ''' Reads one contract row into the fields. It returns True unless opening the connection or
    ''' running the query fails; in that case the error text is shown in a message box and False is
    ''' returned.
    ''' </summary>
    Private Function CaricaDatiContratto() As Boolean
        Dim SqlConnectionRegistro As System.Data.SqlClient.SqlConnection
        Dim SqlCommand As System.Data.SqlClient.SqlCommand
        Dim ReaderDatiRegistro As System.Data.SqlClient.SqlDataReader = Nothing
        Dim ErroreLettura As Boolean

        Dim StringaErrore As String = ""
        Dim SelectSql As String = ""
        Dim myIndex As Integer = 0
        Dim NumeroTicketMax As Integer = 0

        ' Set before any field is written, so that the change handlers, ModificaValori and the
        ' clearing warnings stay silent while values are loaded.
        SwControlloInCaricamento_internal = True

        ' The connection string comes from the shared stored-procedure class, built from the
        ' stored server and database names.
        SqlConnectionRegistro = New System.Data.SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            SqlConnectionRegistro.Open()
        Catch Errore As Exception
            ErroreLettura = True
            StringaErrore = Errore.Message
        End Try

        ' The query runs only if the connection opened; each failure path below shows its error
        ' text once and skips everything after it.
        If ErroreLettura = False Then
            'ready to connect
            SelectSql = "Select DescrizioneContratto, SwDisabled, TipoContratto, DataScadenzaContratto, NumeroTicketMax, NumeroTicketUsati,"
            SelectSql &= "   ConsentiSospensioneChiamate, ConsentiChiamateDipendenti, ConsentiRiaperturaChiamate, MinutiPerRiaperturaChiamataUtente,"
            SelectSql &= "   ConsentiAnnullamentoChiamate, MinutiPerAnnullamentoChiamataUtente, ConsentiValutazioneChiamate, MinutiPerValutazioneChiamataUtente,"
            SelectSql &= "   ConsentiLavorazioneChiamateMultipla, ConsentiInserimentoManualeMinutiLavorati, ConsentiInserimentoManualeMinutiLavoratiMinutiMax,"
            SelectSql &= "   NoteContratto, suser_sname(SIDOperatoreCreazione), DataCreazione, suser_sname(SIDOperatoreModifica), DataModifica"
            SelectSql &= " from Contratti"
            SelectSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SelectSql &= "   and SIDFornitore = @SIDFornitore"
            SelectSql &= "   and SIDContratto = @SIDContratto"

            ' The three ids are sent as parameters, not joined into the SQL text; together they
            ' select at most the one contract being edited.
            SqlCommand = New System.Data.SqlClient.SqlCommand(SelectSql, SqlConnectionRegistro)
            SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            SqlCommand.Parameters.AddWithValue("@SIDFornitore", SIDFornitore_internal)
            SqlCommand.Parameters.AddWithValue("@SIDContratto", SIDContratto_internal)
            Try
                ReaderDatiRegistro = SqlCommand.ExecuteReader
            Catch Errore As Exception
                ErroreLettura = True
                StringaErrore = Errore.Message
            End Try

            If ErroreLettura = False Then
                With ReaderDatiRegistro
                    ' No row means the contract does not exist for this organisation and supplier.
                    ' The fields are then cleared and locked instead of being filled.
                    If .HasRows Then
                        'lettura dati contratto
                        .Read()

                        'contratto trovato
                        myIndex = 0
                        ' myIndex walks the columns in exactly the order of the SELECT list, so a
                        ' new column must be added to both at the same position, or every later
                        ' read gets the wrong column or type.
                        TextBoxDescrizioneContratto.Text = .GetString(myIndex).Trim
                        myIndex += 1
                        CheckBoxDisabilitato.Checked = .GetBoolean(myIndex)
                        myIndex += 1
                        ' The type column is read as a byte and converted to the enum that
                        ' ControllaTipoContratto switches on.
                        TipoContratto_internal = .GetByte(myIndex)
                        myIndex += 1
                        ' The expiry date is always loaded into the picker, whatever the contract
                        ' type; the type only decides whether the picker is enabled.
                        CalendarioPersonalizzatoDataScadenzaContratto.SetValue(DateTimePickerFormat.Custom, FormatoDataBreve_internal, "", .GetDateTime(myIndex))
                        myIndex += 1
                        NumeroTicketMax = .GetInt32(myIndex)
                        myIndex += 1
                        NumeroTicketUsati_internal = .GetInt32(myIndex)
                        myIndex += 1
                        CheckBoxConsentiSospensioneChiamate.Checked = .GetBoolean(myIndex)
                        myIndex += 1
                        CheckBoxConsentiChiamateDipendenti.Checked = .GetBoolean(myIndex)
                        myIndex += 1
                        CheckBoxConsentiRiaperturaChiamate.Checked = .GetBoolean(myIndex)
                        myIndex += 1
                        ' Minute values are read as Int16, which matches the 0..32767 range given
                        ' to these fields in Load.
                        NumericUpDownMinutiRiaperturaChiamataUtente.Value = .GetInt16(myIndex)
                        myIndex += 1
                        CheckBoxConsentiAnnullamentoChiamate.Checked = .GetBoolean(myIndex)
                        myIndex += 1
                        NumericUpDownMinutiAnnullamentoChiamataUtente.Value = .GetInt16(myIndex)
                        myIndex += 1
                        CheckBoxConsentiValutazioneChiamate.Checked = .GetBoolean(myIndex)
                        myIndex += 1
                        NumericUpDownMinutiValutazioneChiamataUtente.Value = .GetInt16(myIndex)
                        myIndex += 1
                        CheckBoxConsentiLavorazioneChiamateMultipla.Checked = .GetBoolean(myIndex)
                        myIndex += 1
                        CheckBoxConsentiInserimentoManualeMinutiLavorati.Checked = .GetBoolean(myIndex)
                        myIndex += 1
                        NumericUpDownMinutiLavoratiValoreMassimo.Value = .GetInt16(myIndex)
                        myIndex += 1
                        TextBoxNoteContratto.Text = .GetString(myIndex).Trim
                        myIndex += 1
                        ' Each of the last four columns has its own fallback, a "---\---"
                        ' placeholder for operators and an empty label for dates, so a value that
                        ' cannot be read, such as a NULL, does not stop the rest of the load.
                        Try
                            LabelOperatoreCreazione.Text = .GetString(myIndex)
                        Catch Errore As Exception
                            LabelOperatoreCreazione.Text = "---\---"
                        End Try
                        myIndex += 1
                        Try
                            LabelDataCreazione.Text = Format(.GetDateTime(myIndex), FormatoDataOraLunga_internal)
                        Catch Errore As Exception
                            LabelDataCreazione.Text = ""
                        End Try
                        myIndex += 1
                        Try
                            LabelOperatoreUltimaModifica.Text = .GetString(myIndex).Trim
                        Catch Errore As Exception
                            LabelOperatoreUltimaModifica.Text = "---\---"
                        End Try
                        myIndex += 1
                        Try
                            LabelDataUltimaModifica.Text = Format(.GetDateTime(myIndex), FormatoDataOraLunga_internal)
                        Catch Errore As Exception
                            LabelDataUltimaModifica.Text = ""
                        End Try

                        ' Run after the fields are filled so that the radio button and the enabled
                        ' fields follow the loaded type; the loading flag keeps it from showing
                        ' the clearing warnings.
                        ControllaTipoContratto()

                        ' The Minimum is set before the Value because a NumericUpDown rejects a
                        ' value below its Minimum. A stored maximum below the used count is raised
                        ' to it; for example, max 5 and used 8 show 8.
                        NumericUpDownNumeroTicketMax.Minimum = NumeroTicketUsati_internal
                        If NumeroTicketMax < NumeroTicketUsati_internal Then
                            NumeroTicketMax = NumeroTicketUsati_internal
                        End If
                        NumericUpDownNumeroTicketMax.Value = NumeroTicketMax
                        LabelNumeroTicketUsati.Text = CStr(NumeroTicketUsati_internal)

                        ' Runs after the option checkboxes are loaded, since it enables the minute
                        ' fields from their checked state.
                        ControllaVisualizzazioneControlli()

                        ' The document list is loaded only for a contract that was found, using
                        ' the same connection settings and ids.
                        ElencoDocumentiContratto.CaricaDocumentiContratto350(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDFornitore_internal, SIDContratto_internal)
                    Else
                        ' The reset runs while the loading flag is still set, so it shows no
                        ' warnings and raises no change events before DisattivaControllo locks the
                        ' fields.
                        ResettaControllo()
                        DisattivaControllo()
                    End If
                End With
            Else
                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            ' The connection is closed whenever it was opened, whether or not the query succeeded.
            SqlConnectionRegistro.Close()
        Else
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' The loading flag is still set here, so this call raises no event; ValoriSalvati for a
        ' load comes from CaricaDati.
        SalvaValori()

        SwControlloInCaricamento_internal = False

        ' Reversed here, so True means no error, the same meaning CaricaDati passes on.
        Return Not ErroreLettura
    End Function

    ''' <summary>
    ''' Puts the default values of a blank contract back: unlimited type, no tickets used,
    ''' suspension allowed and every other option off with zero minutes. The expiry date and the
    ''' maximum ticket count are left as they are.
    ''' </summary>
    Private Sub ResettaControllo()
        'azzera tutti i controlli
        TextBoxDescrizioneContratto.Text = ""
        ' The type field is set first so that ControllaTipoContratto on the next lines checks the
        ' unlimited radio button and disables the date and ticket fields.
        TipoContratto_internal = StoredProcedures.TipoContrattoAssistenza.SENZA_SCADENZA
        LabelNumeroTicketUsati.Text = CStr(0)
        ControllaTipoContratto()
        CheckBoxConsentiSospensioneChiamate.Checked = True
        CheckBoxConsentiChiamateDipendenti.Checked = False
        CheckBoxConsentiRiaperturaChiamate.Checked = False
        NumericUpDownMinutiRiaperturaChiamataUtente.Value = 0
        CheckBoxConsentiLavorazioneChiamateMultipla.Checked = False
        CheckBoxConsentiInserimentoManualeMinutiLavorati.Checked = False
        NumericUpDownMinutiLavoratiValoreMassimo.Value = 0
        CheckBoxConsentiValutazioneChiamate.Checked = False
        NumericUpDownMinutiValutazioneChiamataUtente.Value = 0
        CheckBoxConsentiAnnullamentoChiamate.Checked = False
        NumericUpDownMinutiAnnullamentoChiamataUtente.Value = 0
        ' Called after the checkboxes are set so that the enabled state of the dependent fields
        ' matches the defaults.
        ControllaVisualizzazioneControlli()
        TextBoxNoteContratto.Text = ""
    End Sub

    ''' <summary>
    ''' CaricaDati enables the fields again at the next load, with ControllaTipoContratto and
    ''' ControllaVisualizzazioneControlli for the type-dependent and option-dependent fields. The
    ''' document buttons are enabled again when CaricaDati loads an existing contract.
    ''' </summary>
    Private Sub DisattivaControllo()
        'disattiva tutti i controlli
        TextBoxDescrizioneContratto.Enabled = False
        RadioButtonContrattoIndeterminato.Enabled = False
        RadioButtonContrattoAScadenza.Enabled = False
        RadioButtonContrattoPerTicket.Enabled = False
        CalendarioPersonalizzatoDataScadenzaContratto.Enabled = False
        NumericUpDownNumeroTicketMax.Enabled = False
        CheckBoxConsentiSospensioneChiamate.Enabled = False
        CheckBoxConsentiChiamateDipendenti.Enabled = False
        CheckBoxConsentiRiaperturaChiamate.Enabled = False
        LabelMinutiPerRiaperturaChiamataUtente.Enabled = False
        NumericUpDownMinutiRiaperturaChiamataUtente.Enabled = False
        CheckBoxConsentiAnnullamentoChiamate.Enabled = False
        CheckBoxConsentiValutazioneChiamate.Enabled = False
        NumericUpDownMinutiValutazioneChiamataUtente.Enabled = False
        CheckBoxConsentiLavorazioneChiamateMultipla.Enabled = False
        CheckBoxConsentiInserimentoManualeMinutiLavorati.Enabled = False
        LabelMinutiLavoratiValoreMassimo.Enabled = False
        NumericUpDownMinutiLavoratiValoreMassimo.Enabled = False
        TextBoxNoteContratto.Enabled = False
        ButtonAggiungiDocumentoAContratto.Enabled = False
        ButtonEliminaDocumentoDaContratto.Enabled = False
    End Sub

    ''' <summary>
    ''' Enables each dependent field from the checkbox that controls it. Reopening depends on
    ''' suspension: with suspension off, the reopening checkbox and its minutes are disabled
    ''' whatever their checked state.
    ''' </summary>
    Private Sub ControllaVisualizzazioneControlli()
        ' The dependent-tickets and reopening checkboxes keep their checked value when they are
        ' disabled, so a disabled but checked option is still passed to the save.
        CheckBoxConsentiChiamateDipendenti.Enabled = CheckBoxConsentiSospensioneChiamate.Checked
        CheckBoxConsentiRiaperturaChiamate.Enabled = CheckBoxConsentiSospensioneChiamate.Checked

        If CheckBoxConsentiSospensioneChiamate.Checked = False Then
            'gli altri controlli possibili solo se sospensione
            LabelMinutiPerRiaperturaChiamataUtente.Enabled = False
            NumericUpDownMinutiRiaperturaChiamataUtente.Enabled = False
        Else
            LabelMinutiPerRiaperturaChiamataUtente.Enabled = CheckBoxConsentiRiaperturaChiamate.Checked
            NumericUpDownMinutiRiaperturaChiamataUtente.Enabled = CheckBoxConsentiRiaperturaChiamate.Checked
        End If

        ' The limits for manual working time, evaluation and cancellation each depend only on
        ' their own checkbox.
        LabelMinutiLavoratiValoreMassimo.Enabled = CheckBoxConsentiInserimentoManualeMinutiLavorati.Checked
        NumericUpDownMinutiLavoratiValoreMassimo.Enabled = CheckBoxConsentiInserimentoManualeMinutiLavorati.Checked

        LabelMinutiPerValutazioneChiamataUtente.Enabled = CheckBoxConsentiValutazioneChiamate.Checked
        NumericUpDownMinutiValutazioneChiamataUtente.Enabled = CheckBoxConsentiValutazioneChiamate.Checked

        LabelMinutiPerAnnullamentoChiamataUtente.Enabled = CheckBoxConsentiAnnullamentoChiamate.Checked
        NumericUpDownMinutiAnnullamentoChiamataUtente.Enabled = CheckBoxConsentiAnnullamentoChiamate.Checked
    End Sub

    ''' <summary>
    ''' Returns True only when every check passes. The checks run in order, and the first hard error
    ''' or "No" answer stops the later questions, so the user sees at most one error or refusal per
    ''' save attempt.
    ''' </summary>
    Private Function ValidazioneCampi() As Boolean
        Dim ErroreValidazione As Boolean = False

        ' Only the check for the selected type applies: a fixed-term contract needs a real date,
        ' not DATA_DUMMY, and a consumption contract needs a maximum of at least the used tickets.
        If RadioButtonContrattoAScadenza.Checked Then
            'contratto a scadenza
            If CalendarioPersonalizzatoDataScadenzaContratto.Valore = DATA_DUMMY Then
                ErroreValidazione = True
                MsgBox(My.Resources.Inserire_una_data_per_la_scadenza_del_contratto, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        ElseIf RadioButtonContrattoPerTicket.Checked Then
            'contratto per ticket
            If NumericUpDownNumeroTicketMax.Value < NumeroTicketUsati_internal Then
                ErroreValidazione = True
                MsgBox(My.Resources.Il_numero_di_ticket_massimo_non_può_essere_inferiore_al_numero_di_ticket_già_utilizzati, MsgBoxStyle.Critical, My.Resources.Attenzione)

                ' The field is set back to the used count, so the next try starts from a valid
                ' value. For example, 8 used and 5 entered gives an error and shows 8.
                NumericUpDownNumeroTicketMax.Minimum = NumeroTicketUsati_internal
                NumericUpDownNumeroTicketMax.Value = NumeroTicketUsati_internal
            ElseIf NumericUpDownNumeroTicketMax.Value = NumeroTicketUsati_internal Then
                ''se è uguale warning
                If MsgBox(My.Resources.Il_numero_dei_ticket_utilizzabili_è_pari_al_numero_massimo_dei_ticket & ". " & My.Resources.Non_sarà_possibile_aprire_ticket & ". " & My.Resources.Confermi_la_tua_scelta, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                    ' A maximum equal to the used count, for example 8 and 8, is allowed only if
                    ' the user confirms that no more tickets can be opened.
                    ErroreValidazione = True
                End If
            End If
        End If

        ' A zero minute limit with the option checked is allowed only after confirmation, because
        ' it means users get no time to reopen, evaluate or cancel.
        If ErroreValidazione = False Then
            If CheckBoxConsentiRiaperturaChiamate.Checked And NumericUpDownMinutiRiaperturaChiamataUtente.Value = 0 Then
                If MsgBox(My.Resources.Il_periodo_concesso_agli_utenti_per_riaprire_un_ticket_è_nullo_per_cui_la_riapertura_dei_ticket_sarà_loro_vietata & ". " & My.Resources.Confermi_la_tua_scelta, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                    ErroreValidazione = True
                End If
            End If
        End If

        If ErroreValidazione = False Then
            ' Unlike the other minute checks, this one also requires the checkbox to be enabled;
            ' here a zero maximum means the manual working time has no limit.
            If CheckBoxConsentiInserimentoManualeMinutiLavorati.Enabled And CheckBoxConsentiInserimentoManualeMinutiLavorati.Checked And NumericUpDownMinutiLavoratiValoreMassimo.Value = 0 Then
                If MsgBox(My.Resources.La_durata_del_periodo_di_lavorazione_del_ticket_inserita_manualmente_è_illimitata & ". " & My.Resources.Confermi_la_tua_scelta, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                    ErroreValidazione = True
                End If
            End If
        End If

        If ErroreValidazione = False Then
            If CheckBoxConsentiValutazioneChiamate.Checked And NumericUpDownMinutiValutazioneChiamataUtente.Value = 0 Then
                If MsgBox(My.Resources.Il_periodo_concesso_agli_utenti_per_valutare_un_ticket_è_nullo_per_cui_la_valutazione_dei_ticket_sarà_loro_vietata & ". " & My.Resources.Confermi_la_tua_scelta, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                    ErroreValidazione = True
                End If
            End If
        End If

        If ErroreValidazione = False Then
            If CheckBoxConsentiAnnullamentoChiamate.Checked And NumericUpDownMinutiAnnullamentoChiamataUtente.Value = 0 Then
                If MsgBox(My.Resources.Il_periodo_concesso_agli_utenti_per_annullare_un_ticket_è_nullo_per_cui_l_annullamento_dei_ticket_sarà_loro_vietato & ". " & My.Resources.Confermi_la_tua_scelta, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then
                    ErroreValidazione = True
                End If
            End If
        End If

        Return Not ErroreValidazione
    End Function

    ''' <summary>
    ''' Turns TipoContratto_internal into the checked radio button and the enabled date and ticket
    ''' fields. It also warns, at most once per load, that the value of the type being left will be
    ''' cleared. Setting Checked to the value it already has raises no CheckedChanged, so the call
    ''' from a radio handler does not run again.
    ''' </summary>
    Private Sub ControllaTipoContratto()
        ' A type value outside the three listed cases changes nothing, so the previous radio
        ' button and enabled states stay as they were.
        Select Case TipoContratto_internal
            Case StoredProcedures.TipoContrattoAssistenza.SENZA_SCADENZA
                RadioButtonContrattoIndeterminato.Checked = True

                CalendarioPersonalizzatoDataScadenzaContratto.Enabled = False
                NumericUpDownNumeroTicketMax.Enabled = False
                LabelDescrizioneNumeroTicketUsati.Enabled = False
                LabelNumeroTicketUsati.Enabled = False
                ' The unlimited type uses neither a date nor tickets, so both warnings may appear;
                ' each of the other types warns only about the value it does not use.
                MostraAvvisoAzzeramentoScadenzaContratto()
                MostraAvvisoAzzeramentoTicket()
            Case StoredProcedures.TipoContrattoAssistenza.A_SCADENZA
                RadioButtonContrattoAScadenza.Checked = True

                CalendarioPersonalizzatoDataScadenzaContratto.Enabled = True
                NumericUpDownNumeroTicketMax.Enabled = False
                LabelDescrizioneNumeroTicketUsati.Enabled = False
                LabelNumeroTicketUsati.Enabled = False
                MostraAvvisoAzzeramentoTicket()
            Case StoredProcedures.TipoContrattoAssistenza.A_CONSUMO
                RadioButtonContrattoPerTicket.Checked = True

                CalendarioPersonalizzatoDataScadenzaContratto.Enabled = False
                NumericUpDownNumeroTicketMax.Enabled = True
                LabelDescrizioneNumeroTicketUsati.Enabled = True
                LabelNumeroTicketUsati.Enabled = True
                MostraAvvisoAzzeramentoScadenzaContratto()
        End Select
    End Sub

    ''' <summary>
    ''' Warns only once per load, and only outside a load. The flag is set before the date is
    ''' checked, so an empty date (DATA_DUMMY) uses up the warning without showing any message.
    ''' </summary>
    Private Sub MostraAvvisoAzzeramentoScadenzaContratto()
        If SwControlloInCaricamento_internal = False AndAlso SwAvvisoAzzeramentoDataScadenzaVisualizzato_internal = False Then
            SwAvvisoAzzeramentoDataScadenzaVisualizzato_internal = True

            If CalendarioPersonalizzatoDataScadenzaContratto.Valore <> DATA_DUMMY Then
                MsgBox(My.Resources.La_data_di_scadenza_del_contratto_verrà_eliminata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like the date warning: the message appears when either the used tickets or the maximum
    ''' field is not zero, for example 0 used and maximum 10.
    ''' </summary>
    Private Sub MostraAvvisoAzzeramentoTicket()
        If SwControlloInCaricamento_internal = False AndAlso SwAvvisoAzzeramentoTicketVisualizzato_internal = False Then
            SwAvvisoAzzeramentoTicketVisualizzato_internal = True

            If NumeroTicketUsati_internal <> 0 Or NumericUpDownNumeroTicketMax.Value <> 0 Then
                MsgBox(My.Resources.I_ticket_ancora_disponibili_e_i_ticket_già_utilizzati_verranno_eliminati, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            End If
        End If
    End Sub
#End Region

#Region "Gestione eventi controllo"
    ''' <summary>
    ''' Every field handler below follows the same rule: programmatic changes during a load are
    ''' ignored, and user changes raise ValoriModificati through ModificaValori.
    ''' </summary>
    Private Sub CheckBoxDisabilitato_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxDisabilitato.CheckedChanged
        If SwControlloInCaricamento_internal = False Then
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxDescrizioneContratto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDescrizioneContratto.TextChanged
        If SwControlloInCaricamento_internal = False Then
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' When the user picks a radio button, CheckedChanged fires twice, for the button being cleared
    ''' and for the one being checked. Only the checked one updates the type; both calls raise
    ''' ValoriModificati.
    ''' </summary>
    Private Sub RadioButtonContrattoIndeterminato_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonContrattoIndeterminato.CheckedChanged
        If SwControlloInCaricamento_internal = False Then
            If RadioButtonContrattoIndeterminato.Checked Then
                TipoContratto_internal = StoredProcedures.TipoContrattoAssistenza.SENZA_SCADENZA
                ControllaTipoContratto()
            End If

            ' Called even for the button being cleared, so one switch of type raises
            ' ValoriModificati twice.
            ModificaValori()
        End If
    End Sub

    Private Sub RadioButtonContrattoAScadenza_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonContrattoAScadenza.CheckedChanged
        If SwControlloInCaricamento_internal = False Then
            If RadioButtonContrattoAScadenza.Checked Then
                TipoContratto_internal = StoredProcedures.TipoContrattoAssistenza.A_SCADENZA
                ControllaTipoContratto()
            End If

            ModificaValori()
        End If
    End Sub

    Private Sub RadioButtonContrattoPerTicket_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonContrattoPerTicket.CheckedChanged
        If SwControlloInCaricamento_internal = False Then
            If RadioButtonContrattoPerTicket.Checked Then
                TipoContratto_internal = StoredProcedures.TipoContrattoAssistenza.A_CONSUMO
                ControllaTipoContratto()
            End If

            ModificaValori()
        End If
    End Sub

    Private Sub CalendarioPersonalizzatoDataScadenzaContratto_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataScadenzaContratto.ValueChanged
        If SwControlloInCaricamento_internal = False Then
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Despite its name, this handler is bound to ValueChanged, so the arrows and typing both count
    ''' as edits.
    ''' </summary>
    Private Sub NumericUpDownNumeroTicketMax_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDownNumeroTicketMax.ValueChanged
        If SwControlloInCaricamento_internal = False Then
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Checkboxes that control other fields also refresh the enabled state, so turning suspension
    ''' off at once disables reopening and its minutes.
    ''' </summary>
    Private Sub CheckBoxConsentiSospensioneChiamate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxConsentiSospensioneChiamate.CheckedChanged
        If SwControlloInCaricamento_internal = False Then
            ModificaValori()
            ControllaVisualizzazioneControlli()
        End If
    End Sub

    Private Sub CheckBoxConsentiChiamateDipendenti_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxConsentiChiamateDipendenti.CheckedChanged
        If SwControlloInCaricamento_internal = False Then
            ModificaValori()
        End If
    End Sub

    Private Sub CheckBoxConsentiRiaperturaChiamate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxConsentiRiaperturaChiamate.CheckedChanged
        If SwControlloInCaricamento_internal = False Then
            ModificaValori()
            ControllaVisualizzazioneControlli()
        End If
    End Sub

    Private Sub NumericUpDownMinutiRiaperturaChiamataUtente_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDownMinutiRiaperturaChiamataUtente.ValueChanged
        If SwControlloInCaricamento_internal = False Then
            ModificaValori()
        End If
    End Sub

    Private Sub CheckBoxConsentiAnnullamentoChiamate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxConsentiAnnullamentoChiamate.CheckedChanged
        If SwControlloInCaricamento_internal = False Then
            ModificaValori()
            ControllaVisualizzazioneControlli()
        End If
    End Sub

    Private Sub CheckBoxConsentiValutazioneChiamate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxConsentiValutazioneChiamate.CheckedChanged
        If SwControlloInCaricamento_internal = False Then
            ModificaValori()
            ControllaVisualizzazioneControlli()
        End If
    End Sub

    Private Sub NumericUpDownMinutiValutazioneChiamataUtente_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDownMinutiValutazioneChiamataUtente.ValueChanged
        If SwControlloInCaricamento_internal = False Then
            ModificaValori()
        End If
    End Sub

    Private Sub CheckBoxConsentiLavorazioneChiamateMultipla_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxConsentiLavorazioneChiamateMultipla.CheckedChanged
        If SwControlloInCaricamento_internal = False Then
            ModificaValori()
        End If
    End Sub

    Private Sub CheckBoxConsentiInserimentoManualeMinutiLavorati_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxConsentiInserimentoManualeMinutiLavorati.CheckedChanged
        If SwControlloInCaricamento_internal = False Then
            ModificaValori()
            ControllaVisualizzazioneControlli()
        End If
    End Sub

    Private Sub NumericUpDownMinutiLavoratiValoreMassimo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDownMinutiLavoratiValoreMassimo.ValueChanged
        If SwControlloInCaricamento_internal = False Then
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxNoteContratto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteContratto.TextChanged
        If SwControlloInCaricamento_internal = False Then
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Adding and removing documents work directly on the database through the document list, with
    ''' the stored ids, and do not go through this control's save or its change events.
    ''' </summary>
    Private Sub ButtonAggiungiDocumentoAContratto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiungiDocumentoAContratto.Click
        ElencoDocumentiContratto.AggiungiDocumentoAContratto(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDFornitore_internal, SIDContratto_internal)
    End Sub

    Private Sub ButtonEliminaDocumentoDaContratto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEliminaDocumentoDaContratto.Click
        ElencoDocumentiContratto.EliminaDocumentoSelezionatoDaContratto()
    End Sub
#End Region

#Region "Gestione proprietà"
    ''' <summary>
    ''' The connection settings and ids return the values stored by the last CaricaDati; before the
    ''' first call they are the field defaults.
    ''' </summary>
    Public ReadOnly Property NomeServer() As String
        Get
            Return NomeServer_internal
        End Get
    End Property

    Public ReadOnly Property NomeDatabase() As String
        Get
            Return NomeDatabase_internal
        End Get
    End Property

    Public ReadOnly Property ConnectionTimeOut() As Short
        Get
            Return ConnectionTimeOut_internal
        End Get
    End Property

    Public ReadOnly Property SIDOrganizzazione() As Guid
        Get
            Return SIDOrganizzazione_internal
        End Get
    End Property

    Public ReadOnly Property SIDFornitore() As Guid
        Get
            Return SIDFornitore_internal
        End Get
    End Property

    Public ReadOnly Property SIDContratto() As Guid
        Get
            Return SIDContratto_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns the live text of the box, including unsaved edits, not the value last read or
    ''' written.
    ''' </summary>
    Public ReadOnly Property DescrizioneContratto() As String
        Get
            Return TextBoxDescrizioneContratto.Text
        End Get
    End Property

    Public ReadOnly Property SwDisabled() As Boolean
        Get
            Return CheckBoxDisabilitato.Checked
        End Get
    End Property

    ''' <summary>
    ''' The single place where ValoriModificati is raised; the loading flag is checked again here as
    ''' a second guard.
    ''' </summary>
    Private Sub ModificaValori()
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    ''' <summary>
    ''' Raises ValoriSalvati only outside a load, so the calls inside CaricaDatiContratto stay
    ''' silent.
    ''' </summary>
    Private Sub SalvaValori()
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriSalvati()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Saves the fields as they are now, creating or updating the row for the stored ids. It
    ''' returns True only when validation passes and the stored procedure reports no error.
    ''' </summary>
    Public Function SPContrattoCreaOModifica() As Boolean
        Dim CreazioneOModificaRiuscita As Boolean = False

        ' Validation may ask the user questions; a "No" or a hard error stops the save before
        ' anything is written, and the method returns False.
        If ValidazioneCampi() Then
            ' The contract type comes from TipoContratto_internal, not from the radio buttons, and
            ' the used ticket count is sent back as loaded. The literal True, False and
            ' empty-string arguments are fixed values that no field on this control sets, and the
            ' last two come from the resources.
            LogiXSP_internal.SPContrattoCreaOModifica(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDFornitore_internal, SIDContratto_internal, TextBoxDescrizioneContratto.Text, CheckBoxDisabilitato.Checked, TipoContratto_internal, CalendarioPersonalizzatoDataScadenzaContratto.Valore, NumericUpDownNumeroTicketMax.Value, NumeroTicketUsati_internal, CheckBoxConsentiSospensioneChiamate.Checked, CheckBoxConsentiChiamateDipendenti.Checked, True, CheckBoxConsentiRiaperturaChiamate.Checked, NumericUpDownMinutiRiaperturaChiamataUtente.Value, CheckBoxConsentiAnnullamentoChiamate.Checked, NumericUpDownMinutiAnnullamentoChiamataUtente.Value, CheckBoxConsentiLavorazioneChiamateMultipla.Checked, CheckBoxConsentiInserimentoManualeMinutiLavorati.Checked, NumericUpDownMinutiLavoratiValoreMassimo.Value, CheckBoxConsentiValutazioneChiamate.Checked, NumericUpDownMinutiValutazioneChiamataUtente.Value, False, False, "", "", False, False, "", "", False, False, "", "", False, False, "", "", False, False, "", "", "", "", False, False, "", "", "", "", False, False, "", "", False, False, "", "", "", "", TextBoxNoteContratto.Text, My.Resources.Tipo_priorità_predefinito, My.Resources.Tipo_copertura_predefinito)
            ' Success is read from the stored-procedure object's error flag after the call; on
            ' failure its error text is shown and no event is raised.
            If LogiXSP_internal.ErroreProcedura = False Then
                CreazioneOModificaRiuscita = True

                SalvaValori()
            Else
                CreazioneOModificaRiuscita = False

                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            CreazioneOModificaRiuscita = False
        End If

        ' The host should treat False as "not saved", whether the cause was validation or a
        ' database error.
        Return CreazioneOModificaRiuscita
    End Function
End Class
