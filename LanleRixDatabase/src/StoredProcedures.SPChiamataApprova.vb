' Approves one ticket, identified by organization, ticket type, year and number, as a SQL Server
' CLR stored procedure that runs on the caller's context connection inside a single local
' transaction. It runs a fixed chain of checks: a date gate through LX001, the Configurazione
' update flag, the organization's home server, the ticket's existence, last-change time and
' status, and the approving login's group rights. Each refused or failed check rolls back and
' leaves its own code in Ritorno. On success it stamps the approval, optionally logs notes, status
' and modifications, queues notification mail and commits.
Imports System
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server
Imports System.Security
Imports System.Runtime.InteropServices

Partial Public Class StoredProcedures

    ''' <summary>
    ''' Registered as a CLR stored procedure. Ritorno and StringaErrore are output parameters.
    ''' SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento and NumeroChiamata together select the
    ''' single StoricoChiamate row to approve. TestoWorkinfo has maxsize -1, so it maps to
    ''' nvarchar(max). It and SwPublic only matter when a work-log note is written. Codes set below:
    ''' 23 for the rights test, 2 for success, 20 for success with a mail failure, and negative
    ''' values for each refused or failed step.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlProcedure()> _
    Public Shared Sub SPChiamataApprova _
                        ( _
                            <Out()> ByRef Ritorno As SqlTypes.SqlInt32, _
                            <Out()> ByRef StringaErrore As SqlTypes.SqlString, _
                            ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
                            ByVal SIDOrganizzazione As SqlGuid, _
                            ByVal SIDTipoChiamata As SqlGuid, _
                            ByVal AnnoRiferimento As SqlInt16, _
                            ByVal NumeroChiamata As SqlInt32, _
                            <SqlFacet(maxsize:=-1)> ByVal TestoWorkinfo As SqlTypes.SqlString, _
                            ByVal SwPublic As SqlTypes.SqlBoolean _
                        )

        '****************************************************************
        '*** Questa stored procedure approva una particolare Chiamata
        '****************************************************************

        Dim TipoProc As TipoProcedura = TipoProcedura.SPChiamataApprova
        Dim SwRollBack As Boolean = False
        ' Step counter, set before each database operation. Every error message embeds it,
        ' zero-padded to four digits, so the failing step can be located. The outer catch handler
        ' also reports it as the last step reached.
        Dim NumLinea As Int16 = 0
        ' The default of True matches the no-row case below: if Configurazione cannot show the
        ' database is free, the procedure refuses with -4.
        Dim InAggiornamento As Boolean = True
        ' Server names are trimmed and upper-cased when read. The later comparisons between the
        ' current server, the organization's HomeServer and TicketServerModifica therefore ignore
        ' case and surrounding blanks.
        Dim ServerCorrente As String = ""
        Dim HomeServer As String = ""
        Dim TicketServerModifica As String = ""
        ' Reset to GUID_NULLO before each lookup. It stays null when a query returns no row, so
        ' the following equality test against SIDOrganizzazione fails and selects the not-found
        ' return code for that lookup.
        Dim SIDOrganizzazioneHS As Guid
        ' Last-change time of the ticket, compared with DataAdesso as the concurrency guard.
        ' Approval proceeds only if the row was last changed strictly before this call began.
        Dim DataModificaLetta As DateTime
        ' The ticket's classification and assignment columns. They are read from StoricoChiamate,
        ' inlined as literals into the approval-rights query and copied into the status/assignment
        ' log row.
        Dim SIDTipoGruppoSupporto1 As Guid = GUID_NULLO
        Dim SIDTipoGruppoSupporto2 As Guid = GUID_NULLO
        Dim SIDGruppoSupporto As Guid = GUID_NULLO
        Dim SIDTipoProblema1 As Guid = GUID_NULLO
        Dim SIDTipoProblema2 As Guid = GUID_NULLO
        Dim SIDTipoProblema3 As Guid = GUID_NULLO
        ' Byte buffers for binary operator SIDs. The preallocated arrays are replaced whole by the
        ' values read from the database, so their initial size places no limit on what ends up
        ' stored or compared.
        Dim SIDOperatoreAssegnatoLetto() As Byte = New [Byte](85) {}
        Dim SIDOperatoreApprovazioneLetto() As Byte = New [Byte](85) {}
        ' Organization-level switch read from Organizzazioni. When True, the modification counter
        ' is incremented and the status, modification and field-change log rows are written. When
        ' False, the approval is stamped and mail is queued without any of that logging.
        Dim SwAttivaLogChiamate As Boolean
        ' The ticket's UltimoProgressivoModifica. It is incremented once per approval when logging
        ' is on and shared by the modification header and the field-change rows, which groups them
        ' as one modification. Example: stored 7 becomes 8 in the updated ticket and in every log
        ' row written by this call.
        Dim ProgressivoModifica As Integer = 0
        ' The ticket's UltimoProgressivoLogStatoEAssegnazioni as read. The next status log entry
        ' uses this value plus one. For example, reading 4 means Progressivo 5 is inserted and 5
        ' is written back to the ticket.
        Dim ProgressivoLogStatoEAssegnazioniDaLeggere As Integer = 0
        ' Status before approval, produced by dbo.FNTicketStatus in the same SELECT as the ticket
        ' row. Only the three awaiting-approval states let the procedure continue. This
        ' pre-approval value is what the mail step receives.
        Dim StatoChiamata As StatusChiamata = StatusChiamata.INDEFINITO
        ' Status re-read after the update. It is assigned only on the logging path where the
        ' current server matches TicketServerModifica, and compared with StatoChiamata only there.
        Dim StatoChiamataCalcolato As StatusChiamata
        ' Reused for two unrelated purposes: as the running column index while a row is read, and
        ' later as the summed approval-rights count whose positive value authorises the operator.
        Dim NumeroRecord As Integer = 0
        ' Channel back to the calling client. Every caught error message is sent through it as
        ' well as being stored in StringaErrore.
        Dim Pipe As SqlPipe = SqlContext.Pipe
        Dim MyConn As SqlConnection = Nothing
        Dim MyTrans As SqlTransaction = Nothing
        Dim Comando As Data.SqlClient.SqlCommand = Nothing
        Dim Reader As SqlDataReader = Nothing
        ' Set by any step's catch block. Each later step runs only while it is False; once it is
        ' set, control falls through to the rollback branch of the enclosing check.
        Dim SwErrore As Boolean = False
        Dim ComandoSQL As String = ""
        Dim IntOut As Integer
        Dim VarParAppoggio As SqlParameter
        Dim ParRitorno As SqlParameter
        Dim NomeParam As String = ""

        ' Catches anything the per-step handlers do not, such as a NULL column read with a typed
        ' getter or a failing helper call. It turns that into Ritorno -1 with a rollback.
        Try

            ' A true value returns 23 before the connection is opened. A caller can therefore
            ' confirm it may execute the procedure without any data being read or changed. A False
            ' or null value goes on to the approval.
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""
                Ritorno = 23
                Exit Sub
            End If

            '*** Leggo la data odierna
            Dim DataAdesso As DateTime = DateTime.Now

            '*** Calcolo Giorno e mese di DataAdesso
            Dim GiornoDataOdierna As Integer = _
                (DatePart(DateInterval.Day, DataAdesso) * MOLTIPLICATORE) Mod DIVISORE1
            ' The day and month of the single timestamp DataAdesso are each multiplied by
            ' MOLTIPLICATORE and reduced modulo their own divisor before being sent to LX001. The
            ' year is checked the same way against LX001's output, so all three parts come from
            ' the same instant. DataAdesso is also the time stamped for the approval, DataModifica
            ' and every log row.
            Dim MeseDataOdierna As Integer = _
                (DatePart(DateInterval.Month, DataAdesso) * MOLTIPLICATORE) Mod DIVISORE2

            '*** Apro la connessione al database dal quale è stata invocata la Stored Procedure
            MyConn = New SqlConnection("context connection=true")
            ' The context connection runs in the caller's session and database, so no connection
            ' string or credentials are involved. The transaction is opened straight after, before
            ' any read, so every read and write below belongs to it.
            MyConn.Open()

            '*** Apro a questo punto la transazione. Non faccio operazioni di IO prima di
            '*** aprire la transazione, altrimenti queste operazioni non fanno parte della
            '*** transazione stessa
            MyTrans = MyConn.BeginTransaction()


            '*********************************************
            '*** Determino il server dove gira la transazione
            '*********************************************
            ComandoSQL = "select @@servername, suser_sid(original_login())"
            ' Step 1 reads the server name and the binary SID of the original login. The server
            ' name drives the home-server and ticket-server checks. The SID becomes the approving
            ' operator for the rights check, the update and every log row.
            Comando = New SqlCommand(ComandoSQL, MyConn)
            ' Every command is enlisted in MyTrans. ADO.NET refuses to execute a command whose
            ' connection has a pending local transaction unless the command carries that
            ' transaction.
            Comando.Transaction = MyTrans
            NumLinea = 1
            Try
                Reader = Comando.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                ' Error text format. NumLinea 1 gives Right("00001", 4) = "0001", so the message
                ' reads [SPChiamataApprova - 0001] - followed by the exception message. The same
                ' pattern repeats at every step.
                StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ex.Message
                Pipe.Send(StringaErrore.ToString)
            End Try

            If Not SwErrore Then
                With Reader
                    ' If no row came back, ServerCorrente stays empty and the SID buffer keeps its
                    ' placeholder. With an empty current server, only an organization with a blank
                    ' HomeServer passes the home-server check.
                    If .HasRows Then
                        '*** Assegno il server corrente
                        .Read()
                        ServerCorrente = .GetString(0).Trim.ToUpper
                        Try
                            ' When the login SID cannot be taken as a byte array, the fixed SID
                            ' built by StringToBinary from its constant hex string is used
                            ' instead. Later SQL therefore always has an operator value.
                            SIDOperatoreApprovazioneLetto = .GetValue(1)
                        Catch ex As Exception
                            SIDOperatoreApprovazioneLetto = StringToBinary("0x010100000000000512000000")
                        End Try
                    End If
                End With
                ' Readers are closed and released before the next command is built, because the
                ' connection runs only one command at a time while a reader is open.
                Reader.Close()
                Reader = Nothing

                '**************************************************
                '*** Leggo il parametro per l'aggiornamento della base dati
                '**************************************************
                NumLinea = 2
                Try
                    ' Step 2 prepares the call to the LX001 stored procedure. Together with step 3
                    ' it forms a date-based gate that must pass before any configuration,
                    ' organization or ticket data is read.
                    Comando = New SqlClient.SqlCommand("LX001", MyConn)
                    Comando.CommandType = CommandType.StoredProcedure
                    Comando.Transaction = MyTrans
                Catch ex As Exception
                    SwErrore = True
                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ex.Message
                    Pipe.Send(StringaErrore.ToString)
                End Try

                If Not SwErrore Then
                    ' Inputs are the scaled day and month computed above and the numeric value of
                    ' TipoProc, so LX001 also receives which procedure is calling. @O_P04 is the
                    ' only output and carries LX001's integer result.
                    NomeParam = "@I_P01"
                    VarParAppoggio = Comando.Parameters.Add(NomeParam, SqlDbType.Int)
                    VarParAppoggio.Value = GiornoDataOdierna
                    VarParAppoggio.Direction = ParameterDirection.Input

                    NomeParam = "@I_P02"
                    VarParAppoggio = Comando.Parameters.Add(NomeParam, SqlDbType.Int)
                    VarParAppoggio.Value = MeseDataOdierna
                    VarParAppoggio.Direction = ParameterDirection.Input

                    NomeParam = "@I_P03"
                    VarParAppoggio = Comando.Parameters.Add(NomeParam, SqlDbType.Int)
                    VarParAppoggio.Value = TipoProc
                    VarParAppoggio.Direction = ParameterDirection.Input

                    NomeParam = "@O_P04"
                    ParRitorno = Comando.Parameters.Add(NomeParam, SqlDbType.Int)
                    ParRitorno.Direction = ParameterDirection.Output

                    NumLinea = 3
                    Try
                        ' Step 3 executes LX001 inside the transaction. If it throws, the message
                        ' is reported and the branch below rolls back with -1.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        SwErrore = True
                        StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ex.Message
                        Pipe.Send(StringaErrore.ToString)
                    End Try

                    If Not SwErrore Then
                        ' The gate passes only when LX001's output equals the year of DataAdesso
                        ' transformed with MOLTIPLICATORE and DIVISORECORRETTO. Any other value
                        ' ends with rollback and -3. A NULL output makes this conversion throw,
                        ' which the outer handler reports as -1.
                        IntOut = CType(ParRitorno.Value, Integer)
                        If IntOut = ((DatePart(DateInterval.Year, DataAdesso) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
                            '********************************************************************
                            '*** Controllo se il database non sia in completo aggiornamento, secondo quanto
                            '*** asserisce la sua tabella di configurazione, nel qual caso segnalo il tutto e rimando
                            '********************************************************************
                            ComandoSQL = "select InAggiornamento from Configurazione"
                            ' Step 4 reads the update flag. While it is True, or when the table
                            ' has no row, the procedure refuses with -4 before looking at the
                            ' organization.
                            Comando = New SqlCommand(ComandoSQL, MyConn)
                            Comando.Transaction = MyTrans
                            NumLinea = 4
                            Try
                                Reader = Comando.ExecuteReader
                            Catch ex As Exception
                                SwErrore = True
                                StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ex.Message
                                Pipe.Send(StringaErrore.ToString)
                            End Try

                            If Not SwErrore Then
                                With Reader
                                    If .HasRows Then
                                        .Read()
                                        InAggiornamento = .GetBoolean(0)
                                    Else
                                        InAggiornamento = True
                                    End If
                                End With
                                Reader.Close()
                                Reader = Nothing
                                ' Everything from here on is reached only when the database is not
                                ' flagged as under update.
                                If Not InAggiornamento Then
                                    '***************************************************
                                    '*** Leggo e verifico i dati dell'Organizzazione
                                    '***************************************************
                                    SIDOrganizzazioneHS = GUID_NULLO
                                    ' Step 5 loads the organization row, with SIDOrganizzazione
                                    ' inlined as a quoted literal. HomeServer, when not blank,
                                    ' must equal the current server. TicketServerModifica must
                                    ' equal it for the logging path to run. AttivaLogChiamate
                                    ' fills SwAttivaLogChiamate.
                                    ComandoSQL = "select SIDOrganizzazione, HomeServer, TicketServerModifica, AttivaLogChiamate"
                                    ComandoSQL = ComandoSQL & " from Organizzazioni"
                                    ComandoSQL = ComandoSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    Comando = New SqlCommand(ComandoSQL, MyConn)
                                    Comando.Transaction = MyTrans
                                    NumLinea = 5
                                    Try
                                        Reader = Comando.ExecuteReader
                                    Catch ex As Exception
                                        SwErrore = True
                                        StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ex.Message
                                        Pipe.Send(StringaErrore.ToString)
                                    End Try

                                    If Not SwErrore Then
                                        With Reader
                                            If .HasRows Then
                                                .Read()
                                                NumeroRecord = 0
                                                ' Columns are read by a running index in SELECT
                                                ' order. Adding or reordering columns in the query
                                                ' requires the same change in this read sequence,
                                                ' here and in the ticket read below.
                                                SIDOrganizzazioneHS = .GetGuid(NumeroRecord)
                                                NumeroRecord = NumeroRecord + 1
                                                HomeServer = .GetString(NumeroRecord).Trim.ToUpper
                                                NumeroRecord = NumeroRecord + 1
                                                TicketServerModifica = .GetString(NumeroRecord).Trim.ToUpper
                                                NumeroRecord = NumeroRecord + 1
                                                SwAttivaLogChiamate = .GetBoolean(NumeroRecord)
                                            End If
                                        End With
                                        Reader.Close()
                                        Reader = Nothing
                                        ' An unknown organization leaves SIDOrganizzazioneHS at
                                        ' GUID_NULLO, so this test fails and the procedure returns
                                        ' -5.
                                        If SIDOrganizzazioneHS = SIDOrganizzazione Then
                                            ' A blank HomeServer accepts any server. Otherwise the
                                            ' organization's home server must be the one running
                                            ' this call, or the procedure returns -6.
                                            If HomeServer = ServerCorrente Or HomeServer.Trim = "" Then
                                                '***************************************************
                                                '*** Leggo lo Storico Chiamate e mi salvo i dati
                                                '*** all'interno della transazione
                                                '***************************************************
                                                SIDOrganizzazioneHS = GUID_NULLO
                                                ' Step 6 loads the ticket and its computed status in
                                                ' one query within the transaction. The values
                                                ' checked below are therefore the ones the later
                                                ' updates and log rows are based on.
                                                ComandoSQL = "select SIDOrganizzazione, DataModifica, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                                ComandoSQL = ComandoSQL & "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                ComandoSQL = ComandoSQL & "   UltimoProgressivoModifica, UltimoProgressivoLogStatoEAssegnazioni,"
                                                ' FNTicketStatus receives the row's own key columns,
                                                ' so the status matches the selected ticket without
                                                ' extra literals.
                                                ComandoSQL = ComandoSQL & "   dbo.FNTicketStatus(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
                                                ComandoSQL = ComandoSQL & " from StoricoChiamate"
                                                ComandoSQL = ComandoSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                ComandoSQL = ComandoSQL & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                ComandoSQL = ComandoSQL & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                ComandoSQL = ComandoSQL & "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                Comando = New SqlCommand(ComandoSQL, MyConn)
                                                Comando.Transaction = MyTrans
                                                NumLinea = 6
                                                Try
                                                    Reader = Comando.ExecuteReader
                                                Catch ex As Exception
                                                    SwErrore = True
                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ex.Message
                                                    Pipe.Send(StringaErrore.ToString)
                                                End Try

                                                If Not SwErrore Then
                                                    With Reader
                                                        If .HasRows Then
                                                            .Read()
                                                            NumeroRecord = 0
                                                            SIDOrganizzazioneHS = .GetGuid(NumeroRecord)
                                                            NumeroRecord = NumeroRecord + 1
                                                            DataModificaLetta = .GetDateTime(NumeroRecord)
                                                            NumeroRecord = NumeroRecord + 1
                                                            SIDTipoProblema1 = .GetGuid(NumeroRecord)
                                                            NumeroRecord = NumeroRecord + 1
                                                            SIDTipoProblema2 = .GetGuid(NumeroRecord)
                                                            NumeroRecord = NumeroRecord + 1
                                                            SIDTipoProblema3 = .GetGuid(NumeroRecord)
                                                            NumeroRecord = NumeroRecord + 1
                                                            SIDTipoGruppoSupporto1 = .GetGuid(NumeroRecord)
                                                            NumeroRecord = NumeroRecord + 1
                                                            SIDTipoGruppoSupporto2 = .GetGuid(NumeroRecord)
                                                            NumeroRecord = NumeroRecord + 1
                                                            SIDGruppoSupporto = .GetGuid(NumeroRecord)
                                                            NumeroRecord = NumeroRecord + 1
                                                            '*** ATTENZIONE
                                                            '*** In questa colonna può esserci un SID Vuoto. È uniformato a NULL in versione LanleRix 2.4.2
                                                            Try
                                                                ' A NULL assigned-operator column comes back as
                                                                ' DBNull, which cannot be stored in a byte array.
                                                                ' The failed conversion is caught and the operator
                                                                ' is kept as Nothing for the status log row.
                                                                SIDOperatoreAssegnatoLetto = .GetValue(NumeroRecord)
                                                            Catch ex As Exception
                                                                SIDOperatoreAssegnatoLetto = Nothing
                                                            End Try
                                                            NumeroRecord = NumeroRecord + 1
                                                            ProgressivoModifica = .GetInt32(NumeroRecord)
                                                            NumeroRecord = NumeroRecord + 1
                                                            ProgressivoLogStatoEAssegnazioniDaLeggere = .GetInt32(NumeroRecord)
                                                            NumeroRecord = NumeroRecord + 1
                                                            ' FNTicketStatus returns a byte that is cast
                                                            ' straight to StatusChiamata, so its values must
                                                            ' line up with the enum members tested below.
                                                            StatoChiamata = CType(.GetByte(NumeroRecord), StatusChiamata)
                                                        End If
                                                    End With
                                                    Reader.Close()
                                                    Reader = Nothing
                                                    ' A missing ticket leaves the reset GUID in place,
                                                    ' so this test fails and the procedure returns -86.
                                                    If SIDOrganizzazioneHS = SIDOrganizzazione Then
                                                        ' Optimistic concurrency check. If DataModifica is
                                                        ' equal to or later than this call's start time, the
                                                        ' row is treated as changed meanwhile and the
                                                        ' procedure returns -127 without writing. Example:
                                                        ' DataModifica 10:00:05 read by a call that started
                                                        ' at 10:00:04 is refused. After this check, any
                                                        ' status other than the three awaiting-approval ones
                                                        ' returns -363.
                                                        If DataModificaLetta < DataAdesso Then
                                                            '*** Se la Chiamata è in stato Aperta in Attesa di Approvazione 
                                                            '*** o Aperta in Attesa di Approvazione e Assegnata o Aperta in Attesa di Approvazione e Assegnata in Lavorazione
                                                            '*** procedo all'approvazione della Chiamata
                                                            If StatoChiamata = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE Or
                                                                StatoChiamata = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA Or
                                                                StatoChiamata = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA_IN_LAVORAZIONE Then
                                                                '***************************************************
                                                                '*** Procedo all'aggiornamento dei dati. In prima battuta all'interno
                                                                '*** della transazione
                                                                '***************************************************
                                                                If Not SwRollBack Or
                                                                    (SwRollBack And BinaryToString(SIDOperatoreAssegnatoLetto) = BinaryToString(SIDOperatoreApprovazioneLetto)) Then
                                                                    '*** Incremento il Progressivo Modifica
                                                                    If SwAttivaLogChiamate Then ProgressivoModifica = ProgressivoModifica + 1

                                                                    '*** Determino il diritto ad approvare la Chiamata da parte dell'operatore almeno
                                                                    '*** come Tecnico per tutti i Gruppi di Supporto propri degli operatori stessi
                                                                    '*** sul tipo di Problema specifico
                                                                    NumeroRecord = 0
                                                                    ' Step 7 sums the result of
                                                                    ' dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione,
                                                                    ' cast to int, over every GruppiSupportoOperatori
                                                                    ' row of the approving login in this organization.
                                                                    ' The three problem types are inlined from the
                                                                    ' ticket. The three unquoted group arguments are
                                                                    ' that table's own columns, so each of the
                                                                    ' operator's groups is tested in turn. Example:
                                                                    ' three groups scoring 0, 1 and 0 sum to 1, which
                                                                    ' authorises approval.
                                                                    ComandoSQL = "select sum(cast(dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione.ToString & "',"
                                                                    ComandoSQL = ComandoSQL & "'" & SIDTipoProblema1.ToString & "',"
                                                                    ComandoSQL = ComandoSQL & "'" & SIDTipoProblema2.ToString & "',"
                                                                    ComandoSQL = ComandoSQL & "'" & SIDTipoProblema3.ToString & "',"
                                                                    ComandoSQL = ComandoSQL & " SIDTipoGruppoSupporto1,"
                                                                    ComandoSQL = ComandoSQL & " SIDTipoGruppoSupporto2,"
                                                                    ComandoSQL = ComandoSQL & " SIDGruppoSupporto) as int))"
                                                                    ComandoSQL = ComandoSQL & " from GruppiSupportoOperatori"
                                                                    ComandoSQL = ComandoSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                    ' The operator filter uses the login SID from step
                                                                    ' 1, rendered as a SQL literal by BinaryToSQLString.
                                                                    ' The approver is therefore always the session's
                                                                    ' original login and never a parameter.
                                                                    ComandoSQL = ComandoSQL & "   and SIDOperatoreNT = " & BinaryToSQLString(SIDOperatoreApprovazioneLetto)
                                                                    Comando = New SqlCommand(ComandoSQL, MyConn)
                                                                    Comando.Transaction = MyTrans
                                                                    NumLinea = 7
                                                                    Try
                                                                        Reader = Comando.ExecuteReader
                                                                    Catch ex As Exception
                                                                        SwErrore = True
                                                                        StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ex.Message
                                                                        Pipe.Send(StringaErrore.ToString)
                                                                    End Try

                                                                    If Not SwErrore Then
                                                                        With Reader
                                                                            If .HasRows Then
                                                                                .Read()
                                                                                Try
                                                                                    ' With no matching rows SUM yields NULL, GetInt32
                                                                                    ' throws, and the count falls back to 0, which
                                                                                    ' refuses with -383. A positive sum is required to
                                                                                    ' continue.
                                                                                    NumeroRecord = .GetInt32(0)
                                                                                Catch ex As Exception
                                                                                    NumeroRecord = 0
                                                                                End Try
                                                                            End If
                                                                        End With
                                                                        Reader.Close()
                                                                        Reader = Nothing
                                                                        '***************************************************
                                                                        '*** Se l'Operatore ha il diritto
                                                                        '***************************************************
                                                                        If NumeroRecord > 0 Then
                                                                            ' Step 8 stamps the approval. DataApprovazione and
                                                                            ' DataModifica both get DataAdesso, the operator is
                                                                            ' the login SID, the flag is set to 1, and
                                                                            ' UltimoProgressivoModifica receives the counter,
                                                                            ' incremented only when logging is on. Writing
                                                                            ' DataModifica means a later call whose start time
                                                                            ' is not after this one fails its concurrency check.
                                                                            ComandoSQL = "update StoricoChiamate"
                                                                            ComandoSQL = ComandoSQL & " set DataApprovazione = " & TimeToSQLString(DataAdesso) & ","
                                                                            ComandoSQL = ComandoSQL & "   SIDOperatoreApprovazione = " & BinaryToSQLString(SIDOperatoreApprovazioneLetto) & ","
                                                                            ComandoSQL = ComandoSQL & "   SwChiamataApprovata = 1,"
                                                                            ComandoSQL = ComandoSQL & "   DataModifica = " & TimeToSQLString(DataAdesso) & ","
                                                                            ComandoSQL = ComandoSQL & "   UltimoProgressivoModifica = " & ProgressivoModifica
                                                                            ComandoSQL = ComandoSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                            ComandoSQL = ComandoSQL & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                            ComandoSQL = ComandoSQL & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                            ComandoSQL = ComandoSQL & "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                            Comando = New SqlCommand(ComandoSQL, MyConn)
                                                                            Comando.Transaction = MyTrans
                                                                            NumLinea = 8
                                                                            Try
                                                                                Comando.ExecuteNonQuery()
                                                                            Catch ex As Exception
                                                                                SwErrore = True
                                                                                StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ex.Message
                                                                                Pipe.Send(StringaErrore.ToString)
                                                                            End Try
                                                                            If Not SwErrore Then
                                                                                ' Step 9 adds a work-log note only for a non-null
                                                                                ' text that is not blank after trimming. Otherwise
                                                                                ' this insert is skipped without error and the flow
                                                                                ' continues.
                                                                                If Not TestoWorkinfo.IsNull AndAlso TestoWorkinfo.ToString.Trim <> "" Then
                                                                                    ComandoSQL = "insert into StoricoChiamateWorkLog"
                                                                                    ComandoSQL = ComandoSQL & " (SIDOrganizzazione,"
                                                                                    ComandoSQL = ComandoSQL & " SIDTipoChiamata,"
                                                                                    ComandoSQL = ComandoSQL & " AnnoRiferimento,"
                                                                                    ComandoSQL = ComandoSQL & " NumeroChiamata,"
                                                                                    ComandoSQL = ComandoSQL & " DataCreazione,"
                                                                                    ComandoSQL = ComandoSQL & " SIDUnico,"
                                                                                    ComandoSQL = ComandoSQL & " TestoWorkInfo,"
                                                                                    ComandoSQL = ComandoSQL & " SwPublic,"
                                                                                    ComandoSQL = ComandoSQL & " SIDOperatoreCreazione)"
                                                                                    ComandoSQL = ComandoSQL & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                    ComandoSQL = ComandoSQL & "'" & SIDTipoChiamata.ToString & "',"
                                                                                    ComandoSQL = ComandoSQL & AnnoRiferimento.ToString & ","
                                                                                    ComandoSQL = ComandoSQL & NumeroChiamata.ToString & ","
                                                                                    ComandoSQL = ComandoSQL & TimeToSQLString(DataAdesso) & ","
                                                                                    ' SIDUnico gets a fresh GUID for each note, so two
                                                                                    ' notes with the same key and DataCreazione still
                                                                                    ' differ.
                                                                                    ComandoSQL = ComandoSQL & "'" & System.Guid.NewGuid().ToString & "',"
                                                                                    ComandoSQL = ComandoSQL & "@TestoWorkInfo,"
                                                                                    ' SwPublic is written in its byte form, 1 for true
                                                                                    ' and 0 for false.
                                                                                    ComandoSQL = ComandoSQL & SwPublic.ToSqlByte().ToString & ","
                                                                                    ComandoSQL = ComandoSQL & BinaryToSQLString(SIDOperatoreApprovazioneLetto) & ")"
                                                                                    Comando = New SqlCommand(ComandoSQL, MyConn)
                                                                                    Comando.Transaction = MyTrans
                                                                                    ' The free text is bound as an nvarchar(max)
                                                                                    ' parameter (size -1) rather than concatenated into
                                                                                    ' the statement, so its quotes and length pass
                                                                                    ' through unchanged.
                                                                                    VarParAppoggio = Comando.Parameters.Add("@TestoWorkInfo", SqlDbType.NVarChar, -1)
                                                                                    VarParAppoggio.Value = TestoWorkinfo.ToString
                                                                                    NumLinea = 9
                                                                                    Try
                                                                                        Comando.ExecuteNonQuery()
                                                                                    Catch ex As Exception
                                                                                        SwErrore = True
                                                                                        StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ex.Message
                                                                                        Pipe.Send(StringaErrore.ToString)
                                                                                    End Try
                                                                                End If

                                                                                If Not SwErrore Then
                                                                                    '*** Calcolo lo StatoChiamata calcolato
                                                                                    If SwAttivaLogChiamate Then
                                                                                        ' Logging path. The organization's ticket server
                                                                                        ' must be this server. Otherwise the whole approval,
                                                                                        ' including the update already run in the
                                                                                        ' transaction, is rolled back with -94.
                                                                                        If TicketServerModifica.Trim.ToUpper = ServerCorrente.Trim.ToUpper Then
                                                                                            ' Re-reads the status on the same connection and
                                                                                            ' transaction, so it sees the effect of the update
                                                                                            ' above. Comparing it with the status read in step 6
                                                                                            ' shows whether the approval changed the state.
                                                                                            StatoChiamataCalcolato = AAA_Funzioni_Visual_Basic_con_transazione.Tran_LeggiStatoChiamata( _
                                                                                                MyConn, _
                                                                                                MyTrans, _
                                                                                                SIDOrganizzazione, _
                                                                                                SIDTipoChiamata, _
                                                                                                AnnoRiferimento, _
                                                                                                NumeroChiamata _
                                                                                                )

                                                                                            ' A status/assignment log entry and a status
                                                                                            ' field-change row are added only when the status
                                                                                            ' actually changed.
                                                                                            If StatoChiamata <> StatoChiamataCalcolato Then
                                                                                                ComandoSQL = "update StoricoChiamate"
                                                                                                ' Step 10 advances the log counter to the value the
                                                                                                ' new entry will use. Step 11 then inserts with that
                                                                                                ' same value, so the counter always equals the
                                                                                                ' latest Progressivo.
                                                                                                ComandoSQL = ComandoSQL & " set UltimoProgressivoLogStatoEAssegnazioni = " & (ProgressivoLogStatoEAssegnazioniDaLeggere + 1).ToString
                                                                                                ComandoSQL = ComandoSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                                ComandoSQL = ComandoSQL & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                                ComandoSQL = ComandoSQL & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                                ComandoSQL = ComandoSQL & "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                                Comando = New SqlCommand(ComandoSQL, MyConn)
                                                                                                Comando.Transaction = MyTrans
                                                                                                NumLinea = 10
                                                                                                Try
                                                                                                    Comando.ExecuteNonQuery()
                                                                                                Catch ex As Exception
                                                                                                    SwErrore = True
                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ex.Message
                                                                                                    Pipe.Send(StringaErrore.ToString)
                                                                                                End Try

                                                                                                If Not SwErrore Then
                                                                                                    ComandoSQL = "insert into StoricoChiamateLogStatoEAssegnazioni"
                                                                                                    ComandoSQL = ComandoSQL & "   (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Progressivo,"
                                                                                                    ComandoSQL = ComandoSQL & "   StatoChiamata, SIDTipoGruppoSupporto1,"
                                                                                                    ComandoSQL = ComandoSQL & "   SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato,"
                                                                                                    ComandoSQL = ComandoSQL & "   DataModifica, SIDOperatoreModifica)"
                                                                                                    ComandoSQL = ComandoSQL & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                    ComandoSQL = ComandoSQL & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                    ComandoSQL = ComandoSQL & AnnoRiferimento.ToString & ","
                                                                                                    ComandoSQL = ComandoSQL & NumeroChiamata.ToString & ","
                                                                                                    ComandoSQL = ComandoSQL & (ProgressivoLogStatoEAssegnazioniDaLeggere + 1).ToString & ","
                                                                                                    ' The StatoChiamata column takes dbo.FNTicketStatus
                                                                                                    ' evaluated inside the insert, after the approval
                                                                                                    ' update. The group and assignment columns copy the
                                                                                                    ' ticket values read in step 6.
                                                                                                    ComandoSQL = ComandoSQL & "dbo.FNTicketStatus('" & SIDOrganizzazione.ToString & "',"
                                                                                                    ComandoSQL = ComandoSQL & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                    ComandoSQL = ComandoSQL & AnnoRiferimento.ToString & ","
                                                                                                    ComandoSQL = ComandoSQL & NumeroChiamata.ToString & "),"
                                                                                                    ComandoSQL = ComandoSQL & "'" & SIDTipoGruppoSupporto1.ToString & "',"
                                                                                                    ComandoSQL = ComandoSQL & "'" & SIDTipoGruppoSupporto2.ToString & "',"
                                                                                                    ComandoSQL = ComandoSQL & "'" & SIDGruppoSupporto.ToString & "',"
                                                                                                    ComandoSQL = ComandoSQL & BinaryToSQLString(SIDOperatoreAssegnatoLetto) & ","
                                                                                                    ComandoSQL = ComandoSQL & TimeToSQLString(DataAdesso) & ","
                                                                                                    ComandoSQL = ComandoSQL & BinaryToSQLString(SIDOperatoreApprovazioneLetto) & ")"
                                                                                                    Comando = New SqlCommand(ComandoSQL, MyConn)
                                                                                                    Comando.Transaction = MyTrans
                                                                                                    NumLinea = 11
                                                                                                    Try
                                                                                                        Comando.ExecuteNonQuery()
                                                                                                    Catch ex As Exception
                                                                                                        SwErrore = True
                                                                                                        Ritorno = -1
                                                                                                        StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ex.Message
                                                                                                        Pipe.Send(StringaErrore.ToString)
                                                                                                    End Try
                                                                                                Else
                                                                                                    ' Step 10 failed. Ritorno is set here, and the
                                                                                                    ' rollback happens in the shared branch further
                                                                                                    ' down.
                                                                                                    Ritorno = -1
                                                                                                End If
                                                                                            End If

                                                                                            If Not SwErrore Then
                                                                                                '***************************************************
                                                                                                '*** Aggiornamento dello Storico Modifiche per l'aumento di
                                                                                                '*** Progressivo eseguito
                                                                                                '***************************************************
                                                                                                ComandoSQL = "insert into StoricoChiamateLogModifiche"
                                                                                                ComandoSQL = ComandoSQL & " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ProgressivoModifica,"
                                                                                                ComandoSQL = ComandoSQL & " DataModifica, SIDOperatoreModifica)"
                                                                                                ComandoSQL = ComandoSQL & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                                ComandoSQL = ComandoSQL & "'" & SIDTipoChiamata.ToString & "',"
                                                                                                ComandoSQL = ComandoSQL & AnnoRiferimento.ToString & ", "
                                                                                                ComandoSQL = ComandoSQL & NumeroChiamata.ToString & ", "
                                                                                                ComandoSQL = ComandoSQL & ProgressivoModifica & ","
                                                                                                ComandoSQL = ComandoSQL & TimeToSQLString(DataAdesso) & ","
                                                                                                ComandoSQL = ComandoSQL & BinaryToSQLString(SIDOperatoreApprovazioneLetto) & ")"
                                                                                                Comando = New SqlCommand(ComandoSQL, MyConn)
                                                                                                Comando.Transaction = MyTrans
                                                                                                NumLinea = 12
                                                                                                Try
                                                                                                    Comando.ExecuteNonQuery()
                                                                                                Catch ex As Exception
                                                                                                    SwErrore = True
                                                                                                    Ritorno = -1
                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ex.Message
                                                                                                    Pipe.Send(StringaErrore.ToString)
                                                                                                End Try
                                                                                            End If

                                                                                            '********************************************************
                                                                                            '*** Aggiorno lo Storico Modifiche per quanto riguarda il cambiamento di Stato
                                                                                            '********************************************************
                                                                                            If Not SwErrore Then
                                                                                                If StatoChiamata <> StatoChiamataCalcolato Then
                                                                                                    ' Step 13. StringaModificaChiamataTesto builds the
                                                                                                    ' SQL for a field-change row carrying the old and
                                                                                                    ' new status as their numeric byte values in text,
                                                                                                    ' under the same ProgressivoModifica as the header.
                                                                                                    ComandoSQL = StringaModificaChiamataTesto( _
                                                                                                        SIDOrganizzazione, _
                                                                                                        SIDTipoChiamata, _
                                                                                                        AnnoRiferimento, _
                                                                                                        NumeroChiamata, _
                                                                                                        ProgressivoModifica, _
                                                                                                        CodiceCampoModificatoInChiamata.CampoStatusChiamata, _
                                                                                                        CByte(StatoChiamata).ToString, _
                                                                                                        CByte(StatoChiamataCalcolato).ToString _
                                                                                                        )
                                                                                                    Comando = New SqlCommand(ComandoSQL, MyConn)
                                                                                                    Comando.Transaction = MyTrans
                                                                                                    NumLinea = 13
                                                                                                    Try
                                                                                                        Comando.ExecuteNonQuery()
                                                                                                    Catch ex As Exception
                                                                                                        SwErrore = True
                                                                                                        Ritorno = -1
                                                                                                        StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ex.Message
                                                                                                        Pipe.Send(StringaErrore.ToString)
                                                                                                    End Try
                                                                                                End If
                                                                                            End If

                                                                                            '*************************************************
                                                                                            '*** Aggiornamento dello Storico Modifiche per quanto riguarda la Data di Approvazione
                                                                                            '*************************************************
                                                                                            If Not SwErrore Then
                                                                                                ' Step 14 logs the approval-date change, with
                                                                                                ' DATA_DUMMY as the old value and DataAdesso as the
                                                                                                ' new one.
                                                                                                ComandoSQL = StringaModificaChiamataData( _
                                                                                                    SIDOrganizzazione, _
                                                                                                    SIDTipoChiamata, _
                                                                                                    AnnoRiferimento, _
                                                                                                    NumeroChiamata, _
                                                                                                    ProgressivoModifica, _
                                                                                                    CodiceCampoModificatoInChiamata.CampoDataApprovazione, _
                                                                                                    DATA_DUMMY, _
                                                                                                    DataAdesso _
                                                                                                    )
                                                                                                Comando = New SqlCommand(ComandoSQL, MyConn)
                                                                                                Comando.Transaction = MyTrans
                                                                                                NumLinea = 14
                                                                                                Try
                                                                                                    Comando.ExecuteNonQuery()
                                                                                                Catch ex As Exception
                                                                                                    SwErrore = True
                                                                                                    Ritorno = -1
                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ex.Message
                                                                                                    Pipe.Send(StringaErrore.ToString)
                                                                                                End Try
                                                                                            End If

                                                                                            '*************************************************
                                                                                            '*** Aggiornamento dello Storico Modifiche per quanto riguarda l'Operatore che approva
                                                                                            '*************************************************
                                                                                            If Not SwErrore Then
                                                                                                ' Step 15 logs the approving operator, with Nothing
                                                                                                ' as the old SID and the login SID as the new one.
                                                                                                ' Together with steps 13 and 14 this describes the
                                                                                                ' modification numbered by ProgressivoModifica.
                                                                                                ComandoSQL = StringaModificaChiamataSID(
                                                                                                    SIDOrganizzazione,
                                                                                                    SIDTipoChiamata,
                                                                                                    AnnoRiferimento,
                                                                                                    NumeroChiamata,
                                                                                                    ProgressivoModifica,
                                                                                                    CodiceCampoModificatoInChiamata.CampoSIDOperatoreApprovazione,
                                                                                                    Nothing,
                                                                                                    SIDOperatoreApprovazioneLetto
                                                                                                    )
                                                                                                Comando = New SqlCommand(ComandoSQL, MyConn)
                                                                                                Comando.Transaction = MyTrans
                                                                                                NumLinea = 15
                                                                                                Try
                                                                                                    Comando.ExecuteNonQuery()
                                                                                                Catch ex As Exception
                                                                                                    SwErrore = True
                                                                                                    Ritorno = -1
                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ex.Message
                                                                                                    Pipe.Send(StringaErrore.ToString)
                                                                                                End Try
                                                                                            End If
                                                                                        Else
                                                                                            ' Setting SwErrore here skips the mail step. Control
                                                                                            ' falls into the rollback branch below with -94 kept
                                                                                            ' in Ritorno.
                                                                                            SwErrore = True
                                                                                            Ritorno = -94
                                                                                        End If
                                                                                    End If

                                                                                    '*** Operazione di IO dentro alla transazione per la generazione dei messaggi di posta
                                                                                    '*** per la notifica del Cambiamento di Stato della Chiamata
                                                                                    If Not SwErrore Then
                                                                                        '*** Inserisco tutti i messaggi da inviare attinenti la Chiamata
                                                                                        Dim ClsMail As OggettoMail = _
                                                                                            New OggettoMail(MyConn, MyTrans, SIDOrganizzazione)
                                                                                        ' OggettoMail works on the same connection and
                                                                                        ' transaction, so the queued messages commit or roll
                                                                                        ' back together with the approval. It receives the
                                                                                        ' status read before approval along with the note
                                                                                        ' text and visibility. A False result still commits,
                                                                                        ' signalled by 20 instead of 2.
                                                                                        If ClsMail.InviaMessaggi_TicketApprovazione( _
                                                                                                    SIDTipoChiamata, _
                                                                                                    AnnoRiferimento, _
                                                                                                    NumeroChiamata, _
                                                                                                    StatoChiamata, _
                                                                                                    TestoWorkinfo, _
                                                                                                    SwPublic _
                                                                                                    ) = False Then
                                                                                            Ritorno = 20
                                                                                        Else
                                                                                            Ritorno = 2
                                                                                        End If
                                                                                        '*** Effettuo il commit della transazione
                                                                                        MyTrans.Commit()
                                                                                    Else
                                                                                        '*** Effettuo il rollback della transazione
                                                                                        MyTrans.Rollback()
                                                                                    End If
                                                                                Else
                                                                                    '*** Effettuo il rollback della transazione
                                                                                    MyTrans.Rollback()
                                                                                    ' Step 9 failed after the ticket was updated; the
                                                                                    ' rollback discards the approval stamp as well.
                                                                                    Ritorno = -1
                                                                                End If
                                                                            Else
                                                                                '*** Effettuo il rollback della transazione
                                                                                MyTrans.Rollback()
                                                                                ' Step 8, the approval update, failed.
                                                                                Ritorno = -1
                                                                            End If
                                                                        Else
                                                                            '*** Effettuo il rollback della transazione
                                                                            MyTrans.Rollback()
                                                                            ' The login has no authorising support group for
                                                                            ' this ticket's problem types.
                                                                            Ritorno = -383
                                                                        End If

                                                                    Else
                                                                        '*** Effettuo il rollback della transazione
                                                                        MyTrans.Rollback()
                                                                        ' Step 7, the rights query, failed.
                                                                        Ritorno = -1
                                                                    End If
                                                                Else
                                                                    '*** Effettuo il rollback della transazione
                                                                    MyTrans.Rollback()
                                                                    Ritorno = -88
                                                                End If
                                                            Else
                                                                '*** Effettuo il rollback della transazione
                                                                MyTrans.Rollback()
                                                                ' The ticket is not in one of the three
                                                                ' awaiting-approval states.
                                                                Ritorno = -363
                                                            End If
                                                        Else
                                                            '*** La Chiamata che volete modificare è gia stata modificata
                                                            '*** da un'altro operatore in concorrenza
                                                            '*** Effettuo il rollback della transazione
                                                            MyTrans.Rollback()
                                                            ' Nothing has been written yet, so the rollback only
                                                            ' releases the reads.
                                                            Ritorno = -127
                                                        End If
                                                    Else
                                                        '*** La ricerca della Chiamata non fornisce record
                                                        '*** Effettuo il rollback della transazione
                                                        MyTrans.Rollback()
                                                        Ritorno = -86
                                                    End If
                                                Else
                                                    '*** Effettuo il rollback della transazione
                                                    MyTrans.Rollback()
                                                    Ritorno = -1
                                                End If
                                            Else
                                                '*** Il Database Server corrente non è HomeServer della Organizzazione indicata
                                                '*** Effettuo il rollback della transazione
                                                MyTrans.Rollback()
                                                ' The organization exists but its non-blank
                                                ' HomeServer differs from this server.
                                                Ritorno = -6
                                            End If
                                        Else
                                            '*** Effettuo il rollback della transazione
                                            MyTrans.Rollback()
                                            Ritorno = -5
                                        End If
                                    Else
                                        '*** Effettuo il rollback della transazione
                                        MyTrans.Rollback()
                                        Ritorno = -1
                                    End If
                                Else
                                    '*** Il database è in completo aggiornamento
                                    '*** Effettuo il rollback della transazione
                                    MyTrans.Rollback()
                                    ' Configurazione marks the database as under update, or has no
                                    ' row.
                                    Ritorno = -4
                                End If
                            Else
                                '*** Effettuo il rollback della transazione
                                MyTrans.Rollback()
                                Ritorno = -1
                            End If
                        Else
                            '*** Effettuo il rollback della transazione
                            MyTrans.Rollback()
                            ' LX001's output did not match the year check.
                            Ritorno = -3
                            '*** Data dell'elaborazione non contenuto nella tabella di ControlloDateElaborazioni
                        End If
                    Else
                        '*** Effettuo il rollback della transazione
                        MyTrans.Rollback()
                        Ritorno = -1
                    End If
                Else
                    '*** Effettuo il rollback della transazione
                    MyTrans.Rollback()
                    Ritorno = -1
                End If
            Else
                '*** Effettuo il rollback della transazione
                MyTrans.Rollback()
                ' Step 1, the server and login query, failed.
                Ritorno = -1
                '*** Errore generico
            End If

        Catch ex2 As Exception

            ' The outer failure message adds LP and the last step number reached. For example,
            ' [SPChiamataApprova - 0000 - LP: 0006] means a step-6 read threw outside its own
            ' handler.
            StringaErrore = "[" & TipoProc.ToString & " - 0000 - LP: " & Right("0000" & NumLinea.ToString, 4) & "] - " & ex2.Message
            Pipe.Send(StringaErrore.ToString)
            Ritorno = -1
            ' A reader left open is closed before the rollback, since the connection cannot run
            ' other work while it is open. The rollback runs only if a transaction was begun.
            If Not Reader Is Nothing Then Reader.Close()
            If Not MyTrans Is Nothing Then MyTrans.Rollback()

        Finally
            ' Disposal runs on every path. That includes the early return for the rights test,
            ' where MyConn is still Nothing and is skipped.
            If Not MyConn Is Nothing Then MyConn.Dispose()
        End Try

    End Sub

End Class
