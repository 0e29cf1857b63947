' Shows and edits the properties of one organization. ShowDialogConDati stores the connection
' settings, the long date format and the organization GUID in fields, then opens the modal form.
' The Load handler localizes the controls and sets the tab order. It then calls
' CaricaDatiLanleRixAsset before CaricaDatiLanleRixEnterprise; both fill fields from the
' Organizzazioni row and push them into the controls. Which buttons are enabled comes from
' comparing the server that answered the query with the home server and the delegated servers
' stored in the row. Every action button runs one stored-procedure call, shows its outcome in a
' message box and reloads the data, so the controls always reflect the database rather than local
' edits.
Imports LanleRix.ModuliStampa.TipoModulo
Imports LanleRix.ImageControls.ImageControls
Imports LanleRix.ModuliComuni.FunzioniRentador
Imports System.Windows.Forms.Form
Imports System.Data.SqlClient

Public Class FormProprietàOrganizzazione300

    'Parametri Form
    Private NomeServer As String
    ''' <summary>
    ''' Connection settings are set only by ShowDialogConDati, and every loader and button handler
    ''' builds its own connection from them, so they must be assigned before the form loads.
    ''' </summary>
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short

    'Proprietà DB
    Private VersioneDataBase_internal As System.Version

    'Dati Organizzazione
    Private SIDOrganizzazione As System.Guid = GUID_NULLO
    ''' <summary>
    ''' Organization fields are filled by the two loaders. Each keeps its previous value when a
    ''' query fails or returns no row, so after an error the controls show the last good values or
    ''' these initial defaults.
    ''' </summary>
    Private DescrizioneOrganizzazione As String = ""
    ''' <summary>
    ''' AttivaLogHardware, AttivaLogIPv4 and AttivaLogIPv6 are read only by CaricaDatiLanleRixAsset.
    ''' The IPv4 and IPv6 flags are read only when the database version is 3.0.1 or later.
    ''' </summary>
    Private AttivaLogHardware As Boolean = False
    ''' <summary>
    ''' On older databases the IPv4 and IPv6 flags stay False and are never read from the row.
    ''' </summary>
    Private AttivaLogIPv4 As Boolean = False
    Private AttivaLogIPv6 As Boolean = False
    Private AttivaLogChiamate As Boolean = False
    Private ServerAttuale_internal As String = ""
    ''' <summary>
    ''' An empty HomeServer makes the organization editable on every server, and a non-empty one
    ''' that differs from the current server makes the form read-only.
    ''' </summary>
    Private HomeServer_internal As String = ""
    ''' <summary>
    ''' Delegated servers for opening, modifying and suspending calls and for modifying hardware.
    ''' Each Imposta button is enabled only while its delegated server differs from the current one.
    ''' </summary>
    Private CallServer_internal As String = ""
    Private CallServerModifica_internal As String = ""
    Private CallServerSospensione_internal As String = ""
    Private HardwareServerModifica_internal As String = ""
    ''' <summary>
    ''' Declared as Long but filled with GetInt32, so the column is read as a 32-bit int and
    ''' widened.
    ''' </summary>
    Private UltimaChiamataAperta As Long = 0
    Private SospensioneAmministrativa As Boolean = False
    ''' <summary>
    ''' DATA_DUMMY is the fallback when the date column cannot be read as a DateTime. A NULL makes
    ''' GetDateTime throw, and the loader catches that.
    ''' </summary>
    Private DataSospensioneAmministrativa As Date = DATA_DUMMY
    Private NoteSospensioneAmministrativa As String = ""
    Private BloccoAmministrativo As Boolean = False
    ''' <summary>
    ''' Same fallback rule as the suspension date. The date label is filled only while the block is
    ''' active.
    ''' </summary>
    Private DataBloccoAmministrativo As Date = DATA_DUMMY
    Private NoteBloccoAmministrativo As String = ""
    ''' <summary>
    ''' suser_sname can return NULL when the stored SID no longer maps to a login. GetString then
    ''' throws, and the loaders store the placeholder "---\---" instead.
    ''' </summary>
    Private LoginOperatore As String = ""
    Private DataModifica As Date = DATA_DUMMY
    ''' <summary>
    ''' Compared by ToString with each row's SIDModuloStampa when the calls template combo is
    ''' rebuilt. An unmatched value, such as GUID_NULLO, leaves the combo on item 0.
    ''' </summary>
    Private SIDModuloStampaChiamate As Guid = GUID_NULLO
    Private ModuloStampaChiamateBloccato As Boolean = False
    ''' <summary>
    ''' Plays the same role for the hardware template combo. It is filled by
    ''' CaricaDatiLanleRixAsset, not by the enterprise loader.
    ''' </summary>
    Private SIDModuloStampaHardware As Guid = GUID_NULLO
    Private ModuloStampaHardwareBloccato As Boolean = False
    ''' <summary>
    ''' Read with GetInt16, so the column must be a smallint; GetInt16 does no conversion from other
    ''' integer types.
    ''' </summary>
    Private AnnoRiferimentoCorrente As Integer = 0

    'Stato modifica anno di riferimento automatica
    Private StatoAttualeModificaAnnoRiferimentoAutomatica As Boolean = False

    ''' <summary>
    ''' Format string used by Strings.Format for every date label: block, suspension and last
    ''' modification.
    ''' </summary>
    Private FormatoDataOraLunga As String = ""

    'Modifiche effettuate dall'utente
    Private SwAlmenoUnValoreModificato As Boolean = False

    ''' <summary>
    ''' Call this instead of ShowDialog, because the Load handler and every loader depend on the
    ''' fields set here. ShowDialog blocks until the form closes, so the caller gets control back
    ''' only after the user leaves the dialog.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal VersioneDB As System.Version, ByVal Organizzazione As System.Guid, ByVal LongDateTimeFormat As String)

        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase_internal = VersioneDB
        FormatoDataOraLunga = LongDateTimeFormat

        SIDOrganizzazione = Organizzazione

        ShowDialog()

    End Sub

    ''' <summary>
    ''' Localization must run before the loaders, because they overwrite texts it sets: the caption,
    ''' the log button captions and the Imposta/Rimuovi captions. The configuration-specific
    ''' disposing also runs after localization, so the disposed tab pages are still alive when their
    ''' texts are assigned.
    ''' </summary>
    Private Sub FormProprietàOrganizzazione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' This instance is used only to read the configuration type. Loaders and handlers create
        ' their own instances.
        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        Dim Livello As Integer = 0


        'globalizza controlli
        GlobalizzaControlli()


        'Rende trasparenti le label con icona, in modo che l'icona non venga mascherata
        LabelBloccoAmministrativo.BackColor = Color.Transparent
        ' The icon labels are made transparent so the icon painted behind them is not covered.
        LabelDataBloccoAmministrativo0.BackColor = Color.Transparent
        LabelNoteBloccoAmministrativo.BackColor = Color.Transparent
        LabelSospensioneAmministrativa.BackColor = Color.Transparent
        LabelDataSospensioneAmministrativa0.BackColor = Color.Transparent
        LabelNoteSospensioneAmministrativa.BackColor = Color.Transparent
        LabelAnnoRiferimento.BackColor = Color.Transparent
        LabelUltimaChiamataAperta0.BackColor = Color.Transparent
        ' These two labels get an opaque white background instead of a transparent one.
        LabelAvvisoModificaAnnoRiferimento.BackColor = Color.White
        LabelStatusReplica.BackColor = Color.White
        LabelCallServer0.BackColor = Color.Transparent
        LabelCallServerModifica0.BackColor = Color.Transparent
        LabelCallServerSospensione0.BackColor = Color.Transparent
        LabelHardwareServerModifica0.BackColor = Color.Transparent
        LabelDataModifica0.BackColor = Color.Transparent
        LabelLoginOperatore0.BackColor = Color.Transparent
        LabelDataModifica0.BackColor = Color.Transparent
        LabelLoginOperatore0.BackColor = Color.Transparent
        CheckBoxModificaAutomaticaAnnoRiferimento.BackColor = Color.Transparent

        LabelModuloStampaChiamate.BackColor = Color.Transparent
        CheckBoxModuloStampaChiamateBloccato.BackColor = Color.Transparent
        LabelModuloStampaHardware.BackColor = Color.Transparent
        CheckBoxModuloStampaHardwareBloccato.BackColor = Color.Transparent


        ' Tab order runs from 0 upward in the listed order, so TabControlOrganizzazione gets 0,
        ' ButtonConfiguraLogHardware 1 and ButtonChiudi ends at 28. Inserting a control in the
        ' middle shifts every later index by one.
        TabControlOrganizzazione.TabIndex = Livello

        Livello += 1
        ButtonConfiguraLogHardware.TabIndex = Livello

        Livello += 1
        ImageComboModuliStampaHardware.TabIndex = Livello

        Livello += 1
        CheckBoxModuloStampaHardwareBloccato.TabIndex = Livello

        Livello += 1
        ButtonImpostaModuliStampaHardware.TabIndex = Livello

        Livello += 1
        ButtonConfigurazioneAvvisiAutomatici.TabIndex = Livello


        Livello += 1
        ButtonConfiguraLogChiamate.TabIndex = Livello

        Livello += 1
        ImageComboModuliStampaChiamate.TabIndex = Livello

        Livello += 1
        CheckBoxModuloStampaChiamateBloccato.TabIndex = Livello

        Livello += 1
        ButtonImpostaModuliStampa.TabIndex = Livello

        Livello += 1
        CheckBoxModificaAutomaticaAnnoRiferimento.TabIndex = Livello

        Livello += 1
        TextBoxAnnoRiferimento.TabIndex = Livello

        Livello += 1
        ButtonCambiaAnnoRiferimento.TabIndex = Livello

        Livello += 1
        ButtonImpostaSospensione.TabIndex = Livello

        Livello += 1
        TextBoxNoteSospensioneAmministrativa.TabIndex = Livello

        Livello += 1
        ButtonImpostaBlocco.TabIndex = Livello

        Livello += 1
        TextBoxNoteBloccoAmministrativo.TabIndex = Livello

        Livello += 1
        ButtonCambiaStatusReplicaTuttiIServer.TabIndex = Livello

        Livello += 1
        ButtonCambiaStatusReplicaSoloQuestoServer.TabIndex = Livello

        Livello += 1
        ButtonImpostaHardwareServerModifica.TabIndex = Livello

        Livello += 1
        TextBoxHardwareServerModifica.TabIndex = Livello

        Livello += 1
        ButtonImpostaCallServer.TabIndex = Livello

        Livello += 1
        TextBoxCallServer.TabIndex = Livello

        Livello += 1
        ButtonImpostaCallServerModifica.TabIndex = Livello

        Livello += 1
        TextBoxCallServerModifica.TabIndex = Livello

        Livello += 1
        ButtonImpostaCallServerSospensione.TabIndex = Livello

        Livello += 1
        TextBoxCallServerSospensione.TabIndex = Livello

        Livello += 1
        ButtonHelp.TabIndex = Livello

        Livello += 1
        ButtonChiudi.TabIndex = Livello

        Dim tipoConf As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        ' The configuration type decides which loaders run and which parts of the form stay
        ' available.
        tipoConf = SP.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDataBase)
        Select Case tipoConf
            Case LanleRix.StoredProcedures.ConfigurazioneLanleRix.ENTERPRISE
                CaricaDatiLanleRixAsset()
                CaricaDatiLanleRixEnterprise()
            ' In the STANDARD configuration both loaders still run, so every field is filled. The
            ' call-related parts are then removed: the block, suspension and calls tabs are
            ' disposed, and the delegated call-server controls are hidden.
            Case LanleRix.StoredProcedures.ConfigurazioneLanleRix.STANDARD
                CaricaDatiLanleRixAsset()
                CaricaDatiLanleRixEnterprise()
                'Serve solo per gli asset, disabilita la parte LanleRix
                TabPageBlocco.Dispose()
                TabPageSospensione.Dispose()
                TabPageChiamate.Dispose()
                ButtonImpostaCallServer.Visible = False
                LabelCallServer0.Visible = False
                TextBoxCallServer.Visible = False
                ButtonImpostaCallServerModifica.Visible = False
                LabelCallServerModifica0.Visible = False
                TextBoxCallServerModifica.Visible = False
                ButtonImpostaCallServerSospensione.Visible = False
                LabelCallServerSospensione0.Visible = False
                TextBoxCallServerSospensione.Visible = False
            Case LanleRix.StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS
                CaricaDatiLanleRixAsset()
                CaricaDatiLanleRixEnterprise()
            Case LanleRix.StoredProcedures.ConfigurazioneLanleRix.STANDARD
                CaricaDatiLanleRixAsset()
                CaricaDatiLanleRixEnterprise()
        End Select

        ' The loaders assign TextBoxAnnoRiferimento.Text and the automatic-year checkbox. That
        ' raises TextChanged and CheckedChanged, whose handlers set the dirty flag, so it is
        ' cleared here to count only the user's own edits.
        SwAlmenoUnValoreModificato = False

    End Sub

    ''' <summary>
    ''' Assigns the resource strings for the current culture to the caption, tab pages, labels and
    ''' buttons. Several of these texts are replaced later by the loaders according to the data.
    ''' </summary>
    Sub GlobalizzaControlli()

        'Organizzazioni##########################################
        Me.Text = My.Resources.Proprietà_organizzazione
        TabPageAsset.Text = My.Resources.Asset
        TabPageChiamate.Text = My.Resources.Chiamate
        TabPageSospensione.Text = My.Resources.Sospensione
        TabPageBlocco.Text = My.Resources.Blocco
        TabPageReplica.Text = My.Resources.Repliche
        ButtonConfiguraLogHardware.Text = My.Resources.Attiva_log_modifiche
        LabelModuloStampaHardware.Text = My.Resources.Modulo_di_stampa_predefinito
        CheckBoxModuloStampaHardwareBloccato.Text = My.Resources.Modulo_bloccato
        ButtonImpostaModuliStampaHardware.Text = My.Resources.Imposta
        ButtonConfigurazioneAvvisiAutomatici.Text = My.Resources.Configurazione_avvisi_automatici
        LabelDataModifica0.Text = My.Resources.Data_ultima_modifica
        LabelLoginOperatore0.Text = My.Resources.Operatore_ultima_modifica
        ButtonConfiguraLogChiamate.Text = My.Resources.Attiva_log_modifiche
        LabelUltimaChiamataAperta0.Text = My.Resources.Ultima_chiamata_aperta
        LabelModuloStampaChiamate.Text = My.Resources.Modulo_di_stampa_predefinito
        CheckBoxModuloStampaChiamateBloccato.Text = My.Resources.Modulo_bloccato
        ButtonImpostaModuliStampa.Text = My.Resources.Imposta
        CheckBoxModificaAutomaticaAnnoRiferimento.Text = My.Resources.Modifica_automatica_dell_anno_di_riferimento
        LabelAnnoRiferimento.Text = My.Resources.Anno_riferimento
        ButtonCambiaAnnoRiferimento.Text = My.Resources.Imposta
        LabelAvvisoModificaAnnoRiferimento.Text = My.Resources.NOTA_Per_modificare_la_gestione_dell_anno_di_riferimento_occorre_prima_bloccare_l_organizzazione
        LabelSospensioneAmministrativa.Text = My.Resources.Sospensione_amministrativa
        LabelDataSospensioneAmministrativa0.Text = My.Resources.Data_sospensione
        ButtonImpostaSospensione.Text = My.Resources.Imposta
        LabelNoteSospensioneAmministrativa.Text = My.Resources.Note_sospensione
        LabelBloccoAmministrativo.Text = My.Resources.Blocco_amministrativo
        LabelDataBloccoAmministrativo0.Text = My.Resources.Data_blocco
        ButtonImpostaBlocco.Text = My.Resources.Imposta
        LabelNoteBloccoAmministrativo.Text = My.Resources.Note_blocco
        ButtonCambiaStatusReplicaTuttiIServer.Text = My.Resources.Imposta_come_modificabile_su_tutti_i_server
        ButtonCambiaStatusReplicaSoloQuestoServer.Text = My.Resources.Imposta_come_modificabile_solo_su_questo_server
        ButtonImpostaCallServer.Text = My.Resources.Delega_il_server_corrente_per_l_apertura_delle_chiamate
        LabelCallServer0.Text = My.Resources.Server_delegato
        ButtonImpostaCallServerModifica.Text = My.Resources.Delega_il_server_corrente_per_la_modifica_delle_chiamate
        LabelCallServerModifica0.Text = My.Resources.Server_delegato
        ButtonImpostaCallServerSospensione.Text = My.Resources.Delega_il_server_corrente_per_la_sospensione_delle_chiamate
        LabelCallServerSospensione0.Text = My.Resources.Server_delegato
        ButtonImpostaHardwareServerModifica.Text = My.Resources.Delega_il_server_corrente_per_la_modifica_degli_oggetti_hardware
        LabelHardwareServerModifica0.Text = My.Resources.Server_delegato

        ButtonChiudi.Text = My.Resources.Chiudi

    End Sub

    ''' <summary>
    ''' Reads the calls, replication, block and suspension data for the organization and recomputes
    ''' which buttons are enabled and what they say. The button handlers call it again after each
    ''' action. Connection and query errors are gathered in Errore/ErrMsg and shown once in a single
    ''' message box; the controls are then refreshed anyway from the fields' current values.
    ''' </summary>
    Private Sub CaricaDatiLanleRixEnterprise()

        Dim CNLanleRix As SqlConnection
        Dim CMLanleRix As SqlCommand
        Dim RDLanleRix As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim StringaSQL As String = ""
        Dim Riga As Integer = 0
        Dim ErrMsg As String = ""
        Dim MessaggioStatus As String = ""

        ' This instance is used only to build the connection string.
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        '**************************************************************
        '***  Carica i dati dal database LanleRix
        '**************************************************************
        CNLanleRix = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        ' A failed Open skips the query entirely, but still reaches the control refresh below.
        Try
            CNLanleRix.Open()
        Catch Eccezione As Exception
            Errore = True
            ErrMsg = Eccezione.Message
        End Try
        If Errore = False Then
            'Costruisce e apre SqlCommand e SqlDataReader per la lettura
            StringaSQL = "Select DescrizioneOrganizzazione, AttivaLogChiamate,"
            ' The third column is @@servername, the name of the instance serving this connection.
            ' It becomes ServerAttuale_internal and drives all the server comparisons.
            StringaSQL &= "   @@servername, HomeServer, CallServer, CallServerModifica, CallServerSospensione, HardwareServerModifica,"
            StringaSQL &= "   ModificaAnnoRiferimentoAutomaticamente, AnnoRiferimentoCorrente,"
            StringaSQL &= "   UltimaChiamataAperta, SospensioneAmministrativa, DataSospensioneAmministrativa, NoteSospensioneAmministrativa,"
            StringaSQL &= "   BloccoAmministrativo, DataBloccoAmministrativo, NoteBloccoAmministrativo,"
            ' suser_sname turns the stored operator SID into a login name, or NULL when it cannot
            ' be resolved.
            StringaSQL &= "   suser_sname(SIDOperatoreModifica) as LoginOperatore,"
            StringaSQL &= "   DataModifica, SIDModuloStampaChiamate, ModuloStampaChiamateBloccato"
            StringaSQL &= " from Organizzazioni"
            ' The organization GUID is passed as a parameter, not concatenated into the text.
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            CMLanleRix = New SqlCommand(StringaSQL, CNLanleRix)
            CMLanleRix.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Try
                RDLanleRix = CMLanleRix.ExecuteReader
            Catch Eccezione As Exception
                Errore = True
                ErrMsg = Eccezione.Message
            End Try
            If Errore = False Then
                With RDLanleRix
                    ' With no matching row every field keeps its previous value, and only the
                    ' reader is closed.
                    If .HasRows Then
                        .Read()
                        ' Riga is the column ordinal and must advance in exactly the order of the
                        ' SELECT list. For example, 0 is DescrizioneOrganizzazione, 2 is
                        ' @@servername, 9 is AnnoRiferimentoCorrente, 15 is
                        ' DataBloccoAmministrativo and 20 is ModuloStampaChiamateBloccato. Adding
                        ' a column in the middle means inserting its read at the same position.
                        Riga = 0
                        DescrizioneOrganizzazione = Trim(.GetString(Riga))
                        Riga += 1
                        AttivaLogChiamate = .GetBoolean(Riga)
                        Riga += 1
                        ServerAttuale_internal = Trim(.GetString(Riga))
                        Riga += 1
                        HomeServer_internal = Trim(.GetString(Riga))
                        Riga += 1
                        CallServer_internal = Trim(.GetString(Riga))
                        Riga += 1
                        CallServerModifica_internal = Trim(.GetString(Riga))
                        Riga += 1
                        CallServerSospensione_internal = Trim(.GetString(Riga))
                        Riga += 1
                        HardwareServerModifica_internal = Trim(.GetString(Riga))
                        Riga += 1
                        StatoAttualeModificaAnnoRiferimentoAutomatica = .GetBoolean(Riga)
                        Riga += 1
                        ' The year column must be smallint to match GetInt16.
                        AnnoRiferimentoCorrente = .GetInt16(Riga)
                        Riga += 1
                        UltimaChiamataAperta = .GetInt32(Riga)
                        Riga += 1
                        SospensioneAmministrativa = .GetBoolean(Riga)
                        Riga += 1
                        ' A NULL suspension date throws in GetDateTime and is replaced by
                        ' DATA_DUMMY. The label still shows a date only while the suspension is
                        ' active.
                        Try
                            DataSospensioneAmministrativa = .GetDateTime(Riga)
                        Catch Eccezione As Exception
                            DataSospensioneAmministrativa = DATA_DUMMY
                        End Try
                        Riga += 1
                        NoteSospensioneAmministrativa = Trim(.GetString(Riga))
                        Riga += 1
                        BloccoAmministrativo = .GetBoolean(Riga)
                        Riga += 1
                        Try
                            DataBloccoAmministrativo = .GetDateTime(Riga)
                        Catch Eccezione As Exception
                            DataBloccoAmministrativo = DATA_DUMMY
                        End Try
                        Riga += 1
                        NoteBloccoAmministrativo = Trim(.GetString(Riga))
                        Riga += 1
                        ' A NULL login from suser_sname lands in the Catch and becomes the
                        ' placeholder.
                        Try
                            LoginOperatore = Trim(.GetString(Riga))
                        Catch Eccezione As Exception
                            LoginOperatore = "---\---"
                        End Try
                        Riga += 1
                        ' DataModifica, the template GUID and the blocked flag are read without a
                        ' fallback, so a NULL in these columns ends up in the catch-all path only
                        ' if the reader throws. Otherwise they overwrite the values set by the
                        ' asset loader.
                        DataModifica = .GetDateTime(Riga)
                        Riga += 1
                        SIDModuloStampaChiamate = .GetGuid(Riga)
                        Riga += 1
                        ModuloStampaChiamateBloccato = .GetBoolean(Riga)
                    End If
                    ' The reader is closed before the connection, since a connection cannot be
                    ' reused while a reader is still open on it.
                    .Close()
                End With
            End If
            CNLanleRix.Close()
        End If

        ' Errors are reported after the connection handling, and the control refresh below runs
        ' anyway.
        If Errore Then
            MsgBox(ErrMsg, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        'Aggiorna i controlli
        TextBoxCallServer.Text = CallServer_internal
        TextBoxCallServerModifica.Text = CallServerModifica_internal
        TextBoxCallServerSospensione.Text = CallServerSospensione_internal
        TextBoxHardwareServerModifica.Text = HardwareServerModifica_internal

        CheckBoxModificaAutomaticaAnnoRiferimento.Checked = StatoAttualeModificaAnnoRiferimentoAutomatica

        'Imposta lo stato del pulsante di modifica
        'Logica server
        If UCase(ServerAttuale_internal) = UCase(HomeServer_internal) Then
            ButtonCambiaStatusReplicaTuttiIServer.Enabled = True
            ButtonCambiaStatusReplicaSoloQuestoServer.Enabled = False
        Else
            ButtonCambiaStatusReplicaTuttiIServer.Enabled = False
            ButtonCambiaStatusReplicaSoloQuestoServer.Enabled = True
        End If


        'Imposta lo stato del server delegato
        'Logica server
        If UCase(ServerAttuale_internal) <> UCase(CallServer_internal) Then
            ButtonImpostaCallServer.Enabled = True
        Else
            ButtonImpostaCallServer.Enabled = False
        End If
        'Logica server
        If UCase(ServerAttuale_internal) <> UCase(CallServerModifica_internal) Then
            ButtonImpostaCallServerModifica.Enabled = True
        Else
            ButtonImpostaCallServerModifica.Enabled = False
        End If

        'Logica server
        If UCase(ServerAttuale_internal) <> UCase(CallServerSospensione_internal) Then
            ButtonImpostaCallServerSospensione.Enabled = True
        Else
            ButtonImpostaCallServerSospensione.Enabled = False
        End If

        'Logica server
        If UCase(ServerAttuale_internal) <> UCase(HardwareServerModifica_internal) Then
            ButtonImpostaHardwareServerModifica.Enabled = True
        Else
            ButtonImpostaHardwareServerModifica.Enabled = False
        End If


        ' This block applies the rule that the organization is editable on the home server, or on
        ' any server when no home server is set. In every other case the else branch disables all
        ' editing.
        If HomeServer_internal = ServerAttuale_internal Or HomeServer_internal = "" Then
            'Logica server
            'Questo server è quello in cui è possibile effettuare modifiche all'organizzazione

            'Blocco e sospensione possono essere modificati
            ButtonImpostaBlocco.Enabled = True
            ButtonImpostaSospensione.Enabled = True

            ' With a home server equal to the current one, the status says the organization is
            ' editable only here. With an empty home server it says all servers may edit it, and
            ' only "only this server" stays available.
            If HomeServer_internal = ServerAttuale_internal Then
                MessaggioStatus = My.Resources.L_organizzazione_è_modificabile_solo_su_questo_server & " (" & HomeServer_internal & ")"
                ButtonCambiaStatusReplicaTuttiIServer.Enabled = True
                ButtonCambiaStatusReplicaSoloQuestoServer.Enabled = False
            Else
                MessaggioStatus = My.Resources.L_organizzazione_è_modificabile_su_tutti_i_server
                ButtonCambiaStatusReplicaTuttiIServer.Enabled = False
                ButtonCambiaStatusReplicaSoloQuestoServer.Enabled = True
            End If

            ' While blocked, the only block action left is removal, and suspension is disabled.
            ' The reference-year controls are enabled only in this state, which matches the note
            ' shown in LabelAvvisoModificaAnnoRiferimento.
            If BloccoAmministrativo = True Then

                'Se bloccata è possibile solo sbloccare
                ButtonImpostaSospensione.Enabled = False

                ButtonImpostaBlocco.Text = My.Resources.Rimuovi
                LabelBloccoAmministrativo.ForeColor = Color.Red
                ' A non-empty LabelDataBloccoAmministrativo is what ButtonImpostaBlocco_Click
                ' reads to choose between removing and setting the block, so this label must stay
                ' empty exactly when no block is active.
                LabelDataBloccoAmministrativo.Text = Strings.Format(DataBloccoAmministrativo, FormatoDataOraLunga)

                ButtonCambiaAnnoRiferimento.Enabled = True
                CheckBoxModificaAutomaticaAnnoRiferimento.Enabled = True
                'Nota: se il flag è abilitato allora è automatica la modifica dell'anno di riferimento e pertanto
                'Anche la textbox è disabilitata e non aggiornabile
                If Not StatoAttualeModificaAnnoRiferimentoAutomatica Then
                    TextBoxAnnoRiferimento.Enabled = True
                Else
                    TextBoxAnnoRiferimento.Enabled = False
                End If
            Else
                'Se non bloccata è possibile sospendere/risospendere a piacere
                ButtonImpostaSospensione.Enabled = True
                ButtonImpostaBlocco.Text = My.Resources.Imposta
                LabelBloccoAmministrativo.ForeColor = Color.Black
                LabelDataBloccoAmministrativo.Text = ""

                ButtonCambiaAnnoRiferimento.Enabled = False
                CheckBoxModificaAutomaticaAnnoRiferimento.Enabled = False
                TextBoxAnnoRiferimento.Enabled = False
            End If

            If SospensioneAmministrativa = True Then

                ButtonImpostaSospensione.Text = My.Resources.Rimuovi
                LabelSospensioneAmministrativa.ForeColor = Color.Red
                ' As with the block date, ButtonImpostaSospensione_Click checks whether this label
                ' is empty to decide between setting and removing the suspension.
                LabelDataSospensioneAmministrativa.Text = Strings.Format(DataSospensioneAmministrativa, FormatoDataOraLunga)

            Else

                ButtonImpostaSospensione.Text = My.Resources.Imposta
                LabelSospensioneAmministrativa.ForeColor = Color.Black
                LabelDataSospensioneAmministrativa.Text = ""

            End If

        Else
            ' Read-only on this server. The message names the home server where changes are
            ' possible. Every editing and delegation button is disabled, but the block and
            ' suspension captions, colors and dates still show the current state.
            MessaggioStatus = My.Resources.L_organizzazione_è_di_sola_lettura & ". " & My.Resources.Il_server_che_ospita_la_versione_modificabile_dell_organizzazione_è & ": " & HomeServer_internal

            'Blocco e sospensione non possono essere modificati
            ButtonImpostaBlocco.Enabled = False
            ButtonImpostaSospensione.Enabled = False
            CheckBoxModificaAutomaticaAnnoRiferimento.Enabled = False
            TextBoxAnnoRiferimento.Enabled = False
            ButtonCambiaAnnoRiferimento.Enabled = False
            ButtonImpostaCallServer.Enabled = False
            ButtonImpostaCallServerModifica.Enabled = False
            ButtonImpostaCallServerSospensione.Enabled = False
            ButtonImpostaHardwareServerModifica.Enabled = False
            ButtonCambiaStatusReplicaSoloQuestoServer.Enabled = False

            If BloccoAmministrativo = True Then

                ButtonImpostaBlocco.Text = My.Resources.Rimuovi
                LabelBloccoAmministrativo.ForeColor = Color.Red
                LabelDataBloccoAmministrativo.Text = Strings.Format(DataBloccoAmministrativo, FormatoDataOraLunga)

            Else

                ButtonImpostaBlocco.Text = My.Resources.Imposta
                LabelBloccoAmministrativo.ForeColor = Color.Black
                LabelDataBloccoAmministrativo.Text = ""

            End If

            If SospensioneAmministrativa = True Then

                ButtonImpostaSospensione.Text = My.Resources.Rimuovi
                LabelSospensioneAmministrativa.ForeColor = Color.Red
                LabelDataSospensioneAmministrativa.Text = Strings.Format(DataSospensioneAmministrativa, FormatoDataOraLunga)

            Else

                ButtonImpostaSospensione.Text = My.Resources.Imposta
                LabelSospensioneAmministrativa.ForeColor = Color.Black
                LabelDataSospensioneAmministrativa.Text = ""

            End If

        End If

        ' The year and last-call labels are refreshed in every branch, including after errors.
        TextBoxAnnoRiferimento.Text = CStr(AnnoRiferimentoCorrente)
        LabelUltimaChiamataAperta.Text = CStr(UltimaChiamataAperta)

        'Aggiorna form
        Me.Text = DescrizioneOrganizzazione & " (" & My.Resources.Proprietà & ")"

        LabelDataModifica.Text = Strings.Format(DataModifica, FormatoDataOraLunga)
        LabelLoginOperatore.Text = LoginOperatore
        TextBoxNoteBloccoAmministrativo.Text = NoteBloccoAmministrativo
        TextBoxNoteSospensioneAmministrativa.Text = NoteSospensioneAmministrativa
        LabelStatusReplica.Text = MessaggioStatus

        ' The checkbox takes the stored value here. CaricaModuliStampaChiamate below can still
        ' clear it when the stored template is not found.
        CheckBoxModuloStampaChiamateBloccato.Checked = ModuloStampaChiamateBloccato

        ' The log button caption offers the opposite of the current state, and
        ' ButtonConfiguraLogChiamate_Click toggles that same field.
        If AttivaLogChiamate Then
            ButtonConfiguraLogChiamate.Text = My.Resources.Disattiva_log_modifiche
        Else
            ButtonConfiguraLogChiamate.Text = My.Resources.Attiva_log_modifiche
        End If

        ' The combo is rebuilt last, so it sees the SIDModuloStampaChiamate value that was just
        ' loaded.
        CaricaModuliStampaChiamate()

    End Sub

    ''' <summary>
    ''' Loads the asset-side settings and the hardware print templates. It also sets the caption,
    ''' modification date and operator, which CaricaDatiLanleRixEnterprise overwrites when run after
    ''' it.
    ''' </summary>
    Private Sub CaricaDatiLanleRixAsset()

        ' Unlike the enterprise loader, this method shows each error as soon as it happens. It
        ' then still refreshes the caption, date, login, log button and hardware combo from the
        ' fields.
        Dim CNLanleRix As SqlConnection
        Dim CMLanleRix As SqlCommand
        Dim RDLanleRix As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim StringaSQL As String

        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        Dim VersioneDB As System.Version
        ' The reduced database version picks which SELECT is used. It is read again on every call.
        VersioneDB = SP.VersioneRidottaDatabase(NomeServer, NomeDataBase)

        '**************************************************************
        '***  Carica i dati dal database LanleRix
        '**************************************************************
        CNLanleRix = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            CNLanleRix.Open()
        Catch Eccezione As Exception
            Errore = True
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Errore = False Then
            ' Databases older than 3.0.1 are queried without the AttivaLogIPv4 and AttivaLogIPv6
            ' columns. For example, 3.0.0 takes this branch, while 3.0.1 and 3.1.0 take the else
            ' branch and also read ordinals 6 and 7.
            If VersioneDB < New System.Version(3, 0, 1) Then
                'Costruisce e apre SqlCommand e SqlDataReader per la lettura
                StringaSQL = "Select DescrizioneOrganizzazione, AttivaLogHardware,"
                StringaSQL &= " SIDModuloStampaHardware, ModuloStampaHardwareBloccato,"
                StringaSQL &= " suser_sname(SIDOperatoreModifica) as LoginOperatore, DataModifica"
                StringaSQL &= " from Organizzazioni"
                StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                CMLanleRix = New SqlClient.SqlCommand(StringaSQL, CNLanleRix)
                CMLanleRix.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Try
                    RDLanleRix = CMLanleRix.ExecuteReader
                Catch Eccezione As Exception
                    Errore = True
                    MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If Errore = False Then
                    With RDLanleRix
                        If .HasRows Then
                            .Read()
                            ' Fixed ordinals follow the SELECT list: 0 is the description, 1 the
                            ' hardware log flag, 2 the template GUID, 3 the blocked flag, 4 the
                            ' login and 5 the modification date.
                            DescrizioneOrganizzazione = Trim(.GetString(0))
                            AttivaLogHardware = .GetBoolean(1)
                            SIDModuloStampaHardware = .GetGuid(2)
                            ModuloStampaHardwareBloccato = .GetBoolean(3)
                            Try
                                ' A NULL from suser_sname makes GetString throw, and the
                                ' placeholder login is used instead.
                                LoginOperatore = Trim(.GetString(4))
                            Catch
                                LoginOperatore = "---\---"
                            End Try
                            DataModifica = .GetDateTime(5)
                        End If
                    End With
                End If
            Else
                'Costruisce e apre SqlCommand e SqlDataReader per la lettura
                StringaSQL = "Select DescrizioneOrganizzazione, AttivaLogHardware,"
                StringaSQL &= " SIDModuloStampaHardware, ModuloStampaHardwareBloccato,"
                ' Compared with the older query, this adds the two IPv4/IPv6 log flags at ordinals
                ' 6 and 7.
                StringaSQL &= " suser_sname(SIDOperatoreModifica) as LoginOperatore, DataModifica, AttivaLogIPv4, AttivaLogIPv6"
                StringaSQL &= " from Organizzazioni"
                StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                CMLanleRix = New SqlClient.SqlCommand(StringaSQL, CNLanleRix)
                CMLanleRix.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Try
                    RDLanleRix = CMLanleRix.ExecuteReader
                Catch Eccezione As Exception
                    Errore = True
                    Dim msg As String = Eccezione.Message
                    MsgBox(msg, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If Errore = False Then
                    With RDLanleRix
                        If .HasRows Then
                            .Read()
                            DescrizioneOrganizzazione = Trim(.GetString(0))
                            AttivaLogHardware = .GetBoolean(1)
                            SIDModuloStampaHardware = .GetGuid(2)
                            ModuloStampaHardwareBloccato = .GetBoolean(3)
                            Try
                                LoginOperatore = Trim(.GetString(4))
                            Catch
                                LoginOperatore = "---\---"
                            End Try
                            DataModifica = .GetDateTime(5)
                            ' These two flags are what ButtonConfiguraLogHardware_Click passes to
                            ' the value-selection dialog.
                            AttivaLogIPv4 = .GetBoolean(6)
                            AttivaLogIPv6 = .GetBoolean(7)
                        End If
                    End With
                End If
            End If

            ' The connection is closed only when it was opened. The reader is left to that close.
            CNLanleRix.Close()
        End If

        'Aggiorna form
        Me.Text = DescrizioneOrganizzazione & " (" & My.Resources.Proprietà & ")"

        ' The modification date and login set here are later replaced by the enterprise loader
        ' when it runs afterwards, as it does in the Load handler.
        LabelDataModifica.Text = Strings.Format(DataModifica, FormatoDataOraLunga)
        LabelLoginOperatore.Text = LoginOperatore

        ' The checkbox starts from the stored flag, and CaricaModuliStampaHardware below can still
        ' clear it.
        CheckBoxModuloStampaHardwareBloccato.Checked = ModuloStampaHardwareBloccato
        If AttivaLogHardware Then
            ButtonConfiguraLogHardware.Text = My.Resources.Disattiva_log_modifiche
        Else
            ButtonConfiguraLogHardware.Text = My.Resources.Attiva_log_modifiche
        End If

        ' The combo is rebuilt after SIDModuloStampaHardware has been reloaded, so the selection
        ' matches the database.
        CaricaModuliStampaHardware()

    End Sub

    ''' <summary>
    ''' Rebuilds the calls template combo. Index 0 is a fixed "undefined" entry tagged GUID_NULLO,
    ''' and the templates follow in description order at indices 1 to n. The entry whose GUID equals
    ''' SIDModuloStampaChiamate is selected.
    ''' </summary>
    Sub CaricaModuliStampaChiamate()

        Dim CNLanleRix As SqlConnection
        Dim CMLanleRix As SqlCommand
        Dim RDLanleRix As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim ErrMsg As String = ""
        Dim StringaSQL As String = ""
        Dim SIDModuloStampa As System.Guid
        Dim NomeModuloStampa As String = ""
        Dim LunghezzaPagina As Integer
        Dim AltezzaPagina As Integer
        Dim ImageControlItem As ImageControls.ImageControlItem
        Dim IconeHardware As New LanleRix.IconeHardware.Icone
        Dim Lista As Integer
        Dim TrovatoModuloDiDefault As Boolean = False

        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        ' The combo is cleared first, so repeated calls after each dialog never pile up entries.
        ImageComboModuliStampaChiamate.Clear()
        ImageControlItem = New ImageControls.ImageControlItem
        ImageControlItem.Image = IconeHardware.ImageListDinamica.Images(IconeHardware.IMMAGINE_MODULO_STAMPA)
        ImageControlItem.Text = My.Resources.Modulo_non_definito
        ImageControlItem.Tag = GUID_NULLO
        ImageComboModuliStampaChiamate.AddItem(ImageControlItem)

        '**************************************************************
        '***  Carica i dati dal database LanleRix
        '**************************************************************
        CNLanleRix = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            CNLanleRix.Open()
        Catch Eccezione As Exception
            Errore = True
            ErrMsg = Eccezione.Message
        End Try
        If Errore = False Then
            'Costruisce e apre SqlCommand e SqlDataReader per la lettura
            StringaSQL = "Select SIDModuloStampa, DescrizioneModuloStampa, PaginaWidth, PaginaHeight"
            StringaSQL &= " from ModuliStampa"
            ' The template type is appended to the SQL as its numeric enum value. Only generic
            ' ticket templates are listed.
            StringaSQL &= " where TipoModulo = " & LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO
            StringaSQL &= " order by DescrizioneModuloStampa"
        Else
            MsgBox(ErrMsg, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        CMLanleRix = New SqlCommand(StringaSQL, CNLanleRix)
        Try
            RDLanleRix = CMLanleRix.ExecuteReader
        Catch Eccezione As Exception
            Errore = True
            ErrMsg = Eccezione.Message
        End Try
        If Errore = False Then
            With RDLanleRix
                If .HasRows Then
                    ' Lista mirrors the index that AddItem gives each row, starting at 1 because
                    ' of the fixed entry. For example, with rows "A4" and "Letter" and the stored
                    ' GUID matching "Letter", SelectedIndex becomes 2.
                    Lista = 1
                    While .Read()
                        SIDModuloStampa = .GetGuid(0)
                        NomeModuloStampa = Trim(.GetString(1))
                        LunghezzaPagina = .GetInt32(2)
                        AltezzaPagina = .GetInt32(3)
                        ImageControlItem = New ImageControls.ImageControlItem
                        ImageControlItem.Image = IconeHardware.ImageListDinamica.Images(IconeHardware.IMMAGINE_MODULO_STAMPA)
                        ImageControlItem.Text = NomeModuloStampa & " (" & CStr(LunghezzaPagina) & " x " & CStr(AltezzaPagina) & ")"
                        ImageControlItem.Tag = SIDModuloStampa
                        ImageComboModuliStampaChiamate.AddItem(ImageControlItem)
                        'se il modulo in esame è quello scelto in precedenza attiva l'indice di questo nella lista
                        If SIDModuloStampa.ToString = SIDModuloStampaChiamate.ToString Then
                            TrovatoModuloDiDefault = True
                            ImageComboModuliStampaChiamate.SelectedIndex = Lista
                        End If
                        Lista += 1
                    End While
                End If
                .Close()
                'Se non c'è nessun modulo di stampa definito lo pone a nessuna selezione ed a "modulo non definito"
                If Not TrovatoModuloDiDefault Then
                    ImageComboModuliStampaChiamate.SelectedIndex = 0
                    CheckBoxModuloStampaChiamateBloccato.Checked = False
                End If
            End With
        Else
            'Visualizza messaggio di errore
            ImageComboModuliStampaChiamate.Clear()
            ImageControlItem = New ImageControls.ImageControlItem
            ImageControlItem.Image = IconeHardware.ImageListDinamica.Images(IconeHardware.IMMAGINE_MODULO_STAMPA_VIETATO)
            ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
            ImageControlItem.Tag = SIDModuloStampaChiamate
            ImageComboModuliStampaChiamate.AddItem(ImageControlItem)
            ImageComboModuliStampaChiamate.SelectedIndex = 0
            ImageComboModuliStampaChiamate.Enabled = False
        End If
        ' The connection is closed on both the success and the error path.
        CNLanleRix.Close()

    End Sub

    ''' <summary>
    ''' Works like CaricaModuliStampaChiamate but for hardware templates. It filters on
    ''' MODULO_STAMPA_OGGETTO_HARDWARE and matches against SIDModuloStampaHardware, with index 0
    ''' again holding the "undefined" entry.
    ''' </summary>
    Sub CaricaModuliStampaHardware()

        Dim CNLanleRix As SqlConnection
        Dim CMLanleRix As SqlCommand
        Dim RDLanleRix As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim ErrMsg As String = ""
        Dim StringaSQL As String = ""
        Dim SIDModuloStampa As System.Guid
        Dim NomeModuloStampa As String = ""
        Dim LunghezzaPagina As Integer
        Dim AltezzaPagina As Integer
        Dim ImageControlItem As ImageControls.ImageControlItem
        Dim IconeHardware As New LanleRix.IconeHardware.Icone
        Dim Lista As Integer
        Dim TrovatoModuloDiDefault As Boolean = False

        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        ImageComboModuliStampaHardware.Clear()
        ImageControlItem = New ImageControls.ImageControlItem
        ImageControlItem.Image = IconeHardware.ImageListDinamica.Images(IconeHardware.IMMAGINE_MODULO_STAMPA)
        ImageControlItem.Text = My.Resources.Modulo_non_definito
        ImageControlItem.Tag = GUID_NULLO
        ImageComboModuliStampaHardware.AddItem(ImageControlItem)

        '**************************************************************
        '***  Carica i dati dal database LanleRix
        '**************************************************************
        CNLanleRix = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            CNLanleRix.Open()
        Catch Eccezione As Exception
            Errore = True
            ErrMsg = Eccezione.Message
        End Try
        If Errore = False Then
            'Costruisce e apre SqlCommand e SqlDataReader per la lettura
            StringaSQL = "Select SIDModuloStampa, DescrizioneModuloStampa, PaginaWidth, PaginaHeight"
            StringaSQL &= " from ModuliStampa"
            StringaSQL &= " where TipoModulo = " & LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE
            StringaSQL &= " order by DescrizioneModuloStampa"
        Else
            MsgBox(ErrMsg, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        CMLanleRix = New SqlCommand(StringaSQL, CNLanleRix)
        Try
            RDLanleRix = CMLanleRix.ExecuteReader
        Catch Eccezione As Exception
            Errore = True
            ErrMsg = Eccezione.Message
        End Try
        If Errore = False Then
            With RDLanleRix
                If .HasRows Then
                    ' Index 1 is the first template row, because index 0 is the fixed entry added
                    ' before the query.
                    Lista = 1
                    While .Read()
                        SIDModuloStampa = .GetGuid(0)
                        NomeModuloStampa = Trim(.GetString(1))
                        LunghezzaPagina = .GetInt32(2)
                        AltezzaPagina = .GetInt32(3)
                        ImageControlItem = New ImageControls.ImageControlItem
                        ImageControlItem.Image = IconeHardware.ImageListDinamica.Images(IconeHardware.IMMAGINE_MODULO_STAMPA)
                        ImageControlItem.Text = NomeModuloStampa & " (" & CStr(LunghezzaPagina) & " x " & CStr(AltezzaPagina) & ")"
                        ImageControlItem.Tag = SIDModuloStampa
                        ImageComboModuliStampaHardware.AddItem(ImageControlItem)
                        'se il modulo in esame è quello scelto in precedenza attiva l'indice di questo nella lista
                        If SIDModuloStampa.ToString = SIDModuloStampaHardware.ToString Then
                            TrovatoModuloDiDefault = True
                            ImageComboModuliStampaHardware.SelectedIndex = Lista
                        End If
                        Lista += 1
                    End While
                End If
                .Close()
                'Se non c'è nessun modulo di stampa definito lo pone a nessuna selezione ed a "modulo non definito"
                If Not TrovatoModuloDiDefault Then
                    ImageComboModuliStampaHardware.SelectedIndex = 0
                    CheckBoxModuloStampaHardwareBloccato.Checked = False
                End If
            End With
        Else
            'Visualizza messaggio di errore
            ImageComboModuliStampaHardware.Clear()
            ImageControlItem = New ImageControls.ImageControlItem
            ImageControlItem.Image = IconeHardware.ImageListDinamica.Images(IconeHardware.IMMAGINE_MODULO_STAMPA_VIETATO)
            ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
            ImageControlItem.Tag = SIDModuloStampaHardware
            ImageComboModuliStampaHardware.AddItem(ImageControlItem)
            ImageComboModuliStampaHardware.SelectedIndex = 0
            ImageComboModuliStampaHardware.Enabled = False
        End If
        CNLanleRix.Close()

    End Sub

    ''' <summary>
    ''' Only edits to the reference-year controls set the dirty flag. For these, closing asks for
    ''' confirmation, and every other change is saved immediately by its own button.
    ''' </summary>
    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        If SwAlmenoUnValoreModificato Then
            If MsgBox(My.Resources.Esistono_delle_modifiche_all_organizzazione_che_non_sono_state_salvate_Premere_Annulla_per_tornare_indietro_oppure_OK_per_confermare_l_abbandono, MsgBoxStyle.OkCancel + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Ok Then
                Me.Close()
            Else
                'Annulla: il dialogo resta aperto
                Me.DialogResult = System.Windows.Forms.DialogResult.None
            End If
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Toggles the administrative block. An empty date label means no block is active, so the setup
    ''' dialog opens. Otherwise the block is removed directly. Both paths end with a reload that
    ''' recomputes captions and enabling.
    ''' </summary>
    Private Sub ButtonImpostaBlocco_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonImpostaBlocco.Click

        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)


        Dim Form As New FormProprietàOrganizzazioneImpostaBlocco
        'Crea il dialogo per la modifica o lo accende  o refresha a seconda dei casi
        If Trim(LabelDataBloccoAmministrativo.Text) = "" Then
            'Se il blocco è su non attivo allora lo attiva
            Form.ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione)
        Else
            'Esiste già: lo elimina
            SP.SPOrganizzazioneEliminaBlocco(NomeServer, NomeDataBase, False, SIDOrganizzazione)
            'Segnala l'esito
            If SP.ErroreProcedura = False Then
                ' The message shown on success also comes from DescrizioneErrore; only the icon
                ' and title differ from the failure case.
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Blocco_amministrativo)
            Else
                'Altrimenti segnala l'errore
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
        'Aggiorna i dati dell'organizzazione
        CaricaDatiLanleRixEnterprise()

    End Sub

    ''' <summary>
    ''' Same scheme as the block: an empty suspension date label opens the setup dialog, and a
    ''' filled one removes the suspension at once.
    ''' </summary>
    Private Sub ButtonImpostaSospensione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonImpostaSospensione.Click

        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        Dim Form As New FormProprietàOrganizzazioneImpostaSospensione
        'Crea il dialogo per la modifica o lo accende  o refresha a seconda dei casi
        If Trim(LabelDataSospensioneAmministrativa.Text) = "" Then
            'Se la sospensione è su non attiva allora la attiva
            Form.ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione)
        Else
            'Esiste già: la elimina
            SP.SPOrganizzazioneEliminaSospensione(NomeServer, NomeDataBase, False, SIDOrganizzazione)
            'Segnala l'esito
            If SP.ErroreProcedura = False Then
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Sospensione_amministrativa)
            Else
                'Altrimenti segnala l'errore
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
        'Aggiorna i dati dell'organizzazione
        CaricaDatiLanleRixEnterprise()

    End Sub

    ''' <summary>
    ''' Saves the reference-year settings in two independent steps. The automatic flag is saved only
    ''' when the checkbox differs from the loaded state. The manual year is saved only when
    ''' automatic mode is off and the textbox value differs. Either step counts as a change.
    ''' </summary>
    Private Sub ButtonCambiaAnnoRiferimento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCambiaAnnoRiferimento.Click

        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        Dim ModificheEffettuate As Boolean = False

        'Analizza le differenze tra l'attributo e la check box 
        If StatoAttualeModificaAnnoRiferimentoAutomatica <> CheckBoxModificaAutomaticaAnnoRiferimento.Checked Then
            'setta il flag di modifica a True
            ModificheEffettuate = True
            'Passa il check box e modifica lo stato nel DB attivando il trigger che modificherà l'anno di riferimento
            SP.SPOrganizzazioneModificaAutomatismoAnnoRiferimento(NomeServer, NomeDataBase, SIDOrganizzazione, CheckBoxModificaAutomaticaAnnoRiferimento.Checked)
            'Segnala l'esito
            If SP.ErroreProcedura = False Then
                'modifica effettuata
                If CheckBoxModificaAutomaticaAnnoRiferimento.Checked Then
                    MsgBox(My.Resources.La_modifica_dell_anno_di_riferimento_per_le_chiamate_di_assistenza_è_stata_impostata_in_modalità_automatica, MsgBoxStyle.Information, My.Resources.Attenzione)
                Else
                    MsgBox(My.Resources.La_modifica_dell_anno_di_riferimento_per_le_chiamate_di_assistenza_è_stata_impostata_in_modalità_manuale, MsgBoxStyle.Information, My.Resources.Attenzione)
                End If
            Else
                'Altrimenti segnala l'errore
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

        'Analizza la textbox 
        If Not CheckBoxModificaAutomaticaAnnoRiferimento.Checked And AnnoRiferimentoCorrente <> Val(TextBoxAnnoRiferimento.Text) Then
            ' The field is updated before the call, whatever the outcome. The reload that follows
            ' replaces it with the value actually stored.
            AnnoRiferimentoCorrente = Val(TextBoxAnnoRiferimento.Text)
            'setta il flag di modifica a True
            ModificheEffettuate = True
            'Modifica manualmente l'anno di riferimento nel DB
            SP.SPOrganizzazioneModificaAnnoRiferimentoManuale(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimentoCorrente)
            'Segnala l'esito
            If SP.ErroreProcedura = False Then
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Attenzione)
            Else
                'Altrimenti segnala l'errore
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

        If Not ModificheEffettuate Then
            MsgBox(My.Resources.Nessun_valore_è_stato_modificato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        Else
            ' After any change the user is reminded that the block stays in place, and the data is
            ' reloaded.
            MsgBox(My.Resources.Il_blocco_dell_organizzazione_non_viene_rimosso_automaticamente_Se_si_desidera_ripristinare_le_funzionalità_complete_dell_organizzazione_questo_andrà_rimosso_manualmente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            'Aggiorna i dati dell'organizzazione
            CaricaDatiLanleRixEnterprise()
        End If

        ' The flag is cleared after the reload, because the reload itself rewrites the textbox and
        ' checkbox, and their handlers set the flag to True again.
        If ModificheEffettuate Then
            SwAlmenoUnValoreModificato = False
        End If

    End Sub

    ''' <summary>
    ''' Makes the organization editable on all servers. The Load logic enables this button only on
    ''' the home server, and both replication buttons call the same procedure.
    ''' </summary>
    Private Sub ButtonCambiaStatusReplica1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCambiaStatusReplicaTuttiIServer.Click

        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        SP.SPReplicaOrganizzazioneCambiaStatus(NomeServer, NomeDataBase, False, SIDOrganizzazione)
        'Segnala l'esito
        If SP.ErroreProcedura = False Then
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Cambia_stato_replica)
        Else
            'Altrimenti segnala l'errore
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        'Aggiorna i dati dell'organizzazione
        CaricaDatiLanleRixEnterprise()

    End Sub

    ''' <summary>
    ''' Runs the same status-change procedure only after the user answers Yes. A No leaves
    ''' everything unchanged without a reload.
    ''' </summary>
    Private Sub ButtonCambiaStatusReplica2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCambiaStatusReplicaSoloQuestoServer.Click

        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        'Avverte che il server attuale diventa anche server delegato
        If MsgBox(My.Resources.Attenzione & " " & My.Resources.Se_si_rende_l_organizzazione_modificabile_solo_sul_server_corrente_questo_diventerà_anche_server_delegato & ". " & My.Resources.Per_avere_maggiori_informazioni_sul_funzionamento_di_un_server_delegato_è_possibile_consultare_la_guida_in_linea & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Cambia_stato_replica) = MsgBoxResult.Yes Then

            'Nota: usa la stessa procedura della modifica dello status, ma viene prima bloccato lato client il caso in cui 
            'si chiama questa procedura da un dei server non HomeServer
            SP.SPReplicaOrganizzazioneCambiaStatus(NomeServer, NomeDataBase, False, SIDOrganizzazione)
            'Segnala l'esito
            If SP.ErroreProcedura = False Then
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Cambia_stato_replica)
            Else
                'Altrimenti segnala l'errore
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            'Aggiorna i dati dell'organizzazione
            CaricaDatiLanleRixEnterprise()

        End If

    End Sub

    ''' <summary>
    ''' Delegates call opening. The button is enabled only when the current server is not already
    ''' the delegate and the organization is editable here. HomeServer_internal is passed as loaded
    ''' by the last refresh.
    ''' </summary>
    Private Sub ButtonImpostaCallServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonImpostaCallServer.Click

        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        SP.SPReplicaOrganizzazioneCambiaTicketServer(NomeServer, NomeDataBase, False, SIDOrganizzazione, HomeServer_internal)
        'Segnala l'esito
        If SP.ErroreProcedura = False Then
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Attenzione)
        Else
            'Altrimenti segnala l'errore
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        'Aggiorna i dati dell'organizzazione
        CaricaDatiLanleRixEnterprise()

    End Sub


    ''' <summary>
    ''' Same pattern for call modification, passing the loaded home server and reloading afterwards.
    ''' </summary>
    Private Sub ButtonImpostaCallServerModifica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonImpostaCallServerModifica.Click

        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        SP.SPReplicaOrganizzazioneCambiaTicketServerModifica(NomeServer, NomeDataBase, False, SIDOrganizzazione, HomeServer_internal)
        'Segnala l'esito
        If SP.ErroreProcedura = False Then
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Attenzione)
        Else
            'Altrimenti segnala l'errore
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        'Aggiorna i dati dell'organizzazione
        CaricaDatiLanleRixEnterprise()

    End Sub

    ''' <summary>
    ''' Same pattern for call suspension.
    ''' </summary>
    Private Sub ButtonImpostaCallServerSospensione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonImpostaCallServerSospensione.Click
        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        SP.SPReplicaOrganizzazioneCambiaTicketServerSospensione(NomeServer, NomeDataBase, False, SIDOrganizzazione, HomeServer_internal)
        'Segnala l'esito
        If SP.ErroreProcedura = False Then
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Attenzione)
        Else
            'Altrimenti segnala l'errore
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        'Aggiorna i dati dell'organizzazione
        CaricaDatiLanleRixEnterprise()
    End Sub

    ''' <summary>
    ''' Same pattern for hardware modification. The reload recomputes the enabling from the new
    ''' HardwareServerModifica value.
    ''' </summary>
    Private Sub ButtonImpostaHardwareServerModifica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonImpostaHardwareServerModifica.Click

        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        SP.SPReplicaOrganizzazioneCambiaHardwareServerModifica(NomeServer, NomeDataBase, False, SIDOrganizzazione, HomeServer_internal)
        'Segnala l'esito
        If SP.ErroreProcedura = False Then
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Attenzione)
        Else
            'Altrimenti segnala l'errore
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        'Aggiorna i dati dell'organizzazione
        CaricaDatiLanleRixEnterprise()

    End Sub

    ''' <summary>
    ''' Opens the help file on the organization topic, with this form as owner.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        Dim Help As New LanleRix.StoredProcedures.Help35

        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(30)
        ModuliComuni.ShowHelp(Me, Help.HelpFile, CStr(HelpNavigator.Topic), Help.TPAssetSchedeOrganizzazione)

    End Sub

    ''' <summary>
    ''' After the template dialog closes, the checkbox is reset from ModuloStampaChiamateBloccato
    ''' and the combo is rebuilt from SIDModuloStampaChiamate, using the field values as they are at
    ''' that point.
    ''' </summary>
    Private Sub ButtonImpostaModuliStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonImpostaModuliStampa.Click
        Dim FormModuloStampa As New FormProprietàOrganizzazioneImpostaModuliStampa
        FormModuloStampa.ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO, SIDOrganizzazione, SIDModuloStampaChiamate, ModuloStampaChiamateBloccato)
        'Riposiziona lo stato del checkbox in base allo stato bloccato
        CheckBoxModuloStampaChiamateBloccato.Checked = ModuloStampaChiamateBloccato
        CaricaModuliStampaChiamate()
    End Sub

    ''' <summary>
    ''' Hardware counterpart: the checkbox and combo are refreshed from the hardware template fields
    ''' after the dialog.
    ''' </summary>
    Private Sub ButtonImpostaModuliStampaHardware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonImpostaModuliStampaHardware.Click
        Dim FormModuloStampa As New FormProprietàOrganizzazioneImpostaModuliStampa
        FormModuloStampa.ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE, SIDOrganizzazione, SIDModuloStampaHardware, ModuloStampaHardwareBloccato)
        'Riposiziona lo stato del checkbox in base allo stato bloccato
        CheckBoxModuloStampaHardwareBloccato.Checked = ModuloStampaHardwareBloccato
        CaricaModuliStampaHardware()
    End Sub

    ''' <summary>
    ''' Marks the form dirty and mirrors the Load rule: automatic mode disables manual entry of the
    ''' year. The handler also fires during loading, which is why Load clears the flag afterwards.
    ''' </summary>
    Private Sub CheckBoxModificaAutomaticaAnnoRiferimento_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxModificaAutomaticaAnnoRiferimento.CheckedChanged
        SwAlmenoUnValoreModificato = True
        If CheckBoxModificaAutomaticaAnnoRiferimento.Checked Then
            TextBoxAnnoRiferimento.Enabled = False
        Else
            TextBoxAnnoRiferimento.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Any text change, including the one made by the loader, marks the form dirty.
    ''' </summary>
    Private Sub TextBoxAnnoRiferimento_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxAnnoRiferimento.TextChanged
        SwAlmenoUnValoreModificato = True
    End Sub

    ''' <summary>
    ''' Passes along the database version received by ShowDialogConDati, not the reduced version
    ''' read by other handlers.
    ''' </summary>
    Private Sub ButtonConfigurazioneAvvisiAutomatici_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConfigurazioneAvvisiAutomatici.Click

        Dim FormAvvisi300 As New FormProprietàOrganizzazioneAvvisiAutomatici300

        FormAvvisi300.ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, VersioneDataBase_internal, SIDOrganizzazione)

    End Sub

    ''' <summary>
    ''' Toggles hardware logging. The field is flipped first, and the database version decides the
    ''' call. Below 3.0.1 the IPv4/IPv6 flags are always sent as False. On newer databases, enabling
    ''' first asks for those flags, while disabling sends False for both.
    ''' </summary>
    Private Sub ButtonConfiguraLogHardware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConfiguraLogHardware.Click
        Dim FormSceltaValori As New FormProprietàOrganizzazioneSceltaValoriLogAsset


        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        Dim VersioneDB As System.Version
        VersioneDB = SP.VersioneRidottaDatabase(NomeServer, NomeDataBase)

        ' The field now holds the requested state. If the call fails or the dialog is cancelled,
        ' the reload at the end restores the stored value.
        If AttivaLogHardware Then
            AttivaLogHardware = False
        Else
            AttivaLogHardware = True
        End If

        If VersioneDB < New System.Version(3, 0, 1) Then
            SP.SPOrganizzazioneConfiguraLogHardware(NomeServer, NomeDataBase, False, SIDOrganizzazione, AttivaLogHardware, False, False)
            'Segnala l'esito
            If SP.ErroreProcedura = False Then
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Attenzione)
            Else
                'Altrimenti segnala l'errore
                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            If AttivaLogHardware Then
                ' The dialog receives the current IPv4/IPv6 flags. Only a True result saves, so a
                ' cancel writes nothing to the database.
                If FormSceltaValori.ShowDialogConDati(AttivaLogIPv4, AttivaLogIPv6) Then
                    SP.SPOrganizzazioneConfiguraLogHardware(NomeServer, NomeDataBase, False, SIDOrganizzazione, AttivaLogHardware, AttivaLogIPv4, AttivaLogIPv6)
                    'Segnala l'esito
                    If SP.ErroreProcedura = False Then
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Attenzione)
                    Else
                        'Altrimenti segnala l'errore
                        MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If
            Else
                ' Disabling always clears both IPv4/IPv6 flags together with the main one.
                SP.SPOrganizzazioneConfiguraLogHardware(NomeServer, NomeDataBase, False, SIDOrganizzazione, AttivaLogHardware, False, False)
                'Segnala l'esito
                If SP.ErroreProcedura = False Then
                    MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Attenzione)
                Else
                    'Altrimenti segnala l'errore
                    MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            End If
        End If

        'Recupera i dati modificati
        CaricaDatiLanleRixAsset()
    End Sub

    ''' <summary>
    ''' Toggles call logging. The field is flipped, sent to the procedure, then reloaded, so the
    ''' button caption follows the stored state even when the call fails.
    ''' </summary>
    Private Sub ButtonConfiguraLogChiamate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConfiguraLogChiamate.Click
        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        If AttivaLogChiamate Then
            AttivaLogChiamate = False
        Else
            AttivaLogChiamate = True
        End If
        SP.SPOrganizzazioneConfiguraLogChiamate(NomeServer, NomeDataBase, False, SIDOrganizzazione, AttivaLogChiamate)
        'Segnala l'esito
        If SP.ErroreProcedura = False Then
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Attenzione)
        Else
            'Altrimenti segnala l'errore
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        'Recupera i dati modificati
        CaricaDatiLanleRixEnterprise()
    End Sub

End Class
