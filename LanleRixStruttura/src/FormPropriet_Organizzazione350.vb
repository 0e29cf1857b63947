' Shows and edits the properties of one organization record in a modal dialog. The caller must use
' ShowDialogConDati, which stores the connection parameters and organization SID, creates the
' stored-procedure helper and the registry reader, prepares the attached-documents list, and then
' opens the form. During Load the form is localized and given its tab order, and CaricaDati reads
' the organization row. Some tabs are then removed, depending on the virtual-application
' configuration and a registry flag. Each action button calls one stored-procedure wrapper on
' LogiXSP, shows its DescrizioneErrore as an information or error message depending on
' ErroreProcedura, and then calls CaricaDati again so the controls match the database.
Imports LanleRix.StoredProcedures

Public Class FormProprietàOrganizzazione350

    ''' <summary>
    ''' Guard for InizializzaControllo. Once it is True, later calls keep the first server, database
    ''' and timeout and do not create new helpers.
    ''' </summary>
    Private SwControlloInizializzato As Boolean = False

    'Parametri: generale
    Private NomeServer As String
    Private NomeDataBase As String
    ''' <summary>
    ''' Passed to the SP constructor and to every child dialog and the documents control, so they
    ''' all share the same command timeout.
    ''' </summary>
    Private ConnectionTimeOut As Short

    'Parametri: oggetti visuali
    Private LogiXSP As StoredProcedures.SP
    ''' <summary>
    ''' Supplies the date/time format string used for every date label and the debug flag that
    ''' decides whether the replica tab survives Load.
    ''' </summary>
    Private ChiaviRegistro As Registry.ChiaviRegistro

    'Parametri: proprietà visuali
    Private SIDOrganizzazione As Guid
    Private DescrizioneOrganizzazione As String
    ''' <summary>
    ''' The three log flags come from the database in CaricaDati. The matching buttons flip them,
    ''' and their values pick the text of the log buttons.
    ''' </summary>
    Private AttivaLogHardware As Boolean
    Private AttivaLogPostazioni As Boolean
    Private AttivaLogChiamate As Boolean
    ''' <summary>
    ''' The server-name fields start as "" so the ToUpper and Trim comparisons in CaricaDati still
    ''' run when no row is read. They are overwritten only when the query returns a row.
    ''' </summary>
    Private HomeServer As String = ""
    Private TicketServer As String = ""
    Private TicketServerModifica As String = ""
    Private TicketServerSospensione As String = ""
    Private TicketServerLavorazione As String = ""
    Private HardwareServerModifica As String = ""
    Private ServerAttuale As String = ""

    ''' <summary>
    ''' Tested by ButtonChiudi_Click to decide whether to ask for confirmation before closing. Load
    ''' resets it to False as its last step.
    ''' </summary>
    Private SwAlmenoUnValoreModificato As Boolean = False

    ''' <summary>
    ''' Stores the connection parameters and builds the helpers only on the first call. Later calls
    ''' do nothing, even with different arguments.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        If Me.SwControlloInizializzato = False Then

            'Setta a vero la variabile che segnala che il form è stato inizializzato
            Me.SwControlloInizializzato = True

            'Imposta parametri rentador
            Me.NomeServer = NomeServer
            Me.NomeDataBase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut

            'Crea oggetto SP
            Me.LogiXSP = New StoredProcedures.SP(ConnectionTimeOut)

            'Crea oggetto ChiaviRegistro
            Me.ChiaviRegistro = New Registry.ChiaviRegistro

        End If

    End Sub

    ''' <summary>
    ''' Entry point for callers. The steps run in this order because ShowDialog raises Load, which
    ''' calls CaricaDati, and CaricaDati needs LogiXSP, ChiaviRegistro and SIDOrganizzazione to be
    ''' set already. The call blocks until the form is closed.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal NomeServer As String, _
                                 ByVal NomeDataBase As String, _
                                 ByVal ConnectionTimeOut As Short, _
                                 ByVal SIDOrganizzazione As Guid)

        'Inizializza il controllo
        Me.InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        'Imposta parametri visuali
        Me.SIDOrganizzazione = SIDOrganizzazione

        'Inizializza elenco documenti allegati all'organizzazione
        Me.ElencoDocumentiOrganizzazione.InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut, Forms.TipoFinestraDocumenti.TIPO_ORGANIZZAZIONE)

        'Carica elenco documenti allegati all'organizzazione
        Me.ElencoDocumentiOrganizzazione.CaricaDocumentiOrganizzazione(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione)

        'Visualizza il form
        Me.ShowDialog()

    End Sub

    ''' <summary>
    ''' Runs inside ShowDialog. It localizes the form, sets the tab order, loads the data, removes
    ''' features that do not apply, and finally clears the modified flag. CaricaDati runs before any
    ''' tab is disposed, so it can still write to controls that are removed afterwards.
    ''' </summary>
    Private Sub FormProprietàOrganizzazione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Globalizza l'interfaccia
        Me.GlobalizzaControlli()

        'Setta trasparenza Label
        Me.LabelBloccoAmministrativo.BackColor = System.Drawing.Color.Transparent
        ' Makes the labels show the tab background. The replica status label is the only one given
        ' a solid white background.
        Me.LabelDataBloccoAmministrativo0.BackColor = System.Drawing.Color.Transparent
        Me.LabelNoteBloccoAmministrativo.BackColor = System.Drawing.Color.Transparent
        Me.LabelSospensioneAmministrativa.BackColor = System.Drawing.Color.Transparent
        Me.LabelDataSospensioneAmministrativa0.BackColor = System.Drawing.Color.Transparent
        Me.LabelNoteSospensioneAmministrativa.BackColor = System.Drawing.Color.Transparent
        ' The same two labels are set again on the next lines with the same values, which has no
        ' further effect.
        Me.LabelStatusReplica.BackColor = System.Drawing.Color.White
        Me.LabelTicketServer.BackColor = System.Drawing.Color.Transparent
        Me.LabelTicketServerModifica.BackColor = System.Drawing.Color.Transparent
        Me.LabelTicketServerSospensione.BackColor = System.Drawing.Color.Transparent
        Me.LabelHardwareServerModifica.BackColor = System.Drawing.Color.Transparent
        Me.LabelTicketServerLavorazione.BackColor = System.Drawing.Color.Transparent
        Me.LabelDataModifica0.BackColor = System.Drawing.Color.Transparent
        Me.LabelLoginOperatore0.BackColor = System.Drawing.Color.Transparent
        Me.LabelDataModifica0.BackColor = System.Drawing.Color.Transparent
        Me.LabelLoginOperatore0.BackColor = System.Drawing.Color.Transparent

        'Imposta l'ordine di tabulazione
        Dim Indice As Integer = 0
        Me.TabControlOrganizzazione.TabIndex = Indice : Indice += 1
        Me.ButtonConfiguraLogHardware.TabIndex = Indice : Indice += 1
        Me.ButtonConfiguraLogPostazioni.TabIndex = Indice : Indice += 1
        Me.ButtonConfigurazioneAmministratoriLocali.TabIndex = Indice : Indice += 1
        Me.ButtonConfiguraLogChiamate.TabIndex = Indice : Indice += 1
        Me.ButtonConfiguraChiamateSenzaContratto.TabIndex = Indice : Indice += 1
        Me.ButtonImpostaSospensione.TabIndex = Indice : Indice += 1
        Me.TextBoxNoteSospensioneAmministrativa.TabIndex = Indice : Indice += 1
        Me.ButtonImpostaBlocco.TabIndex = Indice : Indice += 1
        Me.TextBoxNoteBloccoAmministrativo.TabIndex = Indice : Indice += 1
        Me.ElencoDocumentiOrganizzazione.TabIndex = Indice : Indice += 1
        Me.ButtonAllega.TabIndex = Indice : Indice += 1
        Me.ButtonElimina.TabIndex = Indice : Indice += 1
        Me.ButtonCambiaStatusReplicaTuttiIServer.TabIndex = Indice : Indice += 1
        Me.ButtonCambiaStatusReplicaSoloQuestoServer.TabIndex = Indice : Indice += 1
        Me.ButtonImpostaHardwareServerModifica.TabIndex = Indice : Indice += 1
        Me.TextBoxHardwareServerModifica.TabIndex = Indice : Indice += 1
        Me.ButtonImpostaTicketServer.TabIndex = Indice : Indice += 1
        Me.TextBoxTicketServer.TabIndex = Indice : Indice += 1
        Me.ButtonImpostaTicketServerModifica.TabIndex = Indice : Indice += 1
        Me.TextBoxTicketServerModifica.TabIndex = Indice : Indice += 1
        Me.ButtonImpostaTicketServerSospensione.TabIndex = Indice : Indice += 1
        Me.TextBoxTicketServerSospensione.TabIndex = Indice : Indice += 1
        Me.ButtonImpostaTicketServerLavorazione.TabIndex = Indice : Indice += 1
        Me.TextBoxTicketServerLavorazione.TabIndex = Indice : Indice += 1
        Me.ButtonHelp.TabIndex = Indice : Indice += 1
        ' Last control in the sequence, so Indice is not incremented here.
        Me.ButtonChiudi.TabIndex = Indice

        'Carica Dati
        Me.CaricaDati()

        'Se la tabella database fa parte di una applicazione virtuale, disabilita alcune funzioni
        Select Case Me.LogiXSP.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(Me.NomeServer, Me.NomeDataBase)

            Case StoredProcedures.ConfigurazioneLanleRix.DEMO

                ' Disposing a tab page also removes it from TabControlOrganizzazione, so the
                ' blocking, suspension and support-ticket tabs are gone for the rest of this
                ' dialog's life.
                Me.TabPageBlocco.Dispose()
                Me.TabPageSospensione.Dispose()
                Me.TabPageChiamate.Dispose()
                ' In DEMO mode the four support-ticket delegation rows are hidden. The hardware
                ' delegation row stays visible.
                Me.ButtonImpostaTicketServer.Visible = False
                Me.LabelTicketServer.Visible = False
                Me.TextBoxTicketServer.Visible = False
                Me.ButtonImpostaTicketServerModifica.Visible = False
                Me.LabelTicketServerModifica.Visible = False
                Me.TextBoxTicketServerModifica.Visible = False
                Me.ButtonImpostaTicketServerSospensione.Visible = False
                Me.LabelTicketServerSospensione.Visible = False
                Me.TextBoxTicketServerSospensione.Visible = False
                Me.ButtonImpostaTicketServerLavorazione.Visible = False
                Me.LabelTicketServerLavorazione.Visible = False
                Me.TextBoxTicketServerLavorazione.Visible = False

        End Select

        'Se il debug dei link è disabilitato, cancella la scheda dei link pertinenti
        If Me.ChiaviRegistro.Debug_LanleRixNet = 0 Then Me.TabPageReplica.Dispose()

        'Setta a falso la variabile "Almeno un Valore è Modificato"
        Me.SwAlmenoUnValoreModificato = False

    End Sub

    ''' <summary>
    ''' Sets every caption from the localized resources. CaricaDati later replaces some of them: the
    ''' form title, the three log-button texts, and the set/remove texts of the blocking and
    ''' suspension buttons.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Proprietà_organizzazione
        Me.TabPageAsset.Text = My.Resources.Asset
        Me.TabPageChiamate.Text = My.Resources.Chiamate
        Me.TabPageSospensione.Text = My.Resources.Sospensione
        Me.TabPageBlocco.Text = My.Resources.Blocco
        Me.TabPageDocumenti.Text = My.Resources.Documenti
        Me.TabPageReplica.Text = My.Resources.Repliche
        Me.ButtonConfiguraLogHardware.Text = My.Resources.Tieni_traccia_delle_modifiche_degli_oggetti_hardware
        Me.ButtonConfiguraLogPostazioni.Text = My.Resources.Tieni_traccia_delle_modifiche_delle_postazioni
        Me.ButtonConfigurazioneAmministratoriLocali.Text = My.Resources.Configurazione_amministratori_locali
        Me.LabelDataModifica0.Text = My.Resources.Data_ultima_modifica
        Me.LabelLoginOperatore0.Text = My.Resources.Operatore_ultima_modifica
        Me.ButtonConfiguraLogChiamate.Text = My.Resources.Tieni_traccia_delle_modifiche_dei_ticket_di_supporto
        Me.ButtonConfiguraChiamateSenzaContratto.Text = My.Resources.Configura_ticket_senza_contratto
        Me.LabelSospensioneAmministrativa.Text = My.Resources.Sospensione_amministrativa
        Me.LabelDataSospensioneAmministrativa0.Text = My.Resources.Data_sospensione
        Me.ButtonImpostaSospensione.Text = My.Resources.Imposta
        Me.LabelNoteSospensioneAmministrativa.Text = My.Resources.Note_sospensione
        Me.LabelBloccoAmministrativo.Text = My.Resources.Blocco_amministrativo
        Me.LabelDataBloccoAmministrativo0.Text = My.Resources.Data_blocco
        Me.ButtonImpostaBlocco.Text = My.Resources.Imposta
        Me.LabelNoteBloccoAmministrativo.Text = My.Resources.Note_blocco
        Me.ButtonCambiaStatusReplicaTuttiIServer.Text = My.Resources.Imposta_come_modificabile_su_tutti_i_server
        Me.ButtonCambiaStatusReplicaSoloQuestoServer.Text = My.Resources.Imposta_come_modificabile_solo_su_questo_server
        Me.ButtonImpostaTicketServer.Text = My.Resources.Delega_il_server_corrente_per_l_apertura_dei_ticket_di_supporto
        Me.LabelTicketServer.Text = My.Resources.Server_delegato
        Me.ButtonImpostaTicketServerModifica.Text = My.Resources.Delega_il_server_corrente_per_la_modifica_dei_ticket_di_supporto
        Me.LabelTicketServerModifica.Text = My.Resources.Server_delegato
        Me.ButtonImpostaTicketServerSospensione.Text = My.Resources.Delega_il_server_corrente_per_la_sospensione_dei_ticket_di_supporto
        Me.LabelTicketServerSospensione.Text = My.Resources.Server_delegato
        Me.ButtonImpostaTicketServerLavorazione.Text = My.Resources.Delega_il_server_corrente_per_la_lavorazione_dei_ticket_di_supporto
        Me.LabelTicketServerLavorazione.Text = My.Resources.Server_delegato
        Me.ButtonImpostaHardwareServerModifica.Text = My.Resources.Delega_il_server_corrente_per_la_modifica_degli_oggetti_hardware
        Me.LabelHardwareServerModifica.Text = My.Resources.Server_delegato
        Me.ButtonChiudi.Text = My.Resources.Chiudi
    End Sub

    ''' <summary>
    ''' Opens its own connection, reads the organization row by SIDOrganizzazione, stores the row in
    ''' the fields, and rebuilds the labels and button states from it. Every button handler calls it
    ''' after a change, so the dialog always reflects the database. If the connection or query
    ''' fails, an error box is shown and the controls are still updated from whatever the fields
    ''' already hold.
    ''' </summary>
    Private Sub CaricaDati()

        Dim SQLCn As SqlClient.SqlConnection
        Dim SQLCmd As SqlClient.SqlCommand
        ' Starts as Nothing and is assigned only if ExecuteReader succeeds. It is used only when
        ' SwErrore is still False.
        Dim Rs As SqlClient.SqlDataReader = Nothing

        ' Defaults to False. Any failed step sets it to True, and every later database step is
        ' skipped.
        Dim SwErrore As Boolean
        Dim QT As String
        Dim I As Integer

        Dim SospensioneAmministrativa As Boolean = False
        ' The suspension locals get explicit defaults. The blocking, operator and modification
        ' locals keep the VB defaults (False, Nothing or DateTime's zero value) when no row is
        ' read.
        Dim DataSospensioneAmministrativa As DateTime = FunzioniRentador.DATA_DUMMY
        Dim NoteSospensioneAmministrativa As String = ""
        Dim BloccoAmministrativo As Boolean = False
        Dim DataBloccoAmministrativo As DateTime
        Dim NoteBloccoAmministrativo As String
        Dim LoginOperatore As String
        Dim DataModifica As DateTime

        'Crea connessione
        SQLCn = New SqlClient.SqlConnection(Me.LogiXSP.StringaConnessione(Me.NomeServer, Me.NomeDataBase))

        'Apre connessione
        Try
            ' If the open fails, the message is shown and the query is skipped. Execution still
            ' goes on to refresh the controls.
            SQLCn.Open()
        Catch ex As Exception
            SwErrore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If SwErrore = False Then

            'Crea la querystring
            QT = "Select DescrizioneOrganizzazione, AttivaLogHardware, AttivaLogPostazioni, AttivaLogChiamate,"
            QT += "   HomeServer, TicketServer, TicketServerModifica, TicketServerSospensione, TicketServerLavorazione, HardwareServerModifica,"
            QT += "   SospensioneAmministrativa, DataSospensioneAmministrativa, NoteSospensioneAmministrativa,"
            QT += "   BloccoAmministrativo, DataBloccoAmministrativo, NoteBloccoAmministrativo,"
            QT += "   suser_sname(SIDOperatoreModifica) as LoginOperatore,"
            QT += "   @@ServerName as ServerAttuale, DataModifica"
            QT += " from Organizzazioni"
            QT += " where SIDOrganizzazione = @SIDOrganizzazione"

            'Crea la query
            SQLCmd = New SqlClient.SqlCommand(QT, SQLCn)
            ' The Guid is sent as a parameter rather than concatenated into the SQL text.
            SQLCmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)

            'Apre il RecordSet
            Try
                Rs = SQLCmd.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If SwErrore = False Then

                'Legge il record
                With Rs
                    ' Only the first row is read. With no row, every field and local keeps its
                    ' earlier value.
                    If .HasRows = True Then

                        'Legge il record
                        .Read()
                        ' The index walks the 19 columns in SELECT order. For example, Descrizione
                        ' is 0, HomeServer is 4, SospensioneAmministrativa is 10, LoginOperatore
                        ' is 16 and DataModifica is 18.
                        I = 0
                        ' GetString and GetBoolean throw on a database NULL. Only the two dates
                        ' and the operator login have a fallback, so the other columns must be
                        ' non-null for the read to complete.
                        Me.DescrizioneOrganizzazione = .GetString(I).Trim : I += 1
                        Me.AttivaLogHardware = .GetBoolean(I) : I += 1
                        Me.AttivaLogPostazioni = .GetBoolean(I) : I += 1
                        Me.AttivaLogChiamate = .GetBoolean(I) : I += 1
                        Me.HomeServer = .GetString(I).Trim : I += 1
                        Me.TicketServer = .GetString(I).Trim : I += 1
                        Me.TicketServerModifica = .GetString(I).Trim : I += 1
                        Me.TicketServerSospensione = .GetString(I).Trim : I += 1
                        Me.TicketServerLavorazione = .GetString(I).Trim : I += 1
                        Me.HardwareServerModifica = .GetString(I).Trim : I += 1
                        SospensioneAmministrativa = .GetBoolean(I) : I += 1

                        'Legge la data di sospensione amministrativa
                        Try
                            ' A NULL or unreadable suspension date falls back to DATA_DUMMY
                            ' instead of aborting the read.
                            DataSospensioneAmministrativa = .GetDateTime(I)
                        Catch ex As Exception
                            DataSospensioneAmministrativa = FunzioniRentador.DATA_DUMMY
                        End Try
                        ' The increment is outside the Try, so the index advances whether or not
                        ' the date was read. This keeps the later columns aligned.
                        I += 1

                        NoteSospensioneAmministrativa = .GetString(I).Trim : I += 1
                        BloccoAmministrativo = .GetBoolean(I) : I += 1

                        'Legge la data di blocco amministrativo
                        Try
                            DataBloccoAmministrativo = .GetDateTime(I)
                        Catch ex As Exception
                            DataBloccoAmministrativo = FunzioniRentador.DATA_DUMMY
                        End Try
                        I += 1

                        'Recupera al Note di Blocco Amministrativo
                        NoteBloccoAmministrativo = .GetString(I).Trim : I += 1

                        'Legge l'operatore che ha modificato per ultima l'organizzazione
                        Try
                            ' Falls back to the placeholder when suser_sname returned NULL, for
                            ' example when the stored SID no longer resolves to a login.
                            LoginOperatore = .GetString(I).Trim
                        Catch ex As Exception
                            LoginOperatore = "---\---"
                        End Try
                        I += 1

                        'Recupera il nome del server corrente
                        Me.ServerAttuale = .GetString(I).Trim : I += 1

                        'Recupera la data dell'ultima modifica
                        DataModifica = .GetDateTime(I)

                    End If

                    ' The reader must be closed before the connection is closed below. Open and
                    ' query failures set SwErrore and show the error message.
                    .Close()

                End With

            End If

            'Chiude la connessione
            SQLCn.Close()

        End If

        'Scrive le proprietà visuali
        Me.Text = Me.DescrizioneOrganizzazione + " (" + My.Resources.Proprietà + ")"
        ' The display format comes from the registry reader. The same format is used for the
        ' blocking and suspension dates below.
        Me.LabelDataModifica.Text = Format(DataModifica, Me.ChiaviRegistro.FormatoDataOraLunga)
        Me.LabelLoginOperatore.Text = LoginOperatore
        Me.TextBoxTicketServer.Text = Me.TicketServer
        Me.TextBoxTicketServerModifica.Text = Me.TicketServerModifica
        Me.TextBoxTicketServerSospensione.Text = Me.TicketServerSospensione
        Me.TextBoxTicketServerLavorazione.Text = Me.TicketServerLavorazione
        Me.TextBoxHardwareServerModifica.Text = Me.HardwareServerModifica

        'in base allo status repliche abilita o meno la possbilità di diventare modificabile
        Dim messaggioReplica As String

        'Visualizza lo stato della Replica
        If UCase(Me.ServerAttuale) = UCase(Me.HomeServer) Then
            Me.ButtonCambiaStatusReplicaTuttiIServer.Enabled = True
            Me.ButtonCambiaStatusReplicaSoloQuestoServer.Enabled = False
        Else
            Me.ButtonCambiaStatusReplicaTuttiIServer.Enabled = False
            Me.ButtonCambiaStatusReplicaSoloQuestoServer.Enabled = True
        End If

        ' Each delegation button is enabled only when the current instance is not already the
        ' delegate. For example, ServerAttuale "SRV1" and TicketServer "srv1" compare equal in
        ' upper case, so the button is disabled. The read-only branch below disables all of these
        ' buttons again.
        If Me.ServerAttuale.ToUpper <> Me.TicketServer.ToUpper Then
            Me.ButtonImpostaTicketServer.Enabled = True
        Else
            Me.ButtonImpostaTicketServer.Enabled = False
        End If

        If Me.ServerAttuale.ToUpper <> Me.TicketServerModifica.ToUpper Then
            Me.ButtonImpostaTicketServerModifica.Enabled = True
        Else
            Me.ButtonImpostaTicketServerModifica.Enabled = False
        End If


        If Me.ServerAttuale.ToUpper <> Me.TicketServerSospensione.ToUpper Then
            Me.ButtonImpostaTicketServerSospensione.Enabled = True
        Else
            Me.ButtonImpostaTicketServerSospensione.Enabled = False
        End If

        If Me.ServerAttuale.ToUpper <> Me.TicketServerLavorazione.ToUpper Then
            Me.ButtonImpostaTicketServerLavorazione.Enabled = True
        Else
            Me.ButtonImpostaTicketServerLavorazione.Enabled = False
        End If


        If Me.ServerAttuale.ToUpper <> Me.HardwareServerModifica.ToUpper Then
            Me.ButtonImpostaHardwareServerModifica.Enabled = True
        Else
            Me.ButtonImpostaHardwareServerModifica.Enabled = False
        End If

        ' The organization can be edited from here when it has no home server or when the home
        ' server is this instance. Only in that case are the blocking and suspension buttons
        ' enabled.
        If Me.HomeServer.Trim = "" Or Me.HomeServer.Trim.ToUpper = Me.ServerAttuale.Trim.ToUpper Then

            Me.ButtonImpostaBlocco.Enabled = True
            Me.ButtonImpostaSospensione.Enabled = True

            ' A blank HomeServer always takes the Else branch and is reported as editable on all
            ' servers. The button states set here
            ' override those chosen just above.
            If Me.HomeServer.Trim <> "" AndAlso Me.HomeServer.Trim.ToUpper = Me.ServerAttuale.Trim.ToUpper Then
                messaggioReplica = My.Resources.L_organizzazione_è_modificabile_solo_su_questo_server & " (" & Me.HomeServer & ")"
                Me.ButtonCambiaStatusReplicaTuttiIServer.Enabled = True
                Me.ButtonCambiaStatusReplicaSoloQuestoServer.Enabled = False

            Else
                messaggioReplica = My.Resources.L_organizzazione_è_modificabile_su_tutti_i_server
                Me.ButtonCambiaStatusReplicaTuttiIServer.Enabled = False
                Me.ButtonCambiaStatusReplicaSoloQuestoServer.Enabled = True
            End If

            'Visualizza lo status del BloccoAmministrativo
            If BloccoAmministrativo = True Then
                Me.ButtonImpostaSospensione.Enabled = False
                Me.ButtonImpostaBlocco.Text = My.Resources.Rimuovi
                Me.LabelBloccoAmministrativo.ForeColor = Color.Red
                ' A non-empty blocking date label is how ButtonImpostaBlocco_Click recognizes an
                ' active blocking, so this label must stay empty exactly when there is no
                ' blocking.
                Me.LabelDataBloccoAmministrativo.Text = Format(DataBloccoAmministrativo, Me.ChiaviRegistro.FormatoDataOraLunga)
            Else
                Me.ButtonImpostaSospensione.Enabled = True
                Me.ButtonImpostaBlocco.Text = My.Resources.Imposta
                Me.LabelBloccoAmministrativo.ForeColor = Color.Black
                Me.LabelDataBloccoAmministrativo.Text = ""
            End If

            'Visualizza lo status della SospensioneAmministrativa
            If SospensioneAmministrativa = True Then
                Me.ButtonImpostaSospensione.Text = My.Resources.Rimuovi
                Me.LabelSospensioneAmministrativa.ForeColor = Color.Red
                ' A non-empty suspension date label makes ButtonImpostaSospensione_Click remove
                ' the suspension instead of opening the dialog that sets it.
                Me.LabelDataSospensioneAmministrativa.Text = Format(DataSospensioneAmministrativa, ChiaviRegistro.FormatoDataOraLunga)
            Else
                Me.ButtonImpostaSospensione.Text = My.Resources.Imposta
                Me.LabelSospensioneAmministrativa.ForeColor = Color.Black
                Me.LabelDataSospensioneAmministrativa.Text = ""
            End If

        Else

            ' Read-only case: the message names the home server, which holds the editable copy.
            messaggioReplica = My.Resources.L_organizzazione_è_di_sola_lettura & ". " & My.Resources.Il_server_che_ospita_la_versione_modificabile_dell_organizzazione_è & ": " & Me.HomeServer

            'Disabilita il bottone di forzatura modifica
            Me.ButtonImpostaBlocco.Enabled = False
            Me.ButtonImpostaSospensione.Enabled = False
            Me.ButtonImpostaTicketServer.Enabled = False
            Me.ButtonImpostaTicketServer.Enabled = False
            Me.ButtonImpostaTicketServerModifica.Enabled = False
            Me.ButtonImpostaTicketServerSospensione.Enabled = False
            Me.ButtonImpostaTicketServerLavorazione.Enabled = False
            Me.ButtonImpostaHardwareServerModifica.Enabled = False
            Me.ButtonCambiaStatusReplicaSoloQuestoServer.Enabled = False

            'Visualizza lo status del BloccoAmministrativo
            If BloccoAmministrativo = True Then
                Me.ButtonImpostaBlocco.Text = My.Resources.Rimuovi
                Me.LabelBloccoAmministrativo.ForeColor = Color.Red
                Me.LabelDataBloccoAmministrativo.Text = Format(DataBloccoAmministrativo, ChiaviRegistro.FormatoDataOraLunga)
            Else
                Me.ButtonImpostaBlocco.Text = My.Resources.Imposta
                Me.LabelBloccoAmministrativo.ForeColor = Color.Black
                Me.LabelDataBloccoAmministrativo.Text = ""
            End If

            'Visualizza lo status della SospensioneAmministrativa
            If SospensioneAmministrativa = True Then
                Me.ButtonImpostaSospensione.Text = My.Resources.Rimuovi
                Me.LabelSospensioneAmministrativa.ForeColor = Color.Red
                Me.LabelDataSospensioneAmministrativa.Text = Format(DataSospensioneAmministrativa, ChiaviRegistro.FormatoDataOraLunga)
            Else
                Me.ButtonImpostaSospensione.Text = My.Resources.Imposta
                Me.LabelSospensioneAmministrativa.ForeColor = Color.Black
                Me.LabelDataSospensioneAmministrativa.Text = ""
            End If

        End If

        'Visualizza le note di blocco amministrativo
        Me.TextBoxNoteBloccoAmministrativo.Text = NoteBloccoAmministrativo

        'Visualizza le note di sospensione amministrativa
        Me.TextBoxNoteSospensioneAmministrativa.Text = NoteSospensioneAmministrativa

        'visualizza lo stato delle repliche
        Me.LabelStatusReplica.Text = messaggioReplica

        'Cambia il testo del bottone di log delle modifiche dell'hardware
        If Me.AttivaLogHardware = True Then
            Me.ButtonConfiguraLogHardware.Text = My.Resources.Non_tenere_traccia_delle_modifiche_degli_oggetti_hardware
        Else
            Me.ButtonConfiguraLogHardware.Text = My.Resources.Tieni_traccia_delle_modifiche_degli_oggetti_hardware
        End If

        'Cambia il testo del bottone di log delle modifiche della postazione
        If Me.AttivaLogPostazioni = True Then
            Me.ButtonConfiguraLogPostazioni.Text = My.Resources.Non_tenere_traccia_delle_modifiche_delle_postazioni
        Else
            Me.ButtonConfiguraLogPostazioni.Text = My.Resources.Tieni_traccia_delle_modifiche_delle_postazioni
        End If

        'Cambia il testo del bottone di log delle modifiche delle chiamate
        If Me.AttivaLogChiamate = True Then
            Me.ButtonConfiguraLogChiamate.Text = My.Resources.Non_tenere_traccia_delle_modifiche_dei_ticket_di_supporto
        Else
            Me.ButtonConfiguraLogChiamate.Text = My.Resources.Tieni_traccia_delle_modifiche_dei_ticket_di_supporto
        End If

    End Sub

    ''' <summary>
    ''' Asks for confirmation only when the modified flag is set. Choosing Cancel leaves the dialog
    ''' open.
    ''' </summary>
    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click

        'Se almeno un valore è modificato, visualizza la schermata di avviso
        If Me.SwAlmenoUnValoreModificato = True Then
            If MsgBox(My.Resources.Esistono_delle_modifiche_all_organizzazione_che_non_sono_state_salvate_Premere_Annulla_per_tornare_indietro_oppure_OK_per_confermare_l_abbandono, MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel, My.Resources.Attenzione) = MsgBoxResult.Ok Then
                Me.Close()
            End If
        Else
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' The same button both sets and removes the blocking. The choice depends on whether CaricaDati
    ''' left the blocking date label empty. The data is reloaded afterwards in both cases, also
    ''' after the set dialog is cancelled.
    ''' </summary>
    Private Sub ButtonImpostaBlocco_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonImpostaBlocco.Click

        'Dichiara variabili e crea Form dialog
        Dim AppoForm As New FormProprietàOrganizzazioneImpostaBlocco

        If Trim(Me.LabelDataBloccoAmministrativo.Text) = "" Then

            'Visualizza la finestra modale
            AppoForm.ShowDialogConDati(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, Me.SIDOrganizzazione)

        Else

            'Elimina il blocco dell'organizzazione
            LogiXSP.SPOrganizzazioneEliminaBlocco(Me.NomeServer, Me.NomeDataBase, False, Me.SIDOrganizzazione)

            ' DescrizioneErrore is shown in both outcomes. ErroreProcedura only chooses between an
            ' information box and an error box.
            If LogiXSP.ErroreProcedura = False Then
                MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Blocco_amministrativo)
            Else
                MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

        End If

        'Carica dati
        Me.CaricaDati()

    End Sub

    ''' <summary>
    ''' Same set-or-remove pattern as the blocking button, driven by the suspension date label.
    ''' </summary>
    Private Sub ButtonImpostaSospensione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonImpostaSospensione.Click

        'Dichiara variabili e crea Form dialog
        Dim AppoForm As New FormProprietàOrganizzazioneImpostaSospensione

        If Trim(Me.LabelDataSospensioneAmministrativa.Text) = "" Then

            'Visualizza la finestra modale
            AppoForm.ShowDialogConDati(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, Me.SIDOrganizzazione)

        Else

            'Elimina la sospensione dell'organizzazione
            LogiXSP.SPOrganizzazioneEliminaSospensione(Me.NomeServer, Me.NomeDataBase, False, Me.SIDOrganizzazione)

            If LogiXSP.ErroreProcedura = False Then
                MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Sospensione_amministrativa)
            Else
                MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

        End If

        'Carica dati
        Me.CaricaDati()

    End Sub

    ''' <summary>
    ''' Calls the same procedure with the same arguments as
    ''' ButtonCambiaStatusReplicaSoloQuestoServer_Click. CaricaDati decides which of the two buttons
    ''' is enabled by comparing the home server with the current instance.
    ''' </summary>
    Private Sub ButtonCambiaStatusReplicaTuttiIServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCambiaStatusReplicaTuttiIServer.Click

        'Cambia lo stato di replica dell'organizzazione
        Me.LogiXSP.SPReplicaOrganizzazioneCambiaStatus(Me.NomeServer, Me.NomeDataBase, False, Me.SIDOrganizzazione)
        If Me.LogiXSP.ErroreProcedura = False Then
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Cambia_stato_replica)
        Else
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Me.CaricaDati()

    End Sub

    Private Sub ButtonCambiaStatusReplicaSoloQuestoServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCambiaStatusReplicaSoloQuestoServer.Click

        ' The status change runs only if the user answers Yes. A No answer changes nothing and
        ' does not reload the data.
        If MsgBox(My.Resources.Attenzione & " " & My.Resources.Se_si_rende_l_organizzazione_modificabile_solo_sul_server_corrente_questo_diventerà_anche_server_delegato & ". " & My.Resources.Per_avere_maggiori_informazioni_sul_funzionamento_di_un_server_delegato_è_possibile_consultare_la_guida_in_linea & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Cambia_stato_replica) = MsgBoxResult.Yes Then

            'Cambia lo stato di replica dell'organizzazione
            Me.LogiXSP.SPReplicaOrganizzazioneCambiaStatus(Me.NomeServer, Me.NomeDataBase, False, Me.SIDOrganizzazione)
            If Me.LogiXSP.ErroreProcedura = False Then
                MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Cambia_stato_replica)
            Else
                MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            Me.CaricaDati()

        End If

    End Sub

    ''' <summary>
    ''' Asks the procedure to make the current server the delegate for opening support tickets, then
    ''' reloads so the text box and button state show the new delegate.
    ''' </summary>
    Private Sub ButtonImpostaTicketServer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonImpostaTicketServer.Click

        ' impostaTicketserver di assistenza sul Server Corrente'
        LogiXSP.SPReplicaOrganizzazioneCambiaTicketServer(Me.NomeServer, Me.NomeDataBase, False, Me.SIDOrganizzazione, "")

        If Me.LogiXSP.ErroreProcedura = False Then
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Attenzione)
        Else
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Me.CaricaDati()

    End Sub

    ''' <summary>
    ''' Same pattern as the ticket-opening delegation, but for ticket modification.
    ''' </summary>
    Private Sub ButtonImpostaTicketServerModifica_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonImpostaTicketServerModifica.Click

        ' impostaTicketserver di assistenza sul Server Corrente'
        LogiXSP.SPReplicaOrganizzazioneCambiaTicketServerModifica(Me.NomeServer, Me.NomeDataBase, False, Me.SIDOrganizzazione, "")

        If Me.LogiXSP.ErroreProcedura = False Then
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Attenzione)
        Else
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Me.CaricaDati()

    End Sub

    ''' <summary>
    ''' Same pattern again, for ticket suspension.
    ''' </summary>
    Private Sub ButtonImpostaTicketServerSospensione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonImpostaTicketServerSospensione.Click

        ' impostaTicketserver di assistenza sul Server Corrente'
        LogiXSP.SPReplicaOrganizzazioneCambiaTicketServerSospensione(Me.NomeServer, Me.NomeDataBase, False, Me.SIDOrganizzazione, "")

        If Me.LogiXSP.ErroreProcedura = False Then
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Attenzione)
        Else
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Me.CaricaDati()

    End Sub

    ''' <summary>
    ''' Same pattern, but this wrapper takes no fifth argument, unlike the other delegation calls.
    ''' </summary>
    Private Sub ButtonImpostaTicketServerLavorazione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonImpostaTicketServerLavorazione.Click

        ' impostaTicketserver di assistenza sul Server Corrente'
        LogiXSP.SPReplicaOrganizzazioneCambiaTicketServerLavorazione(Me.NomeServer, Me.NomeDataBase, False, Me.SIDOrganizzazione)

        If Me.LogiXSP.ErroreProcedura = False Then
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Attenzione)
        Else
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Me.CaricaDati()

    End Sub

    ''' <summary>
    ''' Delegates the modification of hardware objects to the current server and then reloads.
    ''' </summary>
    Private Sub ButtonImpostaHardwareServerModifica_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonImpostaHardwareServerModifica.Click

        LogiXSP.SPReplicaOrganizzazioneCambiaHardwareServerModifica(Me.NomeServer, Me.NomeDataBase, False, Me.SIDOrganizzazione, "")

        If Me.LogiXSP.ErroreProcedura = False Then
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Attenzione)
        Else
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Me.CaricaDati()

    End Sub

    ''' <summary>
    ''' Opens the help file at the organization-properties topic supplied by Help35.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        'Dichiarazione delle variabili
        Dim Help As StoredProcedures.Help35

        'Crea il puntatore all'help
        Help = New Help35

        'Lancia la visualizzazione del file di guida
        Dim Moduli As New ModuliComuni.ModuliComuni(30)
        Moduli.ShowHelp(Me, Help.HelpFile, HelpNavigator.Topic, Help.TPAssetSchedeOrganizzazione)

    End Sub

    ''' <summary>
    ''' Opens the administrators dialog for this organization. Nothing is reloaded afterwards,
    ''' because this form shows none of that data.
    ''' </summary>
    Private Sub ButtonConfigurazioneAmministratoriLocali_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConfigurazioneAmministratoriLocali.Click

        'Dichiara variabili
        Dim AppoForm As Forms.FormAlberoAmministratoriGlobali

        'Crea Form dialog
        AppoForm = New Forms.FormAlberoAmministratoriGlobali

        'Visualizza la finestra modale
        AppoForm.ShowDialogConDati(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, Me.SIDOrganizzazione)

    End Sub

    ''' <summary>
    ''' The flag is inverted before the call, so the procedure receives the new state. For example,
    ''' True becomes False and logging stops. CaricaDati then reloads the stored value, so after a
    ''' failed call the field and the caption go back to the database state, provided the reload
    ''' succeeds.
    ''' </summary>
    Private Sub ButtonConfiguraLogHardware_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraLogHardware.Click

        If Me.AttivaLogHardware = True Then
            Me.AttivaLogHardware = False
        Else
            Me.AttivaLogHardware = True
        End If

        'Configura il log delle modifiche dell'hardware
        LogiXSP.SPOrganizzazioneConfiguraLogHardware(Me.NomeServer, Me.NomeDataBase, False, Me.SIDOrganizzazione, Me.AttivaLogHardware, False, False)
        If Me.LogiXSP.ErroreProcedura = False Then
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Attenzione)
        Else
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Me.CaricaDati()

    End Sub

    ''' <summary>
    ''' Same toggle, call and reload pattern, for workstation change logging.
    ''' </summary>
    Private Sub ButtonConfiguraLogPostazioni_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraLogPostazioni.Click

        If Me.AttivaLogPostazioni = True Then
            Me.AttivaLogPostazioni = False
        Else
            Me.AttivaLogPostazioni = True
        End If

        'Configura il log delle modifiche delle postazioni
        LogiXSP.SPOrganizzazioneConfiguraLogPostazioni(Me.NomeServer, Me.NomeDataBase, False, Me.SIDOrganizzazione, Me.AttivaLogPostazioni)
        If Me.LogiXSP.ErroreProcedura = False Then
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Attenzione)
        Else
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Me.CaricaDati()

    End Sub

    ''' <summary>
    ''' Same toggle, call and reload pattern, for support-ticket change logging.
    ''' </summary>
    Private Sub ButtonConfiguraLogChiamate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConfiguraLogChiamate.Click

        If Me.AttivaLogChiamate = True Then
            Me.AttivaLogChiamate = False
        Else
            Me.AttivaLogChiamate = True
        End If

        'Configura il log delle modifiche delle chiamate
        LogiXSP.SPOrganizzazioneConfiguraLogChiamate(Me.NomeServer, Me.NomeDataBase, False, Me.SIDOrganizzazione, Me.AttivaLogChiamate)
        If Me.LogiXSP.ErroreProcedura = False Then
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Attenzione)
        Else
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Me.CaricaDati()

    End Sub

    ''' <summary>
    ''' Adding a document is left entirely to the documents control, which was given the connection
    ''' parameters when the dialog opened. The form itself does not reload anything.
    ''' </summary>
    Private Sub ButtonAllega_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAllega.Click

        'Apre una finestra di dialogo per aggiungere il file all'elenco dei documenti allegati e all'organizzazione
        Me.ElencoDocumentiOrganizzazione.AggiungiDocumentoAOrganizzazione(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, Me.SIDOrganizzazione)

    End Sub

    ''' <summary>
    ''' Removal works on whatever row is selected in the documents control and needs no parameters
    ''' from this form.
    ''' </summary>
    Private Sub ButtonElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonElimina.Click

        'Apre una finestra di dialogo per rimuovere il file dall'elenco dei documenti allegati e all'organizzazione
        Me.ElencoDocumentiOrganizzazione.EliminaDocumentoSelezionatoDaOrganizzazione()

    End Sub

    ''' <summary>
    ''' Opens the dialog for tickets without supplier or contract for this organization. No reload
    ''' follows.
    ''' </summary>
    Private Sub ButtonConfiguraChiamateSenzaContratto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConfiguraChiamateSenzaContratto.Click

        'Imposta le chiamate senza fornitore ed i contratti

        Dim oFrm As New FormProprietàOrganizzazioneImpostaChiamateSenzaFornitoreEContratto
        oFrm.ShowDialogConDati(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, Me.SIDOrganizzazione)

    End Sub

End Class
