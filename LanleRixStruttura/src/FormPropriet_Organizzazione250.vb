''' <summary>
''' Shows and edits the settings of one organization row in the Organizzazioni table.
''' ShowDialogConDati stores the server, database, timeout, organization id and long date format in
''' fields, then opens the form modally. On Load the form localizes its captions and sets the tab
''' order. It then asks the stored-procedure helper which configuration the database runs: for
''' SMALLBUSINESS it removes four tab pages and loads only the reduced data with CaricaDatiLogiXa,
''' and the other listed configurations load everything with CaricaDatiLogiXe. Each action button
''' calls one stored-procedure method on a new SP object, shows its message, and reloads through
''' CaricaDatiLogiXe so captions and enabled states follow the database again.
''' SwAlmenoUnValoreModificato tracks unsaved reference-year edits and is checked when Close is
''' pressed.
''' </summary>
Public Class FormProprietàOrganizzazione250
    ''' <summary>
    ''' Connection parameters from ShowDialogConDati; every query and stored-procedure call in the
    ''' form builds its own connection from these, so they must be set before Load runs.
    ''' </summary>
    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short
    Private VersioneDataBase As Version
    Private SIDOrganizzazione As Guid
    Private DescrizioneOrganizzazione As String
    Private HomeServer As String
    Private CallServer As String
    Private ServerAttuale As String
    ''' <summary>
    ''' Declared Long but filled from GetInt32, so it never holds a value outside the Int32 range.
    ''' </summary>
    Private UltimaChiamataAperta As Long
    Private SospensioneAmministrativa As Boolean
    Private DataSospensioneAmministrativa As DateTime
    Private NoteSospensioneAmministrativa As String
    ''' <summary>
    ''' When the organization is editable, the block flag drives more than its own caption: it also
    ''' enables or disables suspension and the reference-year controls.
    ''' </summary>
    Private BloccoAmministrativo As Boolean
    Private DataBloccoAmministrativo As DateTime
    Private NoteBloccoAmministrativo As String
    Private LoginOperatore As String
    Private DataModifica As DateTime
    ''' <summary>
    ''' Default print form for calls; CaricaModuliStampa selects the list entry whose Guid matches
    ''' it, and the print-form dialog receives it together with the locked flag.
    ''' </summary>
    Private SIDModuloStampaChiamate As Guid
    Private ModuloStampaChiamateBloccato As Boolean
    Private AnnoRiferimentoCorrente As Integer
    ''' <summary>
    ''' Automatic reference-year mode as last read from the database;
    ''' ButtonCambiaAnnoRiferimento_Click compares the check box against it to tell whether the mode
    ''' was changed.
    ''' </summary>
    Private StatoAttualeModificaAnnoRiferimentoAutomatica As Boolean
    ''' <summary>
    ''' Format string passed to Format for every date shown on the form.
    ''' </summary>
    Private FormatoDataOraLunga As String

    ''' <summary>
    ''' Set by the check box and text box change handlers; Load clears it after loading, because
    ''' filling those controls from code can raise the same handlers.
    ''' </summary>
    Private SwAlmenoUnValoreModificato As Boolean = False

    ''' <summary>
    ''' The caller's values are stored before ShowDialog because the Load event raised by ShowDialog
    ''' reads them; the call returns only after the dialog closes.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal Server As String, ByVal DataBase As String,
                                 ByVal ConnTimeOut As Short, ByVal Versione As Version,
                                 ByVal Organizzazione As Guid, ByVal LongDateTimeFormat As String)

        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = Versione
        FormatoDataOraLunga = LongDateTimeFormat
        SIDOrganizzazione = Organizzazione
        Me.ShowDialog()

    End Sub

    ''' <summary>
    ''' Reads the full organization row and refreshes every control from it. If the connection or
    ''' query fails, or no row matches, the fields keep whatever they held before, default values on
    ''' the first load, and the controls are still refreshed from them.
    ''' </summary>
    Private Sub CaricaDatiLogiXe()

        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        Dim CnSQL As New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Dim DrSQL As SqlClient.SqlDataReader = Nothing
        Dim CmdSQL As SqlClient.SqlCommand
        Dim Errore As Boolean
        Dim msgErrore As String
        Dim SQLString As String
        Dim Tmp As String

        Try
            CnSQL.Open()
        Catch ex As Exception
            Errore = True
            msgErrore = ex.Message
        End Try
        If Errore = False Then

            ' The column order here fixes the ordinals 0 to 16 read below; suser_sname turns the
            ' stored operator SID into a login name, and @@ServerName gives the name of the server
            ' answering.
            SQLString = "Select DescrizioneOrganizzazione, HomeServer, CallServer,"
            SQLString += " ModificaAnnoRiferimentoAutomaticamente, AnnoRiferimentoCorrente,"
            SQLString += " UltimaChiamataAperta,"
            SQLString += " SospensioneAmministrativa, DataSospensioneAmministrativa, NoteSospensioneAmministrativa,"
            SQLString += " BloccoAmministrativo, DataBloccoAmministrativo, NoteBloccoAmministrativo,"
            SQLString += " suser_sname(SIDOperatoreModifica) as LoginOperatore,"
            SQLString += " @@ServerName as ServerAttuale, DataModifica,"
            SQLString += " SIDModuloStampaChiamate, ModuloStampaChiamateBloccato"
            SQLString += " from Organizzazioni"
            SQLString += " where SIDOrganizzazione = @SIDOrganizzazione"
            CmdSQL = New SqlClient.SqlCommand(SQLString, CnSQL)
            ' The organization id travels as a parameter, so it never becomes part of the SQL
            ' text.
            CmdSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Try
                DrSQL = CmdSQL.ExecuteReader
            Catch ex As Exception
                Errore = True
                msgErrore = ex.Message
            End Try
            If Errore = False Then
                With DrSQL
                    ' Only the first matching row is read; with no rows every field is left as it
                    ' was.
                    If .HasRows Then
                        .Read()
                        ' Trim removes leading and trailing spaces from the stored text before it
                        ' is shown or compared.
                        DescrizioneOrganizzazione = Trim(.GetString(0))
                        HomeServer = Trim(.GetString(1))
                        CallServer = Trim(.GetString(2))
                        StatoAttualeModificaAnnoRiferimentoAutomatica = .GetBoolean(3)
                        ' The typed getters throw if the column type differs, so GetInt16 and
                        ' GetInt32 here must match the table definition of columns 4 and 5.
                        AnnoRiferimentoCorrente = .GetInt16(4)
                        UltimaChiamataAperta = .GetInt32(5)
                        SospensioneAmministrativa = .GetBoolean(6)
                        ' GetDateTime throws on a NULL column, so an unset date falls back to
                        ' FunzioniRentador.DATA_DUMMY. The label only shows it while the matching
                        ' flag is True.
                        Try
                            DataSospensioneAmministrativa = .GetDateTime(7)
                        Catch ex As Exception
                            DataSospensioneAmministrativa = FunzioniRentador.DATA_DUMMY
                        End Try
                        NoteSospensioneAmministrativa = Trim(.GetString(8))
                        BloccoAmministrativo = .GetBoolean(9)
                        Try
                            DataBloccoAmministrativo = .GetDateTime(10)
                        Catch ex As Exception
                            DataBloccoAmministrativo = FunzioniRentador.DATA_DUMMY
                        End Try
                        NoteBloccoAmministrativo = Trim(.GetString(11))
                        ' GetString throws when column 12 is NULL, so the placeholder ---\--- is
                        ' shown in that case.
                        Try
                            LoginOperatore = Trim(.GetString(12))
                        Catch ex As Exception
                            LoginOperatore = "---\---"
                        End Try
                        ServerAttuale = Trim(.GetString(13))
                        ' Unlike columns 7, 10 and 12, these last columns have no fallback, so a
                        ' NULL in them raises an exception out of this method.
                        DataModifica = .GetDateTime(14)
                        SIDModuloStampaChiamate = .GetGuid(15)
                        ModuloStampaChiamateBloccato = .GetBoolean(16)
                    End If
                End With
            End If
            ' The connection is closed only on the path where it opened, before the controls are
            ' updated and before CaricaModuliStampa opens its own connection.
            CnSQL.Close()

        End If

        LabelCallServer.Text = CallServer

        ' Setting Checked from code can raise CheckedChanged, which also toggles
        ' TextBoxAnnoRiferimento and sets the unsaved-edit flag; the branches below then set
        ' Enabled explicitly.
        CheckBoxModificaAutomaticaAnnoRiferimento.Checked = StatoAttualeModificaAnnoRiferimentoAutomatica

        ' Aggiornata condizione if per evitare di disabilitare tutti gli elementi se i server sono uguali e HomeServer è stringa vuota 
        ' aggiornata per il RM2000091
        If HomeServer = ServerAttuale Or HomeServer = "" Then

            ButtonImpostaBlocco.Enabled = True
            ButtonImpostaSospensione.Enabled = True
            ButtonModificaCallServer.Enabled = True
            ' Replica1 makes the organization editable on all servers and is offered only while it
            ' is tied to this server; Replica2 ties it back to this server and is offered only
            ' while HomeServer is empty.
            If HomeServer = ServerAttuale Then
                Tmp = My.Resources.L_organizzazione_è_modificabile_solo_su_questo_server
                ButtonCambiaStatusReplica1.Enabled = True
                ButtonCambiaStatusReplica2.Enabled = False
            Else
                Tmp = My.Resources.L_organizzazione_è_modificabile_su_tutti_i_server
                ButtonCambiaStatusReplica1.Enabled = False
                ButtonCambiaStatusReplica2.Enabled = True
            End If

            ' While blocked, suspension cannot be toggled and the reference-year controls are
            ' open, with the year text box enabled only in manual mode; with no block they stay
            ' disabled, as the note label asks for a block first.
            If BloccoAmministrativo = True Then
                ButtonImpostaSospensione.Enabled = False
                ' The Imposta or Rimuovi caption only informs the user; the click handlers choose
                ' between setting and removing by whether the date label is empty.
                ButtonImpostaBlocco.Text = My.Resources.Rimuovi
                LabelBloccoAmministrativo.ForeColor = Color.Red
                LabelDataBloccoAmministrativo.Text = Format(DataBloccoAmministrativo, FormatoDataOraLunga)
                ButtonCambiaAnnoRiferimento.Enabled = True
                CheckBoxModificaAutomaticaAnnoRiferimento.Enabled = True
                If StatoAttualeModificaAnnoRiferimentoAutomatica = False Then
                    TextBoxAnnoRiferimento.Enabled = True
                Else
                    TextBoxAnnoRiferimento.Enabled = False
                End If
            Else
                ButtonImpostaSospensione.Enabled = True
                ButtonImpostaBlocco.Text = My.Resources.Imposta
                LabelBloccoAmministrativo.ForeColor = Color.Black
                LabelDataBloccoAmministrativo.Text = ""
                ButtonCambiaAnnoRiferimento.Enabled = False
                CheckBoxModificaAutomaticaAnnoRiferimento.Enabled = False
                TextBoxAnnoRiferimento.Enabled = False
            End If
            ' Suspension is shown the same way as the block: red label and date while active,
            ' black label and empty date otherwise.
            If SospensioneAmministrativa = True Then
                ButtonImpostaSospensione.Text = My.Resources.Rimuovi
                LabelSospensioneAmministrativa.ForeColor = Color.Red
                LabelDataSospensioneAmministrativa.Text = Format(DataSospensioneAmministrativa, FormatoDataOraLunga)
            Else
                ButtonImpostaSospensione.Text = My.Resources.Imposta
                LabelSospensioneAmministrativa.ForeColor = Color.Black
                LabelDataSospensioneAmministrativa.Text = ""
            End If
        Else
            ' In the read-only case every action control is disabled, but block and suspension
            ' state are still shown as in the editable branch.
            Tmp = My.Resources.L_organizzazione_è_di_sola_lettura
            ButtonImpostaBlocco.Enabled = False
            ButtonImpostaSospensione.Enabled = False
            CheckBoxModificaAutomaticaAnnoRiferimento.Enabled = False
            TextBoxAnnoRiferimento.Enabled = False
            ButtonCambiaAnnoRiferimento.Enabled = False
            ButtonModificaCallServer.Enabled = False
            ButtonCambiaStatusReplica1.Enabled = False
            ButtonCambiaStatusReplica2.Enabled = False
            If BloccoAmministrativo = True Then
                ButtonImpostaBlocco.Text = My.Resources.Rimuovi
                LabelBloccoAmministrativo.ForeColor = Color.Red
                LabelDataBloccoAmministrativo.Text = Format(DataBloccoAmministrativo, FormatoDataOraLunga)
            Else
                ButtonImpostaBlocco.Text = My.Resources.Imposta
                LabelBloccoAmministrativo.ForeColor = Color.Black
                LabelDataBloccoAmministrativo.Text = ""
            End If
            If SospensioneAmministrativa = True Then
                ButtonImpostaSospensione.Text = My.Resources.Rimuovi
                LabelSospensioneAmministrativa.ForeColor = Color.Red
                LabelDataSospensioneAmministrativa.Text = Format(DataSospensioneAmministrativa, FormatoDataOraLunga)
            Else
                ButtonImpostaSospensione.Text = My.Resources.Imposta
                LabelSospensioneAmministrativa.ForeColor = Color.Black
                LabelDataSospensioneAmministrativa.Text = ""
            End If
        End If

        ' Numbers are assigned to Text through implicit string conversion; changing the year text
        ' here can raise TextChanged.
        TextBoxAnnoRiferimento.Text = AnnoRiferimentoCorrente
        LabelUltimaChiamataAperta.Text = UltimaChiamataAperta

        ' When nothing was read the description is still Nothing, so the title is just the
        ' parenthesized resource text.
        Me.Text = DescrizioneOrganizzazione + " (" + My.Resources.Proprietà + ")"
        LabelDataModifica.Text = Format(DataModifica, FormatoDataOraLunga)
        LabelLoginOperatore.Text = LoginOperatore
        LabelNoteBloccoAmministrativo.Text = NoteBloccoAmministrativo
        LabelNoteSospensioneAmministrativa.Text = NoteSospensioneAmministrativa

        ' The label names the current server, because the call-server button hands call opening to
        ' the server this form is connected to.
        LabelImpostaCallServer.Text = My.Resources.Delega_il_server_corrente +
                                      " (" + ServerAttuale + ") " + My.Resources.all_apertura_delle_chiamate
        ' Tmp receives a value in every branch above, so the replica status label always gets a
        ' message.
        LabelStatusReplica.Text = Tmp

        ' Checked is set before CaricaModuliStampa, which clears it again if the stored print form
        ' is not among the listed ones.
        CheckBoxModuloStampaChiamateBloccato.Checked = ModuloStampaChiamateBloccato
        CaricaModuliStampa()

    End Sub

    ''' <summary>
    ''' Reduced load for the SMALLBUSINESS configuration: reads only the description, last operator
    ''' and change date, and leaves the controls on the removed tab pages untouched.
    ''' </summary>
    Private Sub CaricaDatiLogiXa()

        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        Dim CnSQL As New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Dim DrSQL As SqlClient.SqlDataReader = Nothing
        Dim CmdSQL As SqlClient.SqlCommand
        Dim Errore As Boolean
        Dim msgErrore As String
        Dim SQLString As String

        Try
            CnSQL.Open()
        Catch ex As Exception
            Errore = True
            msgErrore = ex.Message
        End Try
        If Errore = False Then

            ' Ordinals 0 to 2 below follow this column order.
            SQLString = "Select DescrizioneOrganizzazione,"
            SQLString += " suser_sname(SIDOperatoreModifica) as LoginOperatore, DataModifica"
            SQLString += " from Organizzazioni"
            SQLString += " where SIDOrganizzazione = @SIDOrganizzazione"
            CmdSQL = New SqlClient.SqlCommand(SQLString, CnSQL)
            CmdSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Try
                DrSQL = CmdSQL.ExecuteReader
            Catch ex As Exception
                Errore = True
                msgErrore = ex.Message
            End Try
            If Errore = False Then
                With DrSQL
                    If .HasRows Then
                        .Read()
                        DescrizioneOrganizzazione = Trim(.GetString(0))
                        Try
                            LoginOperatore = Trim(.GetString(1))
                        Catch ex As Exception
                            LoginOperatore = "---\---"
                        End Try
                        ' DataModifica has no fallback here either, so a NULL raises an exception
                        ' out of this method.
                        DataModifica = .GetDateTime(2)
                    End If
                End With
            End If
            CnSQL.Close()

        End If

        ' Only the title and the last-change labels are refreshed, the same way as at the end of
        ' CaricaDatiLogiXe.
        Me.Text = DescrizioneOrganizzazione + " (" + My.Resources.Proprietà + ")"
        LabelDataModifica.Text = Format(DataModifica, FormatoDataOraLunga)
        LabelLoginOperatore.Text = LoginOperatore

    End Sub

    ''' <summary>
    ''' Rebuilds the print-form list. Entry 0 is always "not defined", tagged with
    ''' FunzioniRentador.GUID_NULLO, followed by the call-type forms ordered by description.
    ''' </summary>
    Public Sub CaricaModuliStampa()

        ' parametri connessione al DB
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        Dim CnSQL As SqlClient.SqlConnection
        Dim CmdSQL As SqlClient.SqlCommand
        Dim DrSQL As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim msgErrore As String
        Dim SQLString As String
        Dim ModuloStampaChiamateTrovato As Boolean = False
        ' Icone
        Dim rcImmagine As ImageControls.ImageControlItem
        Dim rcIcone As New LanleRix.IconeHardware.Icone

        ' The list is cleared first so that repeated calls, such as after the print-form dialog,
        ' do not duplicate entries.
        ImageComboModuliStampaChiamate.Clear()
        ' inserisci la voce di default "non definito"
        rcImmagine = New ImageControls.ImageControlItem
        rcImmagine.Image = rcIcone.ImageListDinamica.Images(rcIcone.IMMAGINE_MODULO_STAMPA)
        rcImmagine.Text = My.Resources.Modulo_non_definito
        rcImmagine.Tag = FunzioniRentador.GUID_NULLO
        ImageComboModuliStampaChiamate.AddItem(rcImmagine)

        ' A separate connection is opened here because this method is also called on its own after
        ' the print-form dialog closes.
        CnSQL = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            CnSQL.Open()
        Catch ex As Exception
            Errore = True
            msgErrore = ex.Message
        End Try

        ' Carica le informazioni
        If Errore = False Then
            SQLString = "Select SIDModuloStampa, DescrizioneModuloStampa, PaginaWidth, PaginaHeight"
            SQLString &= " from ModuliStampa"
            ' The TipoModulo value is concatenated into the SQL text, limiting the list to generic
            ' ticket print forms.
            SQLString &= " where TipoModulo = " & LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO
            SQLString &= " order by DescrizioneModuloStampa"
        Else
            ' Unlike the loaders, a connection failure here is reported to the user.
            MsgBox(msgErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Dim rcGuid As Guid
        Dim Descrizione As String
        Dim PaginaWidth As Integer
        Dim PaginaHeight As Integer

        ' The reader is created whether or not the connection opened; an exception here sets
        ' Errore and leads to the access-denied entry below.
        CmdSQL = New SqlClient.SqlCommand(SQLString, CnSQL)
        Try
            DrSQL = CmdSQL.ExecuteReader
        Catch ex As Exception
            Errore = True
            msgErrore = ex.Message
        End Try

        If Errore = False Then
            With DrSQL
                If .HasRows Then
                    ' Index 0 is the not-defined entry added above and each row adds exactly one
                    ' entry, so i always equals the index of the entry just added; if the stored
                    ' form comes back as the third row it sits at index 3 and is selected there.
                    Dim i As Integer = 1
                    While .Read()
                        rcGuid = .GetGuid(0)
                        Descrizione = Trim(.GetString(1))
                        PaginaWidth = .GetInt32(2)
                        PaginaHeight = .GetInt32(3)

                        rcImmagine = New ImageControls.ImageControlItem
                        rcImmagine.Image = rcIcone.ImageListDinamica.Images(rcIcone.IMMAGINE_MODULO_STAMPA)
                        ' Each entry reads as description followed by page size, for example
                        ' "Ticket (210 x 297)" for a width of 210 and a height of 297.
                        rcImmagine.Text = Descrizione & " (" & PaginaWidth & " x " & PaginaHeight & ")"
                        rcImmagine.Tag = rcGuid
                        ImageComboModuliStampaChiamate.AddItem(rcImmagine)

                        ' The Guids are compared through their string forms; a match selects that
                        ' entry and records that the stored form was found.
                        If rcGuid.ToString = SIDModuloStampaChiamate.ToString Then
                            ModuloStampaChiamateTrovato = True
                            ImageComboModuliStampaChiamate.SelectedIndex = i
                        End If
                        i += 1
                    End While
                End If
                .Close()
            End With
            ' When the stored form is not in the list, the not-defined entry is selected and the
            ' locked check box is cleared, so the form never shows a lock on a form it cannot
            ' display.
            If ModuloStampaChiamateTrovato = False Then
                ImageComboModuliStampaChiamate.SelectedIndex = 0
                CheckBoxModuloStampaChiamateBloccato.Checked = False
            End If
        Else
            ' On failure the list is replaced by a single access-denied entry that keeps the
            ' current form id as its Tag, and the list is disabled so no other selection can be
            ' made.
            ImageComboModuliStampaChiamate.Clear()
            ' inserisci la voce "accesso negato"
            rcImmagine = New ImageControls.ImageControlItem
            rcImmagine.Image = rcIcone.ImageListDinamica.Images(rcIcone.IMMAGINE_MODULO_STAMPA_VIETATO)
            rcImmagine.Text = My.Resources.ACCESSO_NEGATO
            rcImmagine.Tag = SIDModuloStampaChiamate
            ImageComboModuliStampaChiamate.AddItem(rcImmagine)
            ImageComboModuliStampaChiamate.SelectedIndex = 0
            ImageComboModuliStampaChiamate.Enabled = False
        End If
        ' Close also runs when opening failed, so this line is reached on every path.
        CnSQL.Close()

    End Sub

    Private Sub FormProprietàOrganizzazione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' This SP is built with server and database and is used only for the configuration query
        ' below.
        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' Localized captions go on first; the loaders then overwrite some of them, such as the
        ' title and the Imposta or Rimuovi button captions.
        GlobalizzaControlli()

        ' Labels and check boxes are given the system control background color.
        LabelBloccoAmministrativo.BackColor = SystemColors.Control
        LabelDataBloccoAmministrativo0.BackColor = SystemColors.Control
        LabelNoteBloccoAmministrativo0.BackColor = SystemColors.Control

        LabelSospensioneAmministrativa.BackColor = SystemColors.Control
        LabelDataSospensioneAmministrativa0.BackColor = SystemColors.Control
        LabelNoteSospensioneAmministrativa0.BackColor = SystemColors.Control

        LabelAnnoRiferimento.BackColor = SystemColors.Control
        LabelUltimaChiamataAperta0.BackColor = SystemColors.Control
        LabelCambiaStatusReplica1.BackColor = SystemColors.Control
        LabelCambiaStatusReplica2.BackColor = SystemColors.Control
        LabelImpostaCallServer.BackColor = SystemColors.Control

        LabelAvvisoModificaAnnoRiferimento.BackColor = SystemColors.Control

        LabelCallServer0.BackColor = SystemColors.Control
        LabelDataUltimaModifica0.BackColor = SystemColors.Control
        LabelOperatoreUltimaModifica0.BackColor = SystemColors.Control
        CheckBoxModificaAutomaticaAnnoRiferimento.BackColor = SystemColors.Control
        LabelModuloStampaChiamate.BackColor = SystemColors.Control
        CheckBoxModuloStampaChiamateBloccato.BackColor = SystemColors.Control

        ' Tab indexes are handed out in sequence from 0, so the order of these assignments is the
        ' keyboard order; a new control must be placed where it should fall.
        Dim ContaTab As Integer = 0
        TabControlOrganizzazione.TabIndex = ContaTab
        ContaTab += 1
        ButtonImpostaBlocco.TabIndex = ContaTab
        ContaTab += 1
        ButtonImpostaSospensione.TabIndex = ContaTab
        ContaTab += 1
        CheckBoxModificaAutomaticaAnnoRiferimento.TabIndex = ContaTab
        ContaTab += 1
        TextBoxAnnoRiferimento.TabIndex = ContaTab
        ContaTab += 1
        ButtonCambiaAnnoRiferimento.TabIndex = ContaTab
        ContaTab += 1
        ImageComboModuliStampaChiamate.TabIndex = ContaTab
        ContaTab += 1
        CheckBoxModuloStampaChiamateBloccato.TabIndex = ContaTab
        ContaTab += 1
        ButtonImpostaModuliStampa.TabIndex = ContaTab
        ContaTab += 1
        ButtonCambiaStatusReplica1.TabIndex = ContaTab
        ContaTab += 1
        ButtonCambiaStatusReplica2.TabIndex = ContaTab
        ContaTab += 1
        ButtonModificaCallServer.TabIndex = ContaTab
        ContaTab += 1
        ButtonHelp.TabIndex = ContaTab
        ContaTab += 1
        ButtonChiudi.TabIndex = ContaTab

        ' The configuration decides both which loader runs and which parts of the form remain; a
        ' value not listed here loads nothing.
        Select Case SP.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDataBase)
            Case StoredProcedures.ConfigurazioneLanleRix.ENTERPRISE
                CaricaDatiLogiXe()
            Case StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS
                ' Disposing a tab page removes it from the tab control, so the block, suspension,
                ' calls and replica pages disappear before the reduced data is loaded.
                TabPageBlocco.Dispose()
                TabPageSospensione.Dispose()
                TabPageChiamate.Dispose()
                TabPageReplica.Dispose()
                CaricaDatiLogiXa()
            Case StoredProcedures.ConfigurazioneLanleRix.STANDARD
                CaricaDatiLogiXe()
                ' STANDARD loads full data but hides the replica and call-server controls, so
                ' those actions are not reachable.
                LabelCambiaStatusReplica1.Visible = False
                ButtonCambiaStatusReplica1.Visible = False
                LabelCambiaStatusReplica2.Visible = False
                ButtonCambiaStatusReplica2.Visible = False
                LabelCallServer0.Visible = False
                LabelCallServer.Visible = False
                LabelImpostaCallServer.Visible = False
                ButtonModificaCallServer.Visible = False
            Case StoredProcedures.ConfigurazioneLanleRix.DEMO
                CaricaDatiLogiXe()
        End Select

        ' TabPage0 is removed in every configuration; the unsaved-edit flag is then reset because
        ' loading can set it through the change handlers.
        TabPage0.Dispose()
        SwAlmenoUnValoreModificato = False

    End Sub

    ''' <summary>
    ''' Public, and sets only captions from resources; the values and the block and suspension
    ''' captions come later from the loaders.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Proprietà_organizzazione
        TabPageChiamate.Text = My.Resources.Chiamate
        TabPageSospensione.Text = My.Resources.Sospensione
        TabPageBlocco.Text = My.Resources.Blocco
        TabPageReplica.Text = My.Resources.Repliche
        TabPageUltimaModifica.Text = My.Resources.Ultima_modifica

        LabelUltimaChiamataAperta0.Text = My.Resources.Ultima_chiamata_aperta
        LabelModuloStampaChiamate.Text = My.Resources.Modulo_di_stampa_predefinito
        CheckBoxModuloStampaChiamateBloccato.Text = My.Resources.Modulo_bloccato
        ButtonImpostaModuliStampa.Text = My.Resources.Imposta
        CheckBoxModificaAutomaticaAnnoRiferimento.Text = My.Resources.Modifica_automatica_dell_anno_di_riferimento
        LabelAnnoRiferimento.Text = My.Resources.Anno_riferimento
        ButtonCambiaAnnoRiferimento.Text = My.Resources.Imposta
        LabelAvvisoModificaAnnoRiferimento.Text = My.Resources.NOTA_Per_modificare_la_gestione_dell_anno_di_riferimento_occorre_prima_bloccare_l_organizzazione

        LabelSospensioneAmministrativa.Text = My.Resources.Sospensione_amministrativa
        ButtonImpostaSospensione.Text = My.Resources.Imposta
        LabelDataSospensioneAmministrativa0.Text = My.Resources.Data_sospensione
        LabelNoteSospensioneAmministrativa0.Text = My.Resources.Note_sospensione

        LabelBloccoAmministrativo.Text = My.Resources.Blocco_amministrativo
        ButtonImpostaBlocco.Text = My.Resources.Imposta
        LabelDataBloccoAmministrativo0.Text = My.Resources.Data_blocco
        LabelNoteBloccoAmministrativo0.Text = My.Resources.Note_blocco

        LabelCambiaStatusReplica1.Text = My.Resources.Imposta_come_modificabile_su_tutti_i_server
        ButtonCambiaStatusReplica1.Text = My.Resources.Esegui
        LabelCambiaStatusReplica2.Text = My.Resources.Imposta_come_modificabile_solo_su_questo_server
        ButtonCambiaStatusReplica2.Text = My.Resources.Esegui

        LabelImpostaCallServer.Text = My.Resources.Apri_le_chiamate_su
        ButtonModificaCallServer.Text = My.Resources.Esegui
        LabelCallServer0.Text = My.Resources.Server_delegato_per_l_apertura_delle_chiamate

        LabelDataUltimaModifica0.Text = My.Resources.Data_ultima_modifica
        LabelOperatoreUltimaModifica0.Text = My.Resources.Operatore_ultima_modifica

        ButtonChiudi.Text = My.Resources.Chiudi

    End Sub

    ''' <summary>
    ''' Pending reference-year edits are never saved here: OK discards them and closes, Cancel keeps
    ''' the form open.
    ''' </summary>
    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click

        If SwAlmenoUnValoreModificato = True Then
            If MsgBox(My.Resources.Esistono_delle_modifiche_all_organizzazione_che_non_sono_state_salvate_Premere_Annulla_per_tornare_indietro_oppure_OK_per_confermare_l_abbandono, MsgBoxStyle.OkCancel + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Ok Then
                Me.Close()
            End If
        Else
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' An empty block date label means no block is active, so the dialog to set one opens;
    ''' otherwise the block is removed straight away with no confirmation. Both paths reload, which
    ''' is how a block set in the dialog becomes visible.
    ''' </summary>
    Private Sub ButtonImpostaBlocco_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonImpostaBlocco.Click

        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        Dim formImpostaBlocco As New FormProprietàOrganizzazioneImpostaBlocco

        If Trim(LabelDataBloccoAmministrativo.Text) = "" Then
            formImpostaBlocco.ShowDialogConDati(NomeServer, NomeDataBase,
                                                ConnectionTimeOut, SIDOrganizzazione)
        Else
            SP.SPOrganizzazioneEliminaBlocco(NomeServer, NomeDataBase, False, SIDOrganizzazione)
            If SP.ErroreProcedura = False Then
                ' The procedure's description text is shown on success too, as an information
                ' message; ErroreProcedura only chooses the icon and the caption.
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.OkOnly + MsgBoxStyle.Information,
                    My.Resources.Blocco_amministrativo)
            Else
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical,
                    My.Resources.Attenzione)
            End If
        End If

        CaricaDatiLogiXe()

    End Sub

    ''' <summary>
    ''' Same pattern as the block: an empty suspension date opens the dialog, otherwise the
    ''' suspension is removed straight away, and the form is reloaded in both cases.
    ''' </summary>
    Private Sub ButtonImpostaSospensione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonImpostaSospensione.Click

        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        Dim formImpostaSospensione As New FormProprietàOrganizzazioneImpostaSospensione

        If Trim(LabelDataSospensioneAmministrativa.Text) = "" Then
            formImpostaSospensione.ShowDialogConDati(NomeServer, NomeDataBase,
                                                     ConnectionTimeOut, SIDOrganizzazione)
        Else
            SP.SPOrganizzazioneEliminaSospensione(NomeServer, NomeDataBase, False, SIDOrganizzazione)
            If SP.ErroreProcedura = False Then
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.OkOnly + MsgBoxStyle.Information,
                    My.Resources.Sospensione_amministrativa)
            Else
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical,
                    My.Resources.Attenzione)
            End If
        End If

        CaricaDatiLogiXe()

    End Sub

    ''' <summary>
    ''' Sends up to two independent changes, first the automatic or manual mode and then the manual
    ''' year, and reports when neither applies.
    ''' </summary>
    Private Sub ButtonCambiaAnnoRiferimento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCambiaAnnoRiferimento.Click

        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        Dim Modificato As Boolean

        Modificato = False
        ' The mode is sent only when the check box differs from the value last read from the
        ' database.
        If StatoAttualeModificaAnnoRiferimentoAutomatica <> CheckBoxModificaAutomaticaAnnoRiferimento.Checked Then
            Modificato = True
            SP.SPOrganizzazioneModificaAutomatismoAnnoRiferimento(NomeServer, NomeDataBase, SIDOrganizzazione,
                                                                  CheckBoxModificaAutomaticaAnnoRiferimento.Checked)
            If SP.ErroreProcedura = False Then
                If CheckBoxModificaAutomaticaAnnoRiferimento.Checked Then
                    MsgBox(My.Resources.La_modifica_dell_anno_di_riferimento_per_le_chiamate_di_assistenza_è_stata_impostata_in_modalità_automatica, MsgBoxStyle.OkOnly + MsgBoxStyle.Information,
                        My.Resources.Attenzione)
                Else
                    MsgBox(My.Resources.La_modifica_dell_anno_di_riferimento_per_le_chiamate_di_assistenza_è_stata_impostata_in_modalità_manuale, MsgBoxStyle.OkOnly + MsgBoxStyle.Information,
                        My.Resources.Attenzione)
                End If
            Else
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical,
                    My.Resources.Attenzione)
            End If
        End If

        ' The year is sent only in manual mode and only when it differs from the stored value; Val
        ' reads the leading number, so "123abc" gives 123 and text with no leading digits gives 0.
        If Not CheckBoxModificaAutomaticaAnnoRiferimento.Checked And _
           Not AnnoRiferimentoCorrente = Val(TextBoxAnnoRiferimento.Text) Then
            ' The field is updated before the call, so it holds the new year even if the procedure
            ' reports an error, until the reload below reads the database again.
            AnnoRiferimentoCorrente = Val(TextBoxAnnoRiferimento.Text)
            Modificato = True
            SP.SPOrganizzazioneModificaAnnoRiferimentoManuale(NomeServer, NomeDataBase, SIDOrganizzazione,
                                                              AnnoRiferimentoCorrente)
            If SP.ErroreProcedura = False Then
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.OkOnly + MsgBoxStyle.Information,
                    My.Resources.Attenzione)
            Else
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical,
                    My.Resources.Attenzione)
            End If
        End If

        ' A reload runs only when something was sent, after a reminder that the block is not
        ' lifted automatically.
        If Modificato = False Then
            MsgBox(My.Resources.Nessun_valore_è_stato_modificato, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation,
            My.Resources.Attenzione)
        Else
            MsgBox(My.Resources.Il_blocco_dell_organizzazione_non_viene_rimosso_automaticamente_Se_si_desidera_ripristinare_le_funzionalità_complete_dell_organizzazione_questo_andrà_rimosso_manualmente, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation,
            My.Resources.Attenzione)
            CaricaDatiLogiXe()
        End If

        ' The flag is cleared only after the reload, because refilling the controls can set it
        ' again; with no change it stays as it was.
        If Modificato = True Then
            SwAlmenoUnValoreModificato = False
        End If


    End Sub

    ''' <summary>
    ''' Sends the replica status change with no confirmation and reloads to show the new editing
    ''' state.
    ''' </summary>
    Private Sub ButtonCambiaStatusReplica1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCambiaStatusReplica1.Click

        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        SP.SPReplicaOrganizzazioneCambiaStatus(NomeServer, NomeDataBase, False, SIDOrganizzazione)
        If SP.ErroreProcedura = False Then
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.OkOnly + MsgBoxStyle.Information,
                My.Resources.Cambia_stato_replica)
        Else
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical,
                My.Resources.Attenzione)
        End If

        CaricaDatiLogiXe()

    End Sub

    ''' <summary>
    ''' Asks for confirmation first; answering No changes nothing and skips the reload.
    ''' </summary>
    Private Sub ButtonCambiaStatusReplica2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCambiaStatusReplica2.Click

        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        If MsgBox(My.Resources.Attenzione + " " +
                  My.Resources.Con_questa_operazione_il_server_corrente_diventerà_l_unico_server_delegato_per_l_apertura_dei_ticket_di_assistenza + ". " +
                  My.Resources.Per_avere_maggiori_informazioni_sul_funzionamento_di_un_server_delegato_è_possibile_consultare_la_guida_in_linea + ". " +
                  My.Resources.Vuoi_proseguire,
                  MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Cambia_stato_replica) = MsgBoxResult.Yes Then
            SP.SPReplicaOrganizzazioneCambiaStatus(NomeServer, NomeDataBase, False, SIDOrganizzazione)
            If SP.ErroreProcedura = False Then
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.OkOnly + MsgBoxStyle.Information,
                        My.Resources.Cambia_stato_replica)
            Else
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical,
                        My.Resources.Attenzione)
            End If
            CaricaDatiLogiXe()
        End If

    End Sub

    ''' <summary>
    ''' Calls the ticket-server procedure with an empty server name, then reloads so LabelCallServer
    ''' shows the resulting call server.
    ''' </summary>
    Private Sub ButtonModificaCallServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonModificaCallServer.Click

        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        SP.SPReplicaOrganizzazioneCambiaTicketServer(NomeServer, NomeDataBase, False, SIDOrganizzazione, "")
        If SP.ErroreProcedura = False Then
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.OkOnly + MsgBoxStyle.Information,
                My.Resources.Attenzione)
        Else
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical,
                My.Resources.Attenzione)
        End If
        CaricaDatiLogiXe()

    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click

        Dim SP As New StoredProcedures.Help35
        Dim MC As New ModuliComuni.ModuliComuni(30)

        ' Opens the help file at the organization-properties topic, with this form as the owner.
        MC.ShowHelp(Me, SP.HelpFile, HelpNavigator.Topic, SP.TPAssetSchedeOrganizzazione)

    End Sub

    ''' <summary>
    ''' The dialog receives the current print form and locked flag; afterwards the check box is
    ''' reset from the field and the list is rebuilt so forms added in the dialog appear.
    ''' </summary>
    Private Sub ButtonImpostaModuliStampa_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonImpostaModuliStampa.Click

        Dim FormModuli As New FormProprietàOrganizzazioneImpostaModuliStampa

        FormModuli.ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO, _
                                     SIDOrganizzazione, SIDModuloStampaChiamate, ModuloStampaChiamateBloccato)
        CheckBoxModuloStampaChiamateBloccato.Checked = ModuloStampaChiamateBloccato
        CaricaModuliStampa()

    End Sub

    ''' <summary>
    ''' Any change, whether from the user or from code while loading, marks unsaved edits and leaves
    ''' the year text box enabled only in manual mode.
    ''' </summary>
    Private Sub CheckBoxModificaAutomaticaAnnoRiferimento_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxModificaAutomaticaAnnoRiferimento.CheckedChanged

        SwAlmenoUnValoreModificato = True
        If CheckBoxModificaAutomaticaAnnoRiferimento.Checked = True Then
            TextBoxAnnoRiferimento.Enabled = False
        Else
            TextBoxAnnoRiferimento.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Any change to the year text marks unsaved edits, including text set by the loaders.
    ''' </summary>
    Private Sub TextBoxAnnoRiferimento_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxAnnoRiferimento.TextChanged
        SwAlmenoUnValoreModificato = True
    End Sub
End Class
