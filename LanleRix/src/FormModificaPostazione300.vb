''' <summary>
''' A modal dialog that shows and edits one workstation row of the Postazioni table, and can step
''' through the other workstations listed in the parent window's grid. ShowDialogConDati must be the
''' entry point: it stores the connection settings, the grid and the parent window, loads the
''' record, and only opens the dialog if a row was read. The navigation buttons, OK and Apply then
''' share the connection fields and the SID fields, and read the current record from the row Tag of
''' the selected grid row. SwFinestraInCaricamento keeps programmatic text loads from counting as
''' edits, and SwValoriModificati drives the Apply button and the discard prompts. After a
''' successful save, the parent window refreshes the grid row of the current record.
''' </summary>
Public Class FormModificaPostazione300

    ''' <summary>
    ''' Starts True, so any TextChanged raised while the designer sets up the controls is not
    ''' counted as a user edit; ShowDialogConDati sets it back to True while it fills the boxes.
    ''' </summary>
    Private SwFinestraInCaricamento As Boolean = True
    ''' <summary>
    ''' Returned by ShowDialogConDati. OK and Apply set it True after a successful save, and Cancel
    ''' sets it back to False, even after an earlier Apply.
    ''' </summary>
    Private ValoreRitorno As Boolean

    'Dichiarazioni per connessione a SQL Server
    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short
    Private VersioneDataBase As System.Version
    'Dichiarazioni di variabile
    Private SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione As Guid
    ''' <summary>
    ''' The editable values below hold the last record loaded or the last values saved, not unsaved
    ''' text still in the boxes.
    ''' </summary>
    Private DescrizionePostazione As String = ""
    Private UtenteDominioAssociato As String = ""
    Private Telefono As String = ""
    Private EMail As String = ""
    Private NotePostazione As String = ""
    ''' <summary>
    ''' Set by ModificaValori when the user types. It is cleared after a save, after each navigation
    ''' load, and when the user agrees to discard changes; while it is True, closing or navigating
    ''' asks for confirmation first.
    ''' </summary>
    Private SwValoriModificati As Boolean = False

    'Variabili di griglia e di comunicazione con la finestra genitore
    Private GrigliaPostazioni As DataGridView
    ''' <summary>
    ''' Parent list window; after a save it is asked to reread the selected grid row, so the list
    ''' matches the database.
    ''' </summary>
    Private FinestraElencoPostazioni300 As FormElencoPostazioniEreditato300

    ''' <summary>
    ''' When there are unsaved edits, the user must confirm before the close goes ahead; answering
    ''' No cancels it. OK clears the flag before calling Close, so a successful save closes without
    ''' this prompt.
    ''' </summary>
    Private Sub FormModificaPostazione_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If SwValoriModificati Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    ''' <summary>
    ''' Loads the workstation with the given organization and workstation SIDs into the boxes, then
    ''' shows the dialog modally and returns ValoreRitorno. If the connection or the query fails,
    ''' the error is shown; if no row matches, a "does not exist" message is shown. In all three
    ''' cases the dialog never opens and the result is False. The grid and parent window are kept
    ''' for navigation and for the refresh after a save, so the grid's selected row should be the
    ''' row of this workstation.
    ''' </summary>
    Friend Overloads Function ShowDialogConDati(ByVal Server As String, _
                                                ByVal DataBase As String, _
                                                ByVal ConnTimeOut As Short, _
                                                ByVal VersioneDB As System.Version, _
                                                ByVal Organizzazione As System.Guid, _
                                                ByVal Postazione As System.Guid, _
                                                ByRef Griglia As System.Windows.Forms.DataGridView, _
                                                ByRef FinestraElenco As FormElencoPostazioniEreditato300) _
    As Boolean
        'Variabili per connessione a SQL Server
        Dim SqlConnection1 As SqlClient.SqlConnection
        Dim SqlCommand1 As SqlClient.SqlCommand
        Dim SqlDataReader1 As SqlClient.SqlDataReader
        Dim SwErrore As Boolean
        Dim MessaggioErrore As String = ""
        'Variabile di testo
        Dim QueryString As String = ""
        'Variabile che indica se i dati sono stati letti
        Dim SwDatiLetti As Boolean = False
        'Variabili per SP
        Dim SPLocale As New LanleRix.StoredProcedures.SP(ConnTimeOut)

        'Blocco la gestione delle modifiche
        SwFinestraInCaricamento = True

        'Setto le variabili con i nomi dei Server e Database 
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = VersioneDB
        SIDOrganizzazione = Organizzazione
        SIDPostazione = Postazione
        ' Navigation later takes SelectedRows(0) of this grid as the current position, and reads
        ' each row's Tag as a workstation pointer.
        GrigliaPostazioni = Griglia
        FinestraElencoPostazioni300 = FinestraElenco

        'Apro la connessione al Server SQL 
        SqlConnection1 = New SqlClient.SqlConnection(SPLocale.StringaConnessione(NomeServer, NomeDataBase))
        ' A failed Open only sets the error flag; the message is shown later, in the Else branch
        ' at the end.
        Try
            SqlConnection1.Open()
        Catch ExcpErr As System.Exception
            SwErrore = True
            MessaggioErrore = ExcpErr.Message
        End Try
        If Not SwErrore Then
            'Leggo la postazione desiderata
            QueryString = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom,"
            QueryString &= "   DescrizionePostazione, suser_sname(SIDUtenteDominioAssociato), Telefono, EMail, NotePostazione"
            QueryString &= " from Postazioni"
            QueryString &= " where SIDOrganizzazione = @SIDOrganizzazione"
            QueryString &= "   and SIDPostazione = @SIDPostazione"

            ' The SIDs go in as parameters, not as text joined into the SQL.
            SqlCommand1 = New SqlClient.SqlCommand(QueryString, SqlConnection1)
            SqlCommand1.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            SqlCommand1.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)

            Try
                SqlDataReader1 = SqlCommand1.ExecuteReader
            Catch ExcpErr As System.Exception
                SwErrore = True
                MessaggioErrore = ExcpErr.Message
            End Try
            If Not SwErrore Then
                With SqlDataReader1
                    ' At most one row is expected for the organization and workstation pair; only
                    ' the first row is read.
                    If .HasRows Then
                        .Read()  'mi posiziona sul record
                        'Leggo i dati della postazione
                        SIDArea = .GetGuid(0)
                        SIDSito = .GetGuid(1)
                        SIDBuilding = .GetGuid(2)
                        SIDPiano = .GetGuid(3)
                        SIDRoom = .GetGuid(4)
                        DescrizionePostazione = Trim(.GetString(5))
                        ' suser_sname gives NULL when the SID has no matching login, and a NULL
                        ' column can also be NULL; the catch turns either case into an empty user.
                        Try
                            UtenteDominioAssociato = Trim(.GetString(6))
                        Catch ExcpErr As System.Exception
                            UtenteDominioAssociato = ""
                        End Try
                        Telefono = Trim(.GetString(7))
                        EMail = Trim(.GetString(8))
                        Try
                            NotePostazione = Trim(.GetString(9))
                        Catch ExcpErr As System.Exception
                            NotePostazione = ""
                        End Try
                        '
                        TextBoxDescrizionePostazione.Text = DescrizionePostazione
                        TextBoxUtenteDominioAssociato.Text = UtenteDominioAssociato
                        TextBoxTelefono.Text = Telefono
                        TextBoxEMail.Text = EMail
                        TextBoxNotePostazione.Text = NotePostazione
                        ' The mail button is only switched on here, never off, so its starting
                        ' state comes from the designer.
                        If Trim(EMail) <> "" Then
                            ButtonInviaEMail.Enabled = True
                        End If
                        ' This flag alone decides whether ShowDialog runs below.
                        SwDatiLetti = True
                    Else
                        'Non ci sono record, quindi la postazione non esiste più
                        MsgBox(My.Resources.La_postazione_selezionata_non_esiste, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    ' The reader is closed before the connection is closed, in the shared Close
                    ' call after this block.
                    .Close()
                End With
            Else
                'Errore nell'accesso alla tabella Postazioni
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            'Chiudo la connessione
            SqlConnection1.Close()
        Else
            'Errore nell'apertura della connessione
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        'Sblocco la gestione delle modifiche
        SwFinestraInCaricamento = False

        ' The load flag is already False when the dialog opens, so from now on any typing in the
        ' boxes marks the form as modified.
        If SwDatiLetti Then
            ShowDialog()
        End If
        '
        Return ValoreRitorno
    End Function

    Private Sub FormProprietàPostazione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sets the captions, makes the five labels transparent, and assigns the tab order; only
        ' button and label texts are set here, so no TextChanged fires on the boxes.
        Dim TabIndex As Integer

        'evito la sovrapposizione di label e immagine della stessa label
        GlobalizzaControlli()
        LabelDescrizionePostazione.BackColor = Color.Transparent
        LabelUtenteDominioAssociato.BackColor = Color.Transparent
        LabelTelefono.BackColor = Color.Transparent
        LabelEMail.BackColor = Color.Transparent
        LabelNotePostazione.BackColor = Color.Transparent

        'Setto la sequenza di tabulazione desiderata
        TabIndex = 0
        ' The counter gives the fourteen controls positions 0 to 13 in the order written. A
        ' control added between two lines moves all later ones along, with no need to renumber
        ' them.
        TextBoxDescrizionePostazione.TabIndex = TabIndex
        TabIndex += 1
        TextBoxUtenteDominioAssociato.TabIndex = TabIndex
        TabIndex += 1
        TextBoxTelefono.TabIndex = TabIndex
        TabIndex += 1
        TextBoxEMail.TabIndex = TabIndex
        TabIndex += 1
        ButtonInviaEMail.TabIndex = TabIndex
        TabIndex += 1
        TextBoxNotePostazione.TabIndex = TabIndex
        TabIndex += 1

        ' After the editable fields, the tab order passes the Help button and then the action
        ' buttons.
        ButtonHelp.TabIndex = TabIndex
        TabIndex += 1
        ButtonSalva.TabIndex = TabIndex
        TabIndex += 1
        ButtonInviaA.TabIndex = TabIndex
        TabIndex += 1
        ButtonIndietro.TabIndex = TabIndex
        TabIndex += 1
        ButtonAvanti.TabIndex = TabIndex
        TabIndex += 1
        ButtonOK.TabIndex = TabIndex
        TabIndex += 1
        ButtonAnnulla.TabIndex = TabIndex
        TabIndex += 1
        ButtonApplica.TabIndex = TabIndex
    End Sub

    ''' <summary>
    ''' Sets the window caption, the five label texts and the OK, Cancel and Apply captions from the
    ''' localized resources; other buttons keep their designer text.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Proprietà_postazione
        LabelDescrizionePostazione.Text = My.Resources.Descrizione_postazione
        LabelUtenteDominioAssociato.Text = My.Resources.Utente_associato
        LabelTelefono.Text = My.Resources.Telefono
        LabelEMail.Text = My.Resources.eMail
        LabelNotePostazione.Text = My.Resources.Note
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
        ButtonApplica.Text = My.Resources.Applica
    End Sub

    ''' <summary>
    ''' Only resets the return value; closing the form and the discard prompt are left to the
    ''' Closing handler.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno = False
    End Sub

    ''' <summary>
    ''' Opens the help file on this dialog's topic; the constructor argument is passed as it stands.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim HelpFile As New LanleRix.StoredProcedures.Help35
        Dim ModuloComuni As New LanleRix.ModuliComuni.ModuliComuni(30)

        ModuloComuni.ShowHelp(Me, HelpFile.HelpFile, HelpNavigator.Topic, HelpFile.TPAssetSchedePostazioneProprietà)
    End Sub

    ''' <summary>
    ''' Moves to the previous grid row and loads it in place. A connection or query error leaves the
    ''' current record and the boxes as they are, and shows the error.
    ''' </summary>
    Private Sub ButtonIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIndietro.Click
        'Variabili per connessione a SQL Server
        Dim SqlConnection1 As SqlClient.SqlConnection
        Dim SqlCommand1 As SqlClient.SqlCommand
        Dim SqlDataReader1 As SqlClient.SqlDataReader
        Dim SwErrore As Boolean
        Dim MessaggioErrore As String = ""
        Dim QueryString As String = ""
        'Variabile che indica se i dati possono essere salvati 
        Dim SwContinua As Boolean

        Dim SPLocale As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        'Identificazione dell'oggetto sulla griglia
        Dim PuntatoreOggetto As StoredProcedures.PuntatoreOggettoPostazione
        'Indice della griglia
        Dim Indice As Integer

        'Determino la riga su cui ci troviamo
        Indice = GrigliaPostazioni.SelectedRows.Item(0).Index
        ' On the first row (index 0) the click does nothing; assumes at least one grid row is
        ' selected, or SelectedRows.Item(0) throws.
        If Indice > 0 Then
            ' Unsaved edits are only dropped if the user confirms; answering Yes also clears the
            ' flag and disables Apply before the new record loads.
            If SwValoriModificati Then
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    SwContinua = True
                    SwValoriModificati = False
                    ButtonApplica.Enabled = False
                Else
                    SwContinua = False
                End If
            Else
                SwContinua = True
            End If
            If SwContinua Then
                'Sposto il fuoco alla riga superiore
                GrigliaPostazioni.Rows.Item(Indice - 1).Selected = True
                GrigliaPostazioni.Rows.Item(Indice).Selected = False
                'Prelevo i nuovi valori
                PuntatoreOggetto = GrigliaPostazioni.Rows.Item(Indice - 1).Tag()
                SIDOrganizzazione = PuntatoreOggetto.SIDOrganizzazione
                SIDPostazione = PuntatoreOggetto.SIDPostazione
                'Apro la connessione al Server SQL 
                SqlConnection1 = New SqlClient.SqlConnection(SPLocale.StringaConnessione(NomeServer, NomeDataBase))
                ' Same open, query and read sequence as in ShowDialogConDati, but here errors are
                ' only recorded; they are reported together after the connection closes.
                Try
                    SqlConnection1.Open()
                Catch ExcpErr As System.Exception
                    SwErrore = True
                    MessaggioErrore = ExcpErr.Message
                End Try
                If Not SwErrore Then
                    'Leggo la postazione desiderata
                    QueryString = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom,"
                    QueryString &= "   DescrizionePostazione, suser_sname(SIDUtenteDominioAssociato), Telefono, EMail, NotePostazione"
                    QueryString &= " from Postazioni"
                    QueryString &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    QueryString &= "   and SIDPostazione = @SIDPostazione"

                    SqlCommand1 = New SqlClient.SqlCommand(QueryString, SqlConnection1)
                    SqlCommand1.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    SqlCommand1.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)

                    Try
                        SqlDataReader1 = SqlCommand1.ExecuteReader
                    Catch ExcpErr As System.Exception
                        SwErrore = True
                        MessaggioErrore = ExcpErr.Message
                    End Try
                    If Not SwErrore Then
                        With SqlDataReader1
                            If .HasRows Then
                                .Read()  'mi posiziona sul record
                                'Leggo i dati della postazione
                                SIDArea = .GetGuid(0)
                                SIDSito = .GetGuid(1)
                                SIDBuilding = .GetGuid(2)
                                SIDPiano = .GetGuid(3)
                                SIDRoom = .GetGuid(4)
                                DescrizionePostazione = Trim(.GetString(5))
                                Try
                                    UtenteDominioAssociato = Trim(.GetString(6))
                                Catch ExcpErr As System.Exception
                                    UtenteDominioAssociato = ""
                                End Try
                                Telefono = Trim(.GetString(7))
                                EMail = Trim(.GetString(8))
                                Try
                                    NotePostazione = Trim(.GetString(9))
                                Catch ExcpErr As System.Exception
                                    NotePostazione = ""
                                End Try
                                '
                                TextBoxDescrizionePostazione.Text = DescrizionePostazione
                                TextBoxUtenteDominioAssociato.Text = UtenteDominioAssociato
                                TextBoxTelefono.Text = Telefono
                                TextBoxEMail.Text = EMail
                                TextBoxNotePostazione.Text = NotePostazione
                                ' The boxes are enabled again here, because a previous step onto a
                                ' deleted workstation may have disabled them.
                                TextBoxDescrizionePostazione.Enabled = True
                                TextBoxTelefono.Enabled = True
                                TextBoxEMail.Enabled = True
                                ' Unlike the first load, the mail button is also turned off when
                                ' the new record has no address.
                                If Trim(EMail) <> "" Then
                                    ButtonInviaEMail.Enabled = True
                                Else
                                    ButtonInviaEMail.Enabled = False
                                End If
                            Else
                                'Non ci sono record, quindi la postazione non esiste più
                                TextBoxDescrizionePostazione.Text = "---"
                                TextBoxTelefono.Text = "---"
                                TextBoxEMail.Text = "---"
                                ' For a workstation that no longer exists, the user and notes
                                ' boxes keep the previous record's text, and the SID fields still
                                ' name the missing row.
                                TextBoxDescrizionePostazione.Enabled = False
                                TextBoxTelefono.Enabled = False
                                TextBoxEMail.Enabled = False
                            End If
                            'Segnalo che i valori non sono stati modificati
                            SwValoriModificati = False
                            ' The flag is cleared only after the boxes are filled: the load flag
                            ' is False here, so each Text assignment above went through
                            ' ModificaValori and marked the form as modified. Moving this reset
                            ' earlier would leave Apply enabled with no real edit.
                            ButtonApplica.Enabled = False
                            .Close()
                        End With
                    Else
                        'Errore nell'accesso alla tabella Postazioni
                    End If
                    'Chiudo la connessione
                    SqlConnection1.Close()
                Else
                    'Errore nell'apertura della connessione
                End If
                ' On a connection or query error the previous row is selected again and its SIDs
                ' restored; the boxes were not touched, so they still show that row.
                If SwErrore Then
                    'Ripristino la riga di partenza
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    GrigliaPostazioni.Rows.Item(Indice).Selected = True
                    GrigliaPostazioni.Rows.Item(Indice - 1).Selected = False
                    PuntatoreOggetto = GrigliaPostazioni.Rows.Item(Indice).Tag()
                    SIDOrganizzazione = PuntatoreOggetto.SIDOrganizzazione
                    SIDPostazione = PuntatoreOggetto.SIDPostazione
                End If
            End If
        End If
    End Sub

    Private Sub ButtonAvanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAvanti.Click
        'Variabili per connessione a SQL Server
        Dim SqlConnection1 As SqlClient.SqlConnection
        Dim SqlCommand1 As SqlClient.SqlCommand
        Dim SqlDataReader1 As SqlClient.SqlDataReader
        Dim SwErrore As Boolean
        Dim MessaggioErrore As String = ""
        Dim QueryString As String = ""
        'Variabile che indica se i dati possono essere salvati 
        Dim SwContinua As Boolean

        Dim SPLocale As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        'Identificazione dell'oggetto sulla griglia
        Dim PuntatoreOggetto As StoredProcedures.PuntatoreOggettoPostazione
        'Indice della griglia
        Dim Indice As Integer

        'Determino la riga su cui ci troviamo
        Indice = GrigliaPostazioni.SelectedRows.Item(0).Index
        ' Mirror of the previous-row handler, moving one row down. Example: with 5 rows, index 4
        ' fails 4 < 4, so nothing happens on the last row.
        If Indice < GrigliaPostazioni.Rows.Count - 1 Then
            If SwValoriModificati Then
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    SwContinua = True
                    SwValoriModificati = False
                    ButtonApplica.Enabled = False
                Else
                    SwContinua = False
                End If
            Else
                SwContinua = True
            End If
            If SwContinua Then
                'Sposto il fuoco alla riga successiva
                GrigliaPostazioni.Rows.Item(Indice + 1).Selected = True
                GrigliaPostazioni.Rows.Item(Indice).Selected = False
                'Prelevo i nuovi valori
                PuntatoreOggetto = GrigliaPostazioni.Rows.Item(Indice + 1).Tag()
                SIDOrganizzazione = PuntatoreOggetto.SIDOrganizzazione
                SIDPostazione = PuntatoreOggetto.SIDPostazione
                'Apro la connessione al Server SQL 
                SqlConnection1 = New SqlClient.SqlConnection(SPLocale.StringaConnessione(NomeServer, NomeDataBase))
                Try
                    SqlConnection1.Open()
                Catch ExcpErr As System.Exception
                    SwErrore = True
                    MessaggioErrore = ExcpErr.Message
                End Try
                If Not SwErrore Then
                    'Leggo la postazione desiderata
                    QueryString = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom,"
                    QueryString &= "   DescrizionePostazione, suser_sname(SIDUtenteDominioAssociato), Telefono, EMail, NotePostazione"
                    QueryString &= " from Postazioni"
                    QueryString &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    QueryString &= "   and SIDPostazione = @SIDPostazione"

                    SqlCommand1 = New SqlClient.SqlCommand(QueryString, SqlConnection1)
                    SqlCommand1.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    SqlCommand1.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)

                    Try
                        SqlDataReader1 = SqlCommand1.ExecuteReader
                    Catch ExcpErr As System.Exception
                        SwErrore = True
                        MessaggioErrore = ExcpErr.Message
                    End Try
                    If Not SwErrore Then
                        With SqlDataReader1
                            If .HasRows Then
                                .Read()  'mi posiziona sul record
                                'Leggo i dati della postazione
                                SIDArea = .GetGuid(0)
                                SIDSito = .GetGuid(1)
                                SIDBuilding = .GetGuid(2)
                                SIDPiano = .GetGuid(3)
                                SIDRoom = .GetGuid(4)
                                DescrizionePostazione = Trim(.GetString(5))
                                Try
                                    UtenteDominioAssociato = Trim(.GetString(6))
                                Catch ExcpErr As System.Exception
                                    UtenteDominioAssociato = ""
                                End Try
                                Telefono = Trim(.GetString(7))
                                EMail = Trim(.GetString(8))
                                Try
                                    NotePostazione = Trim(.GetString(9))
                                Catch ExcpErr As System.Exception
                                    NotePostazione = ""
                                End Try
                                '
                                TextBoxDescrizionePostazione.Text = DescrizionePostazione
                                TextBoxUtenteDominioAssociato.Text = UtenteDominioAssociato
                                TextBoxTelefono.Text = Telefono
                                TextBoxEMail.Text = EMail
                                TextBoxNotePostazione.Text = NotePostazione
                                TextBoxDescrizionePostazione.Enabled = True
                                TextBoxTelefono.Enabled = True
                                TextBoxEMail.Enabled = True
                                If Trim(EMail) <> "" Then
                                    ButtonInviaEMail.Enabled = True
                                Else
                                    ButtonInviaEMail.Enabled = False
                                End If
                            Else
                                'Non ci sono record, quindi la postazione non esiste più
                                TextBoxDescrizionePostazione.Text = "---"
                                TextBoxTelefono.Text = "---"
                                TextBoxEMail.Text = "---"
                                TextBoxDescrizionePostazione.Enabled = False
                                TextBoxTelefono.Enabled = False
                                TextBoxEMail.Enabled = False
                            End If
                            'Segnalo che i valori non sono stati modificati
                            SwValoriModificati = False
                            ButtonApplica.Enabled = False
                            .Close()
                        End With
                    Else
                        'Errore nell'accesso alla tabella Postazioni
                    End If
                    'Chiudo la connessione
                    SqlConnection1.Close()
                Else
                    'Errore nell'apertura della connessione
                End If
                ' On error, selects the starting row again and restores its SIDs, so the record
                ' and the grid stay in step.
                If SwErrore Then
                    'Ripristino la riga di partenza
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    GrigliaPostazioni.Rows.Item(Indice).Selected = True
                    GrigliaPostazioni.Rows.Item(Indice + 1).Selected = False
                    PuntatoreOggetto = GrigliaPostazioni.Rows.Item(Indice).Tag()
                    SIDOrganizzazione = PuntatoreOggetto.SIDOrganizzazione
                    SIDPostazione = PuntatoreOggetto.SIDPostazione
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' All five box handlers below share this pattern: a change only counts as an edit once loading
    ''' has finished.
    ''' </summary>
    Private Sub TextBoxDescrizionePostazione_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDescrizionePostazione.TextChanged
        If Not SwFinestraInCaricamento Then
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxUtenteDominioAssociato_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxUtenteDominioAssociato.TextChanged
        If Not SwFinestraInCaricamento Then
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxTelefono_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefono.TextChanged
        If Not SwFinestraInCaricamento Then
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxEMail_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxEMail.TextChanged
        If Not SwFinestraInCaricamento Then
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxNotePostazione_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNotePostazione.TextChanged
        If Not SwFinestraInCaricamento Then
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Saves the edited values through the stored-procedure wrapper and closes the dialog on
    ''' success. On failure the error is shown, the dialog stays open and the edit flag stays set,
    ''' so the user can correct the values and retry.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim CustomValues As New XElement("CustomValues")
        Dim SPLocale As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' Reads the boxes into the fields at save time, so the fields always describe what was
        ' last sent to the database.
        DescrizionePostazione = Trim(TextBoxDescrizionePostazione.Text)
        UtenteDominioAssociato = Trim(TextBoxUtenteDominioAssociato.Text)
        Telefono = Trim(TextBoxTelefono.Text)
        ' The address is stored in lower case, e.g. "Info@X" is saved as "info@x".
        EMail = LCase(TextBoxEMail.Text)
        NotePostazione = Trim(TextBoxNotePostazione.Text)

        ' Only the edited fields and the SIDs of the loaded record vary between calls; the SID
        ' fields keep the record in its area, site, building, floor and room, and every other
        ' argument is a fixed value.
        SPLocale.SPPostazioneCreaOModifica(NomeServer, NomeDataBase, False, _
              SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, _
              False, False, GUID_POSTAZIONE_PREDEFINITA, _
              "", "", _
              DescrizionePostazione, "", _
              False, _
              UtenteDominioAssociato, Nothing, Telefono, _
              "", "", "", _
              "", "", EMail, _
              "", "", _
              GUID_NULLO, GUID_NULLO, GUID_NULLO, false, false, GUID_NULLO, _
              GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, _
              GUID_NULLO, GUID_NULLO, GUID_NULLO, "", GUID_NULLO, _
              "", GUID_NULLO, "", _
              NotePostazione, DATA_DUMMY, CustomValues)

        ' ErroreProcedura is read back from the wrapper after the call, not caught as an
        ' exception.
        If SPLocale.ErroreProcedura Then
            MsgBox(SPLocale.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            ' SwValoriModificati is cleared before Me.Close, so the Closing handler does not ask
            ' about discarding changes that were just saved.
            ValoreRitorno = True
            SwValoriModificati = False
            ' Uses the grid's current selection, which navigation keeps on the row of the record
            ' being edited, so the parent rereads that row.
            FinestraElencoPostazioni300.LeggiRigaTabellaPostazioni(GrigliaPostazioni.SelectedRows(0).Index)
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Same save as OK, but the dialog stays open; a later Cancel still sets the return value back
    ''' to False.
    ''' </summary>
    Private Sub ButtonApplica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApplica.Click
        Dim CustomValues As New XElement("CustomValues")
        Dim SPLocale As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        DescrizionePostazione = Trim(TextBoxDescrizionePostazione.Text)
        UtenteDominioAssociato = Trim(TextBoxUtenteDominioAssociato.Text)
        Telefono = Trim(TextBoxTelefono.Text)
        EMail = LCase(TextBoxEMail.Text)
        NotePostazione = Trim(TextBoxNotePostazione.Text)

        ' The mail button follows the address just saved, not the one loaded earlier.
        If Trim(EMail) <> "" Then
            ButtonInviaEMail.Enabled = True
        Else
            ButtonInviaEMail.Enabled = False
        End If

        SPLocale.SPPostazioneCreaOModifica(NomeServer, NomeDataBase, False, _
              SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, _
              False, False, GUID_POSTAZIONE_PREDEFINITA, _
              "", "", _
              DescrizionePostazione, "", _
              False, _
              UtenteDominioAssociato, Nothing, Telefono, _
              "", "", "", _
              "", "", EMail, _
              "", "", _
              GUID_NULLO, GUID_NULLO, GUID_NULLO, false, false, GUID_NULLO, _
              GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, _
              GUID_NULLO, GUID_NULLO, GUID_NULLO, "", GUID_NULLO, _
              "", GUID_NULLO, "", _
              NotePostazione, DATA_DUMMY, CustomValues)

        ' On failure, Apply stays enabled and the modified flag stays set, so the values can be
        ' corrected and applied again.
        If SPLocale.ErroreProcedura Then
            MsgBox(SPLocale.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            ValoreRitorno = True
            SwValoriModificati = False
            ' After the parent refresh, Apply is disabled until the next edit calls
            ' ModificaValori.
            FinestraElencoPostazioni300.LeggiRigaTabellaPostazioni(GrigliaPostazioni.SelectedRows(0).Index)
            ButtonApplica.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Public, so code outside this form can mark it as modified too; the load flag check repeats
    ''' the one in the TextChanged handlers so it holds for those callers as well.
    ''' </summary>
    Public Sub ModificaValori()
        If Not SwFinestraInCaricamento Then
            'Abilito il pulsante Applica
            SwValoriModificati = True
            ButtonApplica.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Exports the current workstation, named by the two SID fields, to XML through the shared
    ''' helper; only the last loaded record counts, so unsaved edits in the boxes are not included.
    ''' </summary>
    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click
        Dim ModuloComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
        Dim PercorsoFile As String

        PercorsoFile = Environment.GetFolderPath(Environment.SpecialFolder.Personal)

        ' Only the server, database and the two SIDs are passed; the file location is left to the
        ' helper.
        ModuloComuni.SalvaOggettoPostazioneXML(NomeServer, NomeDataBase, SIDOrganizzazione, SIDPostazione)
    End Sub

    ''' <summary>
    ''' Writes the workstation to an XML file and opens an Outlook draft with that file attached,
    ''' for the user to address and send. Outlook is driven through late-bound COM, so any failure
    ''' (Outlook missing, COM error, attachment error) falls into the single catch and is shown as a
    ''' message.
    ''' </summary>
    Private Sub ButtonInviaA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInviaA.Click
        Dim ModuloComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
        Dim MessaggioErrore As String = ""
        Dim Applicazione_Outlook, mailItem
        Dim NomeFile As String = ""
        Dim NumeroVersionePrincipaleMAPI As Short

        'Verifico se LanleRix Console sia in esecuzione in modaità amministratore, perchè se anche Outlook fosse in esecuzione 
        'in modlaità amministrativa, ci potrebbe essere il rischio che due programmi si parlino senza che il sistema SVIL 
        'abbia dato il suo consenso e quindi il programma potrebbe bloccarsi
        If ModuloComuni.IsAdministrator Then
            ' Exits with a warning only; no file is written and Outlook is not started when the
            ' console runs elevated.
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        Else
            'Salvo l'oggetto Postazione in un file XML all'interno della directory temporanea
            NomeFile = ModuloComuni.SalvaOggettoPostazioneXMLPerAllegatoMail(NomeServer, NomeDataBase, SIDOrganizzazione, SIDPostazione, DescrizionePostazione)
            'Leggo la versione di Outlook installata
            Try
                ' CreateObject starts or attaches to Outlook by ProgID; the members below are
                ' resolved at run time, so a wrong name only fails when it runs, inside this Try.
                Applicazione_Outlook = CreateObject("Outlook.application")
                NumeroVersionePrincipaleMAPI = Val(Applicazione_Outlook.GetNameSpace("MAPI").Application.Version)

                ' Item type 0 is Outlook's mail item; the subject uses the saved description
                ' field, not unsaved text in the box.
                mailItem = Applicazione_Outlook.createitem(0)
                mailItem.Subject = My.Resources.Invio_postazione & ": " & DescrizionePostazione
                ' Attachment type 1 adds the file by value, so the message carries its own copy of
                ' the XML written above.
                mailItem.Attachments.Add(NomeFile, 1)
                ' Display only shows the draft; nothing is sent until the user sends it from
                ' Outlook.
                mailItem.Display
            Catch ExcpErr As Exception
                ' The system's message is added to the localized text, so the user sees the COM or
                ' Outlook reason.
                MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ExcpErr.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Uses the text now in the box, not the saved address, so it works on an address typed but not
    ''' yet applied.
    ''' </summary>
    Private Sub ButtonInviaEMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInviaEMail.Click
        If Trim(TextBoxEMail.Text) <> "" Then
            ' The mailto: URI is handed to the shell, which opens the user's default mail handler;
            ' an empty or blank box does nothing.
            System.Diagnostics.Process.Start("mailto:" & Trim(TextBoxEMail.Text))
        End If
    End Sub

End Class
