' Shows a modal, read-only properties dialog for one local administrator account on one hardware
' item of an organization, filled from its approval record in SQL Server. The caller passes
' connection settings and the account identity to ShowDialogConDati. That method stores them in
' fields and runs CaricaAmministratoreLocale to query HardwareAmministratoriLocali and fill the
' labels. It opens the dialog only when no database error occurred. When the dialog then loads,
' GlobalizzaControlli writes the localized captions and the tab order is set, so any caption
' written by both steps ends with the resource text. OLD_RecuperaDatiApprovazioneGlobale fills the
' same labels from OrganizzazioniAmministratoriLocaliGlobali, matching on organization, domain and
' user only.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ImageControls

''' <summary>
''' The form has to be opened through ShowDialogConDati, because only that path sets the identity
''' fields and loads the labels; a plain ShowDialog shows the designer's texts and captions only.
''' </summary>
Public Class FormProprietàAmministratoreLocale

    ' --- Oggetto LanleRix che gestisce la finestra 


    Private SwControlloInizializzato As Boolean = False
    ''' <summary>
    ''' Date format string read from the registry keys during the first initialization; it is passed
    ''' to VB Format for every date shown by both load methods.
    ''' </summary>
    Private FormatoDataBreve As String


    ' --- Parametri per l'inizializzazione del controllo
    Private NomeServer As String
    ''' <summary>
    ''' Server, database and timeout are kept from the first InizializzaControllo call and are used
    ''' by both load methods to build a fresh SP object and its connection string.
    ''' </summary>
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short


    ' --- Oggetti rentador di connessione al database
    Private LogiXSP As LanleRix.StoredProcedures.SP
    ''' <summary>
    ''' Created once in InizializzaControllo; it is used only there, to read FormatoDataBreve.
    ''' </summary>
    Private ChiaviRegistro As ChiaviRegistro


    ' --- Variabili relative all'amministratore locale
    Private SIDOrganizzazione As Guid
    ''' <summary>
    ''' Both GUIDs are written as text straight into the where clause of the queries.
    ''' </summary>
    Private SIDHardware As Guid
    ''' <summary>
    ''' Shown in place of the domain only when NomeDominio is empty or blank.
    ''' </summary>
    Private NomeNetBIOS As String
    Private NomeDominio As String
    ''' <summary>
    ''' Domain and user are sent as SQL parameters and compared case- and space-insensitively by the
    ''' queries.
    ''' </summary>
    Private NomeUtente As String


    ''' <summary>
    ''' Runs its body only once per form instance because of SwControlloInizializzato, so a second
    ''' ShowDialogConDati call on the same instance with other server values keeps the first
    ''' connection settings. The LogiXSP field built here takes only the timeout; the load methods
    ''' declare their own local LogiXSP, which hides this field inside them.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        ' --- Verifica se il controllo è già stato inizializzato
        If SwControlloInizializzato = False Then
            ' The flag is set before the assignments, so the block is not entered again even if a
            ' later step throws.
            SwControlloInizializzato = True

            Me.NomeServer = NomeServer
            Me.NomeDataBase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut

            LogiXSP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

            ChiaviRegistro = New LanleRix.Registry.ChiaviRegistro()
            ' The format is read once here and reused for every later load on this instance.
            FormatoDataBreve = ChiaviRegistro.FormatoDataBreve

        End If


    End Sub 'InizializzaControllo


    ''' <summary>
    ''' Initializes the connection fields, stores the account identity, then loads the data before
    ''' showing anything. The modal dialog opens only when CaricaAmministratoreLocale returns True,
    ''' that is, when neither opening the connection nor running the query failed. An empty result
    ''' still counts as success, so the dialog opens with unfilled data labels.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByVal NomeNetBIOS As String, ByVal NomeDominio As String, ByVal NomeUtente As String)

        ' Must come before the load, which builds its connection from NomeServer, NomeDataBase and
        ' ConnectionTimeOut.
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        ' CaricaAmministratoreLocale reads all five identity fields, so they have to be assigned
        ' before it is called.
        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDHardware = SIDHardware
        Me.NomeNetBIOS = NomeNetBIOS
        Me.NomeDominio = NomeDominio
        Me.NomeUtente = NomeUtente

        ' --- Carica i dati 
        If CaricaAmministratoreLocale() = True Then
            ' --- Autorizzato
            MyBase.ShowDialog()
        End If

    End Sub 'ShowDialogConDati


    ''' <summary>
    ''' Raised while ShowDialog is opening the form, so it runs after CaricaAmministratoreLocale has
    ''' already filled the labels.
    ''' </summary>
    Private Sub FormAlberoAmministratoriProprietàAmministratore_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Running counter for the tab order assigned below.
        Dim WidX As Integer = 0

        ' Captions set here overwrite any text the data load wrote into the same controls;
        ' captions chosen by the load branches and not listed in GlobalizzaControlli keep the
        ' load's value.
        GlobalizzaControlli()

        ' --- Imposta la proprietà Backcolor per le label che devono avere il colore di sfondo trasparente per organizzare
        '     il passaggio delle immagini di sfondo nel caso del Themes di Windows attiva
        Me.LabelDescrizioneAmbito.BackColor = Color.Transparent
        ' The same transparency setting is repeated for each caption label drawn over the themed
        ' background.
        Me.LabelDescrizioneTipoOggetto.BackColor = Color.Transparent
        Me.LabelDescrizioneStatoApprovazioneLocale.BackColor = Color.Transparent
        Me.LabelDescrizioneStatoApprovazioneComplessivo.BackColor = Color.Transparent
        Me.LabelDescrizioneNomeDominio.BackColor = Color.Transparent
        Me.LabelDescrizioneNomeOggetto.BackColor = Color.Transparent
        Me.LabelDescrizioneTipoRilevazione.BackColor = Color.Transparent
        Me.LabelDescrizioneOperatoreApprovazione.BackColor = Color.Transparent
        Me.LabelDescrizioneDataApprovazione.BackColor = Color.Transparent
        Me.LabelDescrizioneDataScadenzaApprovazione.BackColor = Color.Transparent
        Me.LabelDescrizioneNote.BackColor = Color.Transparent
        Me.LabelDescrizioneOperatoreUltimaModifica.BackColor = Color.Transparent
        Me.LabelDescrizioneDataUltimaModifica.BackColor = Color.Transparent


        ' Tab order: the notes box gets 0 and the close button 1, so focus starts on the notes.
        Me.TextBoxNote.TabIndex = WidX
        WidX = WidX + 1

        Me.ButtonChiudi.TabIndex = WidX

    End Sub 'FormAlberoAmministratoriProprietàAmministratore_Load


    ''' <summary>
    ''' Writes the fixed localized texts from My.Resources. It leaves out the domain caption and the
    ''' operator and date captions, which the load picks per case, so those keep the text the load
    ''' set.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        ' --- Inizializza la lingua dei controlli del modulo
        Me.Text = My.Resources.Proprietà_amministratore_locale
        Me.LabelDescrizioneAmbito.Text = My.Resources.Ambito
        ' The scope label always reads as local on this form.
        Me.LabelAmbito.Text = My.Resources.Locale
        Me.LabelDescrizioneTipoOggetto.Text = My.Resources.Tipo_oggetto
        Me.LabelDescrizioneNomeOggetto.Text = My.Resources.Nome_oggetto
        Me.LabelDescrizioneTipoRilevazione.Text = My.Resources.Rilevazione
        Me.LabelDescrizioneStatoApprovazioneLocale.Text = My.Resources.Stato_approvazione_locale
        Me.LabelDescrizioneStatoApprovazioneComplessivo.Text = My.Resources.Stato_approvazione_complessivo
        ' Also written by the approval branch of the load; because Load runs later, this resource
        ' text is the one left on screen. Only Text is set, so a caption hidden by the disapproval
        ' branch stays hidden.
        Me.LabelDescrizioneDataScadenzaApprovazione.Text = My.Resources.Scadenza_approvazione
        Me.LabelDescrizioneNote.Text = My.Resources.Note
        Me.LabelDescrizioneOperatoreUltimaModifica.Text = My.Resources.Operatore_ultima_modifica
        Me.LabelDescrizioneDataUltimaModifica.Text = My.Resources.Data_ultima_modifica
        Me.ButtonChiudi.Text = My.Resources.Chiudi


    End Sub 'GlobalizzaControlli


    ''' <summary>
    ''' Opens a new connection, reads the local approval row for the stored organization, hardware,
    ''' domain and user, and maps its columns onto the labels. Returns False and shows a critical
    ''' message box when the connection cannot be opened or the query fails; otherwise it returns
    ''' True, including when no row matches.
    ''' </summary>
    Public Function CaricaAmministratoreLocale() As Boolean

        ' --- Recupera i dati dell'approvazione locale relativi all'amministratore
        ' --- presente nel computer considerato
        Dim SqlDataReaderLettoreDati As SqlDataReader = Nothing
        ' This one flag drives both the error message branches and the return value.
        Dim SwErroreDatabase As Boolean = False
        Dim DescrizioneErroreDatabase As String = ""
        Dim StringaSelezione As String = ""
        Dim WidX As Integer
        Dim SwRilevatoAutomaticamente As Boolean
        Dim NoteApprovazioneLocale As String
        ' Dates use sentinels: Date.MinValue stands for a missing date and Date.MaxValue for a
        ' missing expiry, and the branches below test against them.
        Dim DataBloccoApprovazioneLocale As Date
        Dim DataScadenzaApprovazioneLocale As Date
        Dim SIDOperatoreBloccoApprovazioneLocale As String
        Dim DataDisapprovazioneLocale As Date
        Dim SIDOperatoreDisapprovazioneLocale As String
        Dim DataUltimaModificaGlobale As Date
        Dim SIDOperatoreUltimaModificaGlobale As String
        Dim SwAutorizzato As Boolean


        ' --- Oggetto LanleRix.StoredProcedures.SP
        Dim LogiXSP As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' --- Predispone il collegamento a SQL-Server
        Dim SqlConnectionSQLCon As SqlConnection = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDataBase))

        ' A failure to open is only recorded here; the message is shown by the Else branch at the
        ' end, and the query is skipped.
        Try
            ' --- Apre il database
            SqlConnectionSQLCon.Open()

        Catch ExceptionSQL As Exception
            ' --- Error handler
            SwErroreDatabase = True
            DescrizioneErroreDatabase = ExceptionSQL.Message

        End Try

        ' Query work happens only on an open connection; the Try/Finally below then closes the
        ' reader and the connection even if a read throws outside the per-column handlers.
        If SwErroreDatabase = False Then
            Try

            ' --- Predispone la stringa per la selezione dei dati dal database
            StringaSelezione = "Select AggiornamentoAutomatico, Note, suser_sname(SIDOperatoreApprovazione), DataApprovazione, DataScadenzaApprovazione,"
            ' The reader is read by position, so the order of these ten columns must stay in step
            ' with the WidX sequence below.
            StringaSelezione = StringaSelezione & "   suser_sname(SIDOperatoreBloccoApprovazione), DataBloccoApprovazione, DataModifica, suser_sname(SIDOperatoreModifica),"
            ' The tenth column comes from the server function FNIsAuthorizedAdmin and gives the
            ' overall authorization read into SwAutorizzato.
            StringaSelezione = StringaSelezione & "   dbo.FNIsAuthorizedAdmin(SIDOrganizzazione, SIDHardware, NomeDominio, NomeUtente)"
            StringaSelezione = StringaSelezione & " from HardwareAmministratoriLocali"
            ' Guid.ToString gives the hyphenated form, which SQL Server converts when comparing
            ' with the uniqueidentifier text.
            StringaSelezione = StringaSelezione & " where SIDOrganizzazione = '" & Me.SIDOrganizzazione.ToString() & "'"
            StringaSelezione = StringaSelezione & "   and SIDHardware = '" & Me.SIDHardware.ToString() & "'"
            ' Both sides are trimmed and upper-cased, so for example a stored " Admin " matches a
            ' passed "ADMIN".
            StringaSelezione = StringaSelezione & "   and upper(ltrim(rtrim(NomeDominio))) = upper(ltrim(rtrim(@NomeDominio)))"
            StringaSelezione = StringaSelezione & "   and upper(ltrim(rtrim(NomeUtente))) = upper(ltrim(rtrim(@NomeUtente)))"

            ' --- Prepara il comando
            Dim SqlCommand As SqlCommand = New SqlCommand(StringaSelezione, SqlConnectionSQLCon)
            ' AddWithValue types the parameter from the .NET String value.
            SqlCommand.Parameters.AddWithValue("@NomeDominio", Me.NomeDominio.ToString())
            SqlCommand.Parameters.AddWithValue("@NomeUtente", Me.NomeUtente.ToString())

            ' A failed ExecuteReader leaves the reader Nothing; the Finally checks for that before
            ' closing it.
            Try
                ' --- Esegue la lettura
                SqlDataReaderLettoreDati = SqlCommand.ExecuteReader()

            Catch ExceptionSQL As Exception
                ' --- Error handler
                SwErroreDatabase = True
                ' The message collected here is shown by the Else branch of the next test.
                DescrizioneErroreDatabase = ExceptionSQL.Message

            End Try

            If SwErroreDatabase = False Then
                With SqlDataReaderLettoreDati
                    ' With no matching row no data label changes, and the method still returns
                    ' True.
                    If .HasRows = True Then

                        ' --- Legge i dati e aggiorna i controlli
                        While .Read()

                            ' --- Predispone il puntatore al campo
                            WidX = 0

                            ' --- Legge il tipo di rilevazione
                            SwRilevatoAutomaticamente = .GetBoolean(WidX)
                            ' WidX advances after every column, so each read uses the next select
                            ' position. By position, index 2 is
                            ' suser_sname(SIDOperatoreApprovazione) and index 3 is
                            ' DataApprovazione. Index 4 is DataScadenzaApprovazione, and indexes 5
                            ' and 6 are the blocking operator and date. Those land in the
                            ' variables named below in that order.
                            WidX = WidX + 1

                            ' GetString and GetDateTime throw on a NULL column, so each nullable
                            ' column is wrapped and the catch supplies the sentinel; columns 0 and
                            ' 9 are read without a wrapper, so a NULL there ends the method
                            ' through the Finally.
                            Try
                                ' --- Legge le note
                                NoteApprovazioneLocale = Trim$(.GetString(WidX))
                            Catch
                                NoteApprovazioneLocale = ""
                            End Try
                            WidX = WidX + 1

                            Try
                                ' --- Legge il SID dell'operatore di blocco dell'approvazione locale
                                SIDOperatoreBloccoApprovazioneLocale = .GetString(WidX)
                            Catch
                                SIDOperatoreBloccoApprovazioneLocale = ""
                            End Try
                            WidX = WidX + 1

                            Try
                                ' --- Legge la data di blocco dell'approvazione locale
                                DataBloccoApprovazioneLocale = .GetDateTime(WidX)
                            Catch
                                DataBloccoApprovazioneLocale = Date.MinValue
                            End Try
                            WidX = WidX + 1

                            Try
                                ' --- Legge la data di scadenza dell'approvazione locale
                                DataScadenzaApprovazioneLocale = .GetDateTime(WidX)
                            Catch
                                ' A NULL expiry becomes Date.MaxValue, which the display logic
                                ' treats as no expiry.
                                DataScadenzaApprovazioneLocale = Date.MaxValue
                            End Try
                            WidX = WidX + 1

                            Try
                                ' --- Legge il SID dell'operatore di disapprovazione
                                SIDOperatoreDisapprovazioneLocale = .GetString(WidX)
                            Catch
                                SIDOperatoreDisapprovazioneLocale = ""
                            End Try
                            WidX = WidX + 1

                            Try
                                ' --- Legge la data di disapprovazione
                                DataDisapprovazioneLocale = .GetDateTime(WidX)
                            Catch
                                DataDisapprovazioneLocale = Date.MinValue
                            End Try
                            WidX = WidX + 1

                            Try
                                ' --- Legge la data dell'ultima modifica
                                DataUltimaModificaGlobale = .GetDateTime(WidX)
                            Catch
                                DataUltimaModificaGlobale = Date.MinValue
                            End Try
                            WidX = WidX + 1

                            Try
                                ' --- Legge il SID dell'operatore dell'ultima modifica
                                SIDOperatoreUltimaModificaGlobale = .GetString(WidX)
                            Catch
                                SIDOperatoreUltimaModificaGlobale = ""
                            End Try
                            WidX = WidX + 1

                            ' --- Legge lo stato di autorizzazione
                            SwAutorizzato = .GetBoolean(WidX)


                            ' Trim$ of Nothing gives an empty string, so a null or blank domain
                            ' also takes the local-object branch.
                            If Trim$(Me.NomeDominio) <> "" Then
                                ' --- Se è stato passato il nome di dominio allora si tratta di un oggetto di dominio
                                Me.LabelTipoOggetto.Text = My.Resources.Oggetto_di_dominio
                                Me.LabelDescrizioneNomeDominio.Text = My.Resources.Dominio
                                Me.LabelNomeDominio.Text = Me.NomeDominio
                            Else
                                ' --- Se non è stato passato il nome di dominio si tratta di un oggetto 
                                '     locale e si visualizza il nome del computer
                                Me.LabelTipoOggetto.Text = My.Resources.Oggetto_locale
                                Me.LabelDescrizioneNomeDominio.Text = My.Resources.Nome_NetBIOS
                                Me.LabelNomeDominio.Text = Me.NomeNetBIOS
                            End If
                            ' The account name is always shown as passed by the caller, not as
                            ' stored in the row.
                            Me.LabelNomeOggetto.Text = Me.NomeUtente


                            ' Column 0 decides whether the entry is shown as detected
                            ' automatically.
                            If SwRilevatoAutomaticamente = True Then
                                ' --- Raccomandato da LanleRix
                                Me.LabelRilevatoAutomaticamente.Text = My.Resources.Rilevato_automaticamente
                            Else
                                ' --- Non rilevato da LanleRix
                                Me.LabelRilevatoAutomaticamente.Text = My.Resources.Non_rilevato
                            End If

                            Me.TextBoxNote.Text = NoteApprovazioneLocale


                            ' Overall state comes from the server function, independently of the
                            ' local approval dates checked below; a not-authorized result is shown
                            ' in red.
                            If SwAutorizzato = True Then
                                ' --- Stato complessivo di utente autorizzato
                                Me.LabelStatoApprovazioneComplessivo.ForeColor = Color.Black
                                Me.LabelStatoApprovazioneComplessivo.Text = My.Resources.Approvato

                            Else
                                ' --- Stato complessivo di utente non autorizzato
                                Me.LabelStatoApprovazioneComplessivo.ForeColor = Color.Red
                                Me.LabelStatoApprovazioneComplessivo.Text = My.Resources.Non_approvato

                            End If


                            ' Branch order gives priority: a date read at index 3 means approved,
                            ' else a date read at index 6 means disapproved, else neither; a
                            ' positive comparison result against Date.MinValue is taken to mean a
                            ' real date was read.
                            If LogiXSP.ComparazioneEsattaDate(DataBloccoApprovazioneLocale, Date.MinValue) > 0 Then
                                ' --- L'amministratore è stato approvato localmente
                                Me.LabelDescrizioneOperatoreApprovazione.Text = My.Resources.Operatore_approvazione
                                Me.LabelOperatoreApprovazione.Text = SIDOperatoreBloccoApprovazioneLocale
                                Me.LabelDescrizioneDataApprovazione.Text = My.Resources.Data_approvazione
                                Me.LabelDataApprovazione.Text = Format(DataBloccoApprovazioneLocale, FormatoDataBreve)
                                Me.LabelDescrizioneDataScadenzaApprovazione.Text = My.Resources.Scadenza_approvazione

                                ' An expiry equal to Date.MaxValue, that is a NULL column, is
                                ' shown as never expiring.
                                If LogiXSP.ComparazioneEsattaDate(DataScadenzaApprovazioneLocale, Date.MaxValue) = 0 Then
                                    ' --- Non ha scadenza
                                    Me.LabelStatoApprovazioneLocale.Text = My.Resources.Approvato
                                    Me.LabelDataScadenzaApprovazione.Text = My.Resources.Mai

                                ElseIf LogiXSP.ComparazioneEsattaDate(DataScadenzaApprovazioneLocale, Date.Today) >= 0 Then
                                    ' --- Ha scadenza e non è ancora scaduto
                                    Me.LabelStatoApprovazioneLocale.Text = My.Resources.Approvato
                                    ' Reached when the expiry is today or later; for an expiry
                                    ' equal to today the comparison gives 0, so the approval still
                                    ' counts as valid and the text reads as expiring on that date.
                                    Me.LabelDataScadenzaApprovazione.Text = My.Resources.Scade_il & " " & Format(DataScadenzaApprovazioneLocale, FormatoDataBreve)

                                Else
                                    ' --- Ha scadenza e è già scaduto
                                    Me.LabelStatoApprovazioneLocale.Text = My.Resources.Approvazione_locale_scaduta
                                    ' Any expiry before today lands here and is shown as expired
                                    ' on that date.
                                    Me.LabelDataScadenzaApprovazione.Text = My.Resources.Scaduta_il & " " & Format(DataScadenzaApprovazioneLocale, FormatoDataBreve)

                                End If


                            ElseIf LogiXSP.ComparazioneEsattaDate(DataDisapprovazioneLocale, Date.MinValue) > 0 Then
                                ' --- L'amministratore è stato esplicitamente disapprovato
                                Me.LabelStatoApprovazioneLocale.Text = My.Resources.Esplicitamente_disapprovato
                                ' The operator and date labels are reused with disapproval
                                ' captions for this case.
                                Me.LabelDescrizioneOperatoreApprovazione.Text = My.Resources.Operatore_disapprovazione
                                Me.LabelOperatoreApprovazione.Text = SIDOperatoreDisapprovazioneLocale
                                Me.LabelDescrizioneDataApprovazione.Text = My.Resources.Data_disapprovazione
                                Me.LabelDataApprovazione.Text = Format(DataDisapprovazioneLocale, FormatoDataBreve)
                                ' The expiry caption and value are hidden for a disapproved
                                ' account; nothing in this form makes them visible again.
                                Me.LabelDescrizioneDataScadenzaApprovazione.Visible = False
                                Me.LabelDataScadenzaApprovazione.Visible = False

                            Else
                                ' --- L'amministratore non è stato né approvato e neanche disapprovato
                                Me.LabelStatoApprovazioneLocale.Text = My.Resources.Non_approvato
                                Me.LabelDescrizioneOperatoreApprovazione.Text = My.Resources.Operatore_approvazione
                                Me.LabelOperatoreApprovazione.Text = ""
                                Me.LabelDescrizioneDataApprovazione.Text = My.Resources.Data_approvazione
                                Me.LabelDataApprovazione.Text = ""
                                ' The expiry caption text is not set in this branch;
                                ' GlobalizzaControlli supplies it when the form loads.
                                Me.LabelDataScadenzaApprovazione.Text = ""

                            End If

                            ' Shown in every branch; a NULL modification date is displayed as
                            ' Date.MinValue in the short format.
                            Me.LabelOperatoreUltimaModifica.Text = SIDOperatoreUltimaModificaGlobale
                            Me.LabelDataUltimaModifica.Text = Format(DataUltimaModificaGlobale, FormatoDataBreve)

                        End While
                    End If
                End With
            Else
                ' --- Emette il messaggio di errore
                MsgBox(DescrizioneErroreDatabase, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

            Finally
                ' --- Chiude il database
                If SqlDataReaderLettoreDati IsNot Nothing Then SqlDataReaderLettoreDati.Close()
                ' The reader is closed before its connection.
                SqlConnectionSQLCon.Close()
            End Try

        Else
            ' --- Emette il messaggio di errore
            MsgBox(DescrizioneErroreDatabase, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If


        ' True whenever the connection opened and the query ran, whether or not a row was found.
        Return Not SwErroreDatabase


    End Function 'CaricaAmministratoreLocale


    ''' <summary>
    ''' Uses the same open, query, read-by-position pattern as CaricaAmministratoreLocale, but reads
    ''' the organization-wide approval table matched on organization, domain and user. It writes
    ''' into the same labels, including LabelStatoApprovazioneLocale, and returns False only on a
    ''' connection or query error.
    ''' </summary>
    Public Function OLD_RecuperaDatiApprovazioneGlobale() As Boolean

        ' --- Recupera i dati dell'approvazione globale relativi all'amministratore
        ' --- presente nel computer considerato
        Dim SqlDataReaderLettoreDati As SqlDataReader = Nothing
        Dim SwErroreDatabase As Boolean = False
        Dim DescrizioneErroreDatabase As String = ""
        Dim StringaSelezione As String = ""
        Dim WidX As Integer
        Dim NoteApprovazioneGlobale As String
        Dim DataScadenzaApprovazioneGlobale As Date
        Dim DataApprovazioneGlobale As Date
        Dim SIDOperatoreApprovazioneGlobale As String
        Dim DataUltimaModifica As Date
        Dim SIDOperatoreUltimaModifica As String


        ' --- Oggetto LanleRix.StoredProcedures.SP
        Dim LogiXSP As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' --- Predispone il collegamento a SQL-Server
        Dim SqlConnectionSQLCon As SqlConnection = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDataBase))


        Try
            ' --- Apre il database
            SqlConnectionSQLCon.Open()

        Catch ExceptionSQL As Exception
            ' --- Error handler
            SwErroreDatabase = True
            DescrizioneErroreDatabase = ExceptionSQL.Message

        End Try


        If SwErroreDatabase = False Then

            ' --- Predispone la stringa per la selezione dei dati dal database
            StringaSelezione = "Select NoteApprovazione, DataScadenzaApprovazione, DataApprovazione, suser_sname(SIDOperatoreApprovazione), DataModifica, suser_sname(SIDOperatoreModifica)"
            StringaSelezione = StringaSelezione & " from OrganizzazioniAmministratoriLocaliGlobali"
            StringaSelezione = StringaSelezione & " where SIDOrganizzazione = '" & Me.SIDOrganizzazione.ToString() & "'"
            ' Same trimmed, case-insensitive match on domain and user as the local query.
            StringaSelezione = StringaSelezione & "   and upper(ltrim(rtrim(NomeDominio))) = upper(ltrim(rtrim(@NomeDominio)))"
            StringaSelezione = StringaSelezione & "   and upper(ltrim(rtrim(NomeUtente))) = upper(ltrim(rtrim(@NomeUtente)))"

            ' --- Prepara il comando
            Dim SqlCommand As SqlCommand = New SqlCommand(StringaSelezione, SqlConnectionSQLCon)
            SqlCommand.Parameters.AddWithValue("@NomeDominio", Me.NomeDominio.ToString())
            SqlCommand.Parameters.AddWithValue("@NomeUtente", Me.NomeUtente.ToString())

            Try
                ' --- Esegue la lettura
                SqlDataReaderLettoreDati = SqlCommand.ExecuteReader()

            Catch ExceptionSQL As Exception
                ' --- Error handler
                SwErroreDatabase = True
                DescrizioneErroreDatabase = ExceptionSQL.Message

            End Try

            If SwErroreDatabase = False Then
                With SqlDataReaderLettoreDati
                    ' Several matching rows would each rewrite the labels, leaving the last row's
                    ' values.
                    If .HasRows = True Then

                        ' --- Legge i dati e aggiorna i controlli
                        While .Read()

                            ' --- Predispone il puntatore al campo
                            WidX = 0

                            ' --- Legge le note
                            Try
                                ' A NULL note makes GetString throw, and the catch turns it into
                                ' an empty string.
                                NoteApprovazioneGlobale = Trim$(.GetString(WidX))
                            Catch
                                NoteApprovazioneGlobale = ""
                            End Try
                            WidX = WidX + 1

                            Try
                                ' --- Legge la data di scadenza dell'approvazione globale
                                DataScadenzaApprovazioneGlobale = .GetDateTime(WidX)
                            Catch
                                ' A NULL expiry becomes Date.MaxValue, shown below as never
                                ' expiring.
                                DataScadenzaApprovazioneGlobale = Date.MaxValue
                            End Try
                            WidX = WidX + 1

                            Try
                                ' --- Legge la data di approvazione dell'approvazione globale
                                DataApprovazioneGlobale = .GetDateTime(WidX)
                            Catch
                                ' A NULL approval date becomes Date.MinValue, which sends the row
                                ' to the not-approved branch.
                                DataApprovazioneGlobale = Date.MinValue
                            End Try
                            WidX = WidX + 1

                            Try
                                ' --- Legge il SID dell'operatore dell'approvazione globale
                                SIDOperatoreApprovazioneGlobale = .GetString(WidX)
                            Catch
                                SIDOperatoreApprovazioneGlobale = ""
                            End Try
                            WidX = WidX + 1

                            Try
                                ' --- Legge la data di modifica dell'approvazione globale
                                DataUltimaModifica = .GetDateTime(WidX)
                            Catch
                                DataUltimaModifica = Date.MinValue
                            End Try
                            WidX = WidX + 1

                            Try
                                ' --- Legge il SID dell'operatore dell'ultima modifica
                                SIDOperatoreUltimaModifica = .GetString(WidX)
                            Catch
                                SIDOperatoreUltimaModifica = ""
                            End Try

                            If Trim$(Me.NomeDominio) <> "" Then
                                ' --- Se è stato passato il nome di dominio allora si tratta di un oggetto di dominio
                                Me.LabelTipoOggetto.Text = My.Resources.Oggetto_di_dominio
                                Me.LabelDescrizioneNomeDominio.Text = My.Resources.Dominio
                                Me.LabelNomeDominio.Text = Me.NomeDominio
                            Else
                                ' --- Se non è stato passato il nome di dominio si tratta di un oggetto 
                                '     locale e si visualizza il nome del computer
                                Me.LabelTipoOggetto.Text = My.Resources.Oggetto_locale
                                Me.LabelDescrizioneNomeDominio.Text = My.Resources.Nome_NetBIOS
                                Me.LabelNomeDominio.Text = Me.NomeNetBIOS
                            End If
                            Me.LabelNomeOggetto.Text = Me.NomeUtente


                            ' Only an approval date above Date.MinValue fills notes, operator and
                            ' date; otherwise those are cleared.
                            If LogiXSP.ComparazioneEsattaDate(DataApprovazioneGlobale, Date.MinValue) > 0 Then
                                ' --- Approvato
                                Me.TextBoxNote.Text = NoteApprovazioneGlobale
                                Me.LabelOperatoreApprovazione.Text = SIDOperatoreApprovazioneGlobale
                                ' The approval date here is converted with CStr, not with
                                ' FormatoDataBreve.
                                Me.LabelDataApprovazione.Text = CStr(DataApprovazioneGlobale)

                                If LogiXSP.ComparazioneEsattaDate(DataScadenzaApprovazioneGlobale, Date.MaxValue) = 0 Then
                                    ' --- Non ha scadenza
                                    Me.LabelStatoApprovazioneLocale.Text = My.Resources.Approvato
                                    Me.LabelDataScadenzaApprovazione.Text = My.Resources.Mai

                                ElseIf LogiXSP.ComparazioneEsattaDate(DataScadenzaApprovazioneGlobale, Date.Today) >= 0 Then
                                    ' --- Ha scadenza e non è ancora scaduto
                                    Me.LabelStatoApprovazioneLocale.Text = My.Resources.Approvato
                                    ' Unlike the local method, an unexpired date is shown without
                                    ' the expiry prefix text.
                                    Me.LabelDataScadenzaApprovazione.Text = Format(DataScadenzaApprovazioneGlobale, FormatoDataBreve)

                                Else
                                    ' --- Ha scadenza e è già scaduto
                                    Me.LabelStatoApprovazioneLocale.Text = My.Resources.Scaduto
                                    Me.LabelDataScadenzaApprovazione.Text = My.Resources.Scaduta_il & " " & Format(DataScadenzaApprovazioneGlobale, FormatoDataBreve)

                                End If

                            Else
                                ' --- Non approvato
                                Me.LabelStatoApprovazioneLocale.Text = My.Resources.Non_approvato
                                Me.TextBoxNote.Text = ""
                                Me.LabelOperatoreApprovazione.Text = ""
                                ' In this case the date label shows the not-approved text rather
                                ' than staying empty.
                                Me.LabelDataApprovazione.Text = My.Resources.Non_approvato
                                Me.LabelDataScadenzaApprovazione.Text = ""

                            End If

                            ' Written for every row, whatever the approval branch.
                            Me.LabelOperatoreUltimaModifica.Text = SIDOperatoreUltimaModifica
                            Me.LabelDataUltimaModifica.Text = Format(DataUltimaModifica, FormatoDataBreve)

                        End While
                    End If
                End With
            Else
                ' --- Emette il messaggio di errore
                MsgBox(DescrizioneErroreDatabase, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

            ' --- Chiude il database
            SqlConnectionSQLCon.Close()

        Else
            ' --- Emette il messaggio di errore
            MsgBox(DescrizioneErroreDatabase, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If


        ' Same contract as CaricaAmministratoreLocale: True even when no row matched.
        Return Not SwErroreDatabase


    End Function 'OLD_RecuperaDatiApprovazioneGlobale


    ''' <summary>
    ''' Closing the modal form ends the ShowDialog call made in ShowDialogConDati.
    ''' </summary>
    Private Sub ButtonChiudi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        MyBase.Close()

    End Sub 'ButtonChiudi_Click



End Class 'FormProprietàAmministratoreLocale
