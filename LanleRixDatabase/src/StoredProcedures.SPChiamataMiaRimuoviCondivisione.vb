' Removes the share that links one workstation to one call, running as a SQL CLR procedure on the
' context connection inside a single local transaction. Unless the SwTestaDirittiEsecuzione probe
' is requested, a fixed chain of steps runs in order. It reads the server name and the caller's
' SID, validates a date-derived code through LX001, requires the Configurazione flag to be off,
' and then confirms the organization, its home server, the workstation, the call, the assigned
' operator and the share row. Only when all of these pass does it optionally write a worklog note,
' delete the share row and hand off to OggettoMail before committing. Every failed check or
' database error rolls back and reports a code through Ritorno, while PassoCorrente records the
' step for error messages.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server
Imports LanleRix.Database.AAA_Funzioni_Che_Operano_Sul_Database
Imports System.Math
Imports System.Guid
Imports LanleRix.Database.TipiEnumerazioni

Partial Public Class StoredProcedures


    ''' <summary>
    ''' Entry point exposed to SQL Server. The call is identified by organization, call type,
    ''' reference year and number, and SIDPostazione selects which share to remove. Ritorno gives 23
    ''' for the rights probe and 6 or 20 after a committed removal. It gives -1 for any database
    ''' error, and -3, -4, -5, -6, -115, -86, -101 or -311 for the failed checks below.
    ''' StringaErrore is assigned only on the probe path and when an exception is caught.
    ''' </summary>
    <SqlProcedure()> _
    Shared Sub SPChiamataMiaRimuoviCondivisione(<Out()> ByRef Ritorno As SqlTypes.SqlInt32, <Out()> ByRef StringaErrore As SqlTypes.SqlString, _
                                                ByVal SwTestaDirittiEsecuzione As SqlTypes.SqlBoolean, ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDTipoChiamata As SqlTypes.SqlGuid, _
                                                ByVal AnnoRiferimento As SqlTypes.SqlInt16, ByVal NumeroChiamata As SqlTypes.SqlInt32, ByVal SIDPostazione As Guid, _
                                                <SqlFacet(MaxSize:=-1)> ByVal TestoWorkinfo As SqlTypes.SqlString, ByVal SwPublic As SqlTypes.SqlBoolean)
        '***************************************************************************
        ' CODICI DI RITORNO:
        '
        ' Ritorno = 6       RIMOZIONE CONDIVISIONE ESEGUITA CON SUCCESSO
        '***************************************************************************

        Dim Conn As SqlConnection = Nothing
        ' Reassigned to a fresh SqlCommand at every step. Each new command is given TS, because
        ' ADO.NET refuses to run a command on a connection with a pending local transaction unless
        ' the command is enlisted in it.
        Dim Comm As SqlCommand
        ' Shared by every select step. Each step closes it before the next command runs, because
        ' the connection can have only one open result set at a time.
        Dim Reader As SqlDataReader = Nothing
        ' One local transaction covers every read and write. Every branch of the nested checks
        ' ends in either Commit or Rollback.
        Dim TS As SqlTransaction = Nothing

        Dim ComandoSQL As String
        ' Its name labels every error message, and its numeric value is sent to LX001 as @I_P03.
        Dim NomeProcedura As TipoProcedura

        ' Holds @@servername, upper-cased and trimmed, and not a user name. It is compared against
        ' the organization's HomeServer.
        Dim UtenteDB As String
        ' Login of the session's original caller, passed to the mail step. It becomes "---\---"
        ' when the column cannot be read as a string.
        Dim LoginOperatore As String

        ' Captured once, so the day, month and year used for the LX001 check and the worklog's
        ' DataCreazione all come from the same instant.
        Dim DataServer As DateTime
        ' Starts True, so a Configurazione table without rows keeps the procedure blocked with -4.
        Dim InAggiornamento As Boolean

        Dim NumeroRecord As Integer
        ' Stays empty unless the Organizzazioni row supplies a HomeServer. An empty value is
        ' accepted as matching any server.
        Dim HomeServerChiamata As String
        ' Scratch GUID reused by each existence check. It is reset to GUID_NULLO before a lookup
        ' and compared with SIDOrganizzazione afterwards, so a lookup returning no rows fails the
        ' comparison.
        Dim SIDAzienda As Guid
        ' Value returned by LX001. It must equal the year-based value computed from DataServer.
        Dim CodiceControllo As Integer

        Dim Parametro As SqlParameter
        Dim Parametro01 As SqlParameter
        Dim Parametro02 As SqlParameter
        Dim Parametro03 As SqlParameter

        Dim NomeParametro As String

        ' Binary SID stored on the call as its assigned operator. It is Nothing when that column
        ' cannot be cast to a byte array.
        Dim SIDOperatoreAssegnato As Byte()
        ' Binary SID of the original login. It is compared with the assigned operator and written
        ' as SIDOperatoreCreazione in the worklog.
        Dim SIDOperatoreCorrente As Byte()

        ' Number of the step in progress. It is zero-padded to four digits in error messages so a
        ' failure can be traced to its query.
        Dim PassoCorrente As Short = 0

        ' Channel back to the calling session. Each error text is sent here as a message in
        ' addition to being stored in StringaErrore.
        Dim Pipe As SqlPipe = SqlContext.Pipe

        ' Set True here and not reassigned in this method. The check before the share lookup
        ' therefore comes down to comparing the assigned and current operator SIDs.
        Dim TicketRimosso As Boolean = True
        ' Set by any failing step. It makes every later step be skipped, and the enclosing branch
        ' then rolls back with Ritorno = -1.
        Dim ErroreDB As Boolean

        ' New Byte(85) allocates 86 bytes (indices 0 to 85). This initial buffer is replaced once
        ' the StoricoChiamate row is read.
        SIDOperatoreAssegnato = New Byte(85) {}

        NomeProcedura = TipoProcedura.SPChiamataMiaRimuoviCondivisione

        HomeServerChiamata = ""
        InAggiornamento = True
        UtenteDB = ""

        Comm = Nothing

        ComandoSQL = ""
        NomeParametro = ""

        ' The same 86-byte initial buffer. It is replaced by the SID read in step 1 or by the
        ' fallback value.
        SIDOperatoreCorrente = New Byte(85) {}

        Try
            ' Rights probe: when the flag is True the method returns 23 with an empty error string
            ' before any database access.
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""
                Ritorno = 23
                ' Exit Try jumps straight to Finally, where Conn is still Nothing and nothing is
                ' disposed.
                Exit Try
            End If

            '
            ' Inizializzazione
            '
            DataServer = System.DateTime.Now

            ' Day and month are scrambled with MOLTIPLICATORE and the two divisors before being
            ' passed to LX001. For example, on the 7th Giorno is (7 * MOLTIPLICATORE) Mod
            ' DIVISORE1.
            Dim Giorno As Integer = (DatePart(DateInterval.Day, DataServer) * MOLTIPLICATORE) Mod DIVISORE1
            Dim Mese As Integer = (DatePart(DateInterval.Month, DataServer) * MOLTIPLICATORE) Mod DIVISORE2

            '
            ' Apertura della connessione al database
            '
            Conn = New SqlConnection("context connection=true")
            ' The context connection runs inside the calling session rather than opening a new
            ' one. All work below therefore belongs to that session.
            Conn.Open()

            '
            ' Inizializzazione della transazione
            '
            TS = Conn.BeginTransaction

            ' One round trip returns three values: the server name, the SID of the login that
            ' opened the session, and that login's name. original_login reports the connecting
            ' login even under impersonation.
            ComandoSQL = "select @@servername, suser_sid(original_login()), original_login()"
            Comm = New SqlCommand(ComandoSQL, Conn)
            Comm.Transaction = TS

            ' Each step sets PassoCorrente just before its risky call, so both the step handler
            ' and the outer handler report the step that failed.
            PassoCorrente = 1
            Try
                Reader = Comm.ExecuteReader
            Catch exc0 As Exception
                ErroreDB = True
                ' A failure here produces "[SPChiamataMiaRimuoviCondivisione - 0001] - " followed
                ' by the exception text. Right("0000" & "1", 4) yields "0001", and step 10 yields
                ' "0010".
                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & PassoCorrente.ToString, 4) & "] - " & exc0.Message
                Pipe.Send(StringaErrore.ToString)
            End Try

            ' The reader is used only when the select itself succeeded. Otherwise the matching
            ' Else rolls back with -1.
            If ErroreDB = False Then

                With Reader

                    '
                    ' Preleva server, SID e login dal risultato del comando sql
                    '
                    If .HasRows Then
                        ' Only the first row is read. If there is none, UtenteDB stays empty, the
                        ' SID keeps its initial buffer and LoginOperatore is left unassigned.
                        .Read()
                        UtenteDB = UCase(Trim(.GetString(0)))

                        Try
                            ' The SID column arrives as a byte array. If the cast fails, for
                            ' example on NULL, a fixed value built by StringToBinary is used
                            ' instead.
                            SIDOperatoreCorrente = CType(.GetValue(1), Byte())
                        Catch exc As Exception
                            SIDOperatoreCorrente = StringToBinary("0x010100000000000512000000")
                        End Try

                        Try
                            ' GetString throws on NULL, so the catch substitutes the "---\---"
                            ' placeholder instead of aborting the procedure.
                            LoginOperatore = .GetString(2).Trim
                        Catch exc As Exception
                            LoginOperatore = "---\---"
                        End Try
                    End If

                    '
                    ' Chiusura del datareader
                    '
                    .Close()

                End With

                ' Step 2 only builds the command, so a failure here comes from object creation
                ' rather than execution.
                PassoCorrente = 2
                Try
                    ' Calls the stored procedure LX001 with the scrambled day, month and procedure
                    ' code. Its output is checked against a year-based value to decide whether the
                    ' procedure may proceed.
                    Comm = New SqlCommand("LX001", Conn)
                    Comm.CommandType = CommandType.StoredProcedure
                    Comm.Transaction = TS
                Catch exc0 As Exception
                    ErroreDB = True
                    StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & PassoCorrente.ToString, 4) & "] - " & exc0.Message
                    Pipe.Send(StringaErrore.ToString)
                End Try

                If ErroreDB = False Then
                    NomeParametro = "@I_P01"
                    Parametro01 = Comm.Parameters.Add(NomeParametro, SqlDbType.Int)
                    Parametro01.Value = Giorno
                    Parametro01.Direction = ParameterDirection.Input

                    NomeParametro = "@I_P02"
                    Parametro02 = Comm.Parameters.Add(NomeParametro, SqlDbType.Int)
                    Parametro02.Value = Mese
                    Parametro02.Direction = ParameterDirection.Input

                    NomeParametro = "@I_P03"
                    Parametro03 = Comm.Parameters.Add(NomeParametro, SqlDbType.Int)
                    ' The enum is stored as its underlying integer in an Int parameter.
                    Parametro03.Value = NomeProcedura
                    Parametro03.Direction = ParameterDirection.Input

                    ' Output-only parameter, read back after execution as CodiceControllo.
                    NomeParametro = "@O_P04"
                    Parametro = Comm.Parameters.Add(NomeParametro, SqlDbType.Int)
                    Parametro.Direction = ParameterDirection.Output

                    PassoCorrente = 3
                    Try
                        Comm.ExecuteNonQuery()
                    Catch exc0 As Exception
                        ErroreDB = True
                        StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & PassoCorrente.ToString, 4) & "] - " & exc0.Message
                        Pipe.Send(StringaErrore.ToString)
                    End Try

                    If ErroreDB = False Then
                        ' If LX001 leaves @O_P04 NULL, CInt throws on DBNull and the outer handler
                        ' returns -1.
                        CodiceControllo = CInt(Parametro.Value)
                        ' The expected value uses the year of the same DataServer together with
                        ' DIVISORECORRETTO. Any other value ends in rollback with Ritorno = -3.
                        If CodiceControllo = ((DatePart(DateInterval.Year, DataServer) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
                            ' Reads the global maintenance flag. Only the first row is examined.
                            ComandoSQL = "select InAggiornamento from Configurazione"
                            Comm = New SqlCommand(ComandoSQL, Conn)
                            Comm.Transaction = TS

                            PassoCorrente = 4
                            Try
                                Reader = Comm.ExecuteReader
                            Catch exc0 As Exception
                                ErroreDB = True
                                StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & PassoCorrente.ToString, 4) & "] - " & exc0.Message
                                Pipe.Send(StringaErrore.ToString)
                            End Try

                            If ErroreDB = False Then

                                With Reader

                                    '
                                    ' Controllo sul database in aggiornamento
                                    ' (operatore interno)
                                    If .HasRows Then
                                        .Read()
                                        ' A NULL flag makes GetBoolean throw, which reaches the
                                        ' outer handler with -1.
                                        InAggiornamento = .GetBoolean(0)
                                    Else
                                        InAggiornamento = True
                                    End If

                                    '
                                    ' Chiusura del datareader
                                    '
                                    .Close()

                                End With

                                ' Work proceeds only when the flag is explicitly False. True, or
                                ' no row at all, gives -4.
                                If InAggiornamento = False Then
                                    ' Reset so that, if no organization row is found, SIDAzienda
                                    ' stays GUID_NULLO and the existence test fails with -5.
                                    SIDAzienda = GUID_NULLO

                                    ComandoSQL = "select SIDOrganizzazione, HomeServer"
                                    ComandoSQL = ComandoSQL & " from Organizzazioni"
                                    ' The SqlGuid is embedded as its hyphenated text, which SQL
                                    ' Server converts to uniqueidentifier. A Null SqlGuid renders
                                    ' as the word Null, which does not convert, so the step fails
                                    ' with -1.
                                    ComandoSQL = ComandoSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    Comm = New SqlCommand(ComandoSQL, Conn)
                                    Comm.Transaction = TS

                                    PassoCorrente = 5
                                    Try
                                        Reader = Comm.ExecuteReader
                                    Catch exc0 As Exception
                                        ErroreDB = True
                                        StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & PassoCorrente.ToString, 4) & "] - " & exc0.Message
                                        Pipe.Send(StringaErrore.ToString)
                                    End Try

                                    If ErroreDB = False Then

                                        With Reader

                                            '
                                            ' Controllo per verificare se è arrivata
                                            ' una stringa di connessione non esistente
                                            '
                                            If .HasRows Then
                                                .Read()
                                                ' The key is read back from the row, so the
                                                ' comparison after the reader closes succeeds only
                                                ' when a row actually existed.
                                                SIDAzienda = .GetGuid(0)
                                                ' HomeServer is trimmed and upper-cased like
                                                ' UtenteDB, so the comparison ignores case. A NULL
                                                ' HomeServer makes GetString throw, which reaches
                                                ' the outer handler with -1.
                                                HomeServerChiamata = .GetString(1).Trim.ToUpper
                                            End If

                                            '
                                            ' Chiusura del datareader
                                            '
                                            .Close()

                                        End With

                                        '
                                        ' L'organizzazione esiste
                                        '
                                        If SIDAzienda = SIDOrganizzazione And SIDOrganizzazione <> GUID_NULLO Then
                                            ' Reached only if the organization row exists and its
                                            ' key is not GUID_NULLO, otherwise -5. The home server
                                            ' must then equal this server or be blank, otherwise
                                            ' -6.
                                            If HomeServerChiamata = UtenteDB Or Trim(HomeServerChiamata) = "" Then
                                                '
                                                ' Verifica che la postazione appartenga all'organizzazione
                                                '
                                                SIDAzienda = GUID_NULLO


                                                ' The workstation must belong to the organization.
                                                ' No row leaves SIDAzienda at GUID_NULLO and gives
                                                ' -115.
                                                ComandoSQL = "select SIDOrganizzazione"
                                                ComandoSQL = ComandoSQL & " from Postazioni"
                                                ComandoSQL = ComandoSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                ComandoSQL = ComandoSQL & "   and SIDPostazione = '" & SIDPostazione.ToString & "'"
                                                Comm = New SqlCommand(ComandoSQL, Conn)
                                                Comm.Transaction = TS

                                                PassoCorrente = 6
                                                Try
                                                    Reader = Comm.ExecuteReader
                                                Catch exc0 As Exception
                                                    ErroreDB = True
                                                    StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & PassoCorrente.ToString, 4) & "] - " & exc0.Message
                                                    Pipe.Send(StringaErrore.ToString)
                                                End Try

                                                If ErroreDB = False Then

                                                    With Reader

                                                        '
                                                        ' Controllo per verificare se è arrivata
                                                        ' una stringa di connessione non esistente
                                                        '
                                                        If .HasRows Then
                                                            .Read()
                                                            SIDAzienda = .GetGuid(0)
                                                        End If

                                                        '
                                                        ' Chiusura del datareader
                                                        '
                                                        .Close()

                                                    End With

                                                    If SIDAzienda = SIDOrganizzazione Then
                                                        ' Reset again so the call lookup can be tested the
                                                        ' same way. A missing call gives -86.
                                                        SIDAzienda = GUID_NULLO

                                                        ' Loads the call together with its assigned
                                                        ' operator's SID in one query.
                                                        ComandoSQL = "select SIDOrganizzazione, SIDOperatoreAssegnato"
                                                        ComandoSQL = ComandoSQL & " from StoricoChiamate"
                                                        ComandoSQL = ComandoSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                        ComandoSQL = ComandoSQL & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                        ComandoSQL = ComandoSQL & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                        ComandoSQL = ComandoSQL & "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                        Comm = New SqlCommand(ComandoSQL, Conn)
                                                        Comm.Transaction = TS

                                                        PassoCorrente = 7
                                                        Try
                                                            Reader = Comm.ExecuteReader
                                                        Catch exc0 As Exception
                                                            ErroreDB = True
                                                            StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & PassoCorrente.ToString, 4) & "] - " & exc0.Message
                                                            Pipe.Send(StringaErrore.ToString)
                                                        End Try

                                                        If ErroreDB = False Then

                                                            With Reader

                                                                '
                                                                ' Controllo per verificare se è arrivata
                                                                ' una stringa di connessione non esistente
                                                                '
                                                                If .HasRows Then
                                                                    .Read()

                                                                    NumeroRecord = 0

                                                                    ' NumeroRecord serves as the column index: 0 for
                                                                    ' SIDOrganizzazione, then 1 for
                                                                    ' SIDOperatoreAssegnato.
                                                                    SIDAzienda = .GetGuid(NumeroRecord)
                                                                    NumeroRecord += 1
                                                                    Try
                                                                        ' A NULL assigned operator fails the cast and
                                                                        ' becomes Nothing. That Nothing is what the operator
                                                                        ' comparison below receives.
                                                                        SIDOperatoreAssegnato = CType(.GetValue(NumeroRecord), Byte())
                                                                    Catch exc As Exception
                                                                        SIDOperatoreAssegnato = Nothing
                                                                    End Try

                                                                End If

                                                                '
                                                                ' Chiusura del datareader
                                                                '
                                                                .Close()

                                                            End With

                                                            '
                                                            ' La chiamata esiste: la rimozione della condivisione
                                                            ' è consentita solo all'operatore assegnato
                                                            '
                                                            If SIDAzienda = SIDOrganizzazione Then
                                                                ' Both SIDs are compared through their
                                                                ' BinaryToSQLString text, so only a session whose
                                                                ' login SID matches the call's assigned operator
                                                                ' passes. Any other session gets -101.
                                                                If TicketRimosso = False Or _
                                                                  (TicketRimosso = True And BinaryToSQLString(SIDOperatoreAssegnato) = BinaryToSQLString(SIDOperatoreCorrente)) Then

                                                                    SIDAzienda = GUID_NULLO

                                                                    ' Looks for this workstation's share row on this
                                                                    ' call. No row gives -311.
                                                                    ComandoSQL = "select SIDOrganizzazione"
                                                                    ComandoSQL = ComandoSQL & " from StoricoChiamateCondivisioni"
                                                                    ComandoSQL = ComandoSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                    ComandoSQL = ComandoSQL & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                    ComandoSQL = ComandoSQL & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                    ComandoSQL = ComandoSQL & "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                    ComandoSQL = ComandoSQL & "   and SIDPostazione = '" & SIDPostazione.ToString & "'"
                                                                    Comm = New SqlCommand(ComandoSQL, Conn)
                                                                    Comm.Transaction = TS

                                                                    PassoCorrente = 8
                                                                    Try
                                                                        Reader = Comm.ExecuteReader
                                                                    Catch exc0 As Exception
                                                                        ErroreDB = True
                                                                        StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & PassoCorrente.ToString, 4) & "] - " & exc0.Message
                                                                        Pipe.Send(StringaErrore.ToString)
                                                                    End Try

                                                                    If ErroreDB = False Then

                                                                        With Reader

                                                                            '
                                                                            ' Controllo per verificare se è arrivata
                                                                            ' una stringa di connessione non esistente
                                                                            '
                                                                            If .HasRows Then
                                                                                .Read()
                                                                                SIDAzienda = .GetGuid(0)
                                                                            End If

                                                                            '
                                                                            ' Chiusura del datareader
                                                                            '
                                                                            .Close()

                                                                        End With

                                                                        If SIDAzienda = SIDOrganizzazione Then
                                                                            '
                                                                            ' Inserisce il workinfo di uscita dalla condivisione
                                                                            '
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
                                                                                ' Key values, DataServer through TimeToSQLString, a
                                                                                ' new GUID for SIDUnico and the current SID are
                                                                                ' built into the text. Only the note travels as a
                                                                                ' parameter.
                                                                                ComandoSQL = ComandoSQL & " values('" & SIDOrganizzazione.ToString & "',"
                                                                                ComandoSQL = ComandoSQL & "'" & SIDTipoChiamata.ToString & "',"
                                                                                ComandoSQL = ComandoSQL & AnnoRiferimento.ToString & ","
                                                                                ComandoSQL = ComandoSQL & NumeroChiamata.ToString & ","
                                                                                ComandoSQL = ComandoSQL & TimeToSQLString(DataServer) & ","
                                                                                ComandoSQL = ComandoSQL & "'" & System.Guid.NewGuid.ToString & "',"
                                                                                ComandoSQL = ComandoSQL & "@TestoWorkInfo,"
                                                                                ' ToSqlByte turns SwPublic into 1 for True and 0 for
                                                                                ' False. A Null flag renders as the word Null, which
                                                                                ' SQL reads as NULL.
                                                                                ComandoSQL = ComandoSQL & SwPublic.ToSqlByte.ToString & ","
                                                                                ComandoSQL = ComandoSQL & BinaryToSQLString(SIDOperatoreCorrente) & ")"
                                                                                Comm = New SqlCommand(ComandoSQL, Conn)
                                                                                ' Size -1 declares nvarchar(max), matching the
                                                                                ' unbounded MaxSize facet on TestoWorkinfo, so notes
                                                                                ' of any length are accepted.
                                                                                Comm.Parameters.Add("@TestoWorkInfo", SqlDbType.NVarChar, -1).Value = TestoWorkinfo.ToString
                                                                                Comm.Transaction = TS

                                                                                PassoCorrente = 9
                                                                                Try
                                                                                    Comm.ExecuteNonQuery()
                                                                                Catch exc0 As Exception
                                                                                    ErroreDB = True
                                                                                    StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & PassoCorrente.ToString, 4) & "] - " & exc0.Message
                                                                                    Pipe.Send(StringaErrore.ToString)
                                                                                End Try
                                                                            End If

                                                                            ' Reached both after a successful insert and when
                                                                            ' the insert was skipped.
                                                                            If ErroreDB = False Then
                                                                                '
                                                                                ' Elimina la condivisione
                                                                                '
                                                                                ComandoSQL = "delete from StoricoChiamateCondivisioni"
                                                                                ' Deletes with the same five-part key used to find
                                                                                ' the share, so only this workstation's share on
                                                                                ' this call is removed.
                                                                                ComandoSQL = ComandoSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                ComandoSQL = ComandoSQL & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                                                                                ComandoSQL = ComandoSQL & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                                                                                ComandoSQL = ComandoSQL & "   and NumeroChiamata = " & NumeroChiamata.ToString
                                                                                ComandoSQL = ComandoSQL & "   and SIDPostazione = '" & SIDPostazione.ToString & "'"
                                                                                Comm = New SqlCommand(ComandoSQL, Conn)
                                                                                Comm.Transaction = TS

                                                                                PassoCorrente = 10
                                                                                Try
                                                                                    Comm.ExecuteNonQuery()
                                                                                Catch exc0 As Exception
                                                                                    ErroreDB = True
                                                                                    StringaErrore = "[" & NomeProcedura.ToString & " - " & Right("0000" & PassoCorrente.ToString, 4) & "] - " & exc0.Message
                                                                                    Pipe.Send(StringaErrore.ToString)
                                                                                End Try

                                                                                If ErroreDB = False Then
                                                                                    ' The mail object receives the same connection and
                                                                                    ' the still-open transaction.
                                                                                    Dim Mail As New OggettoMail(Conn, TS, SIDOrganizzazione)

                                                                                    ' The mail result only chooses the return code: True
                                                                                    ' gives 6 and False gives 20. The transaction is
                                                                                    ' committed in both cases, so the share stays
                                                                                    ' removed even when 20 is returned.
                                                                                    If Mail.InviaMessaggi_TicketRimozioneCondivisione(SIDTipoChiamata, _
                                                                                       AnnoRiferimento, NumeroChiamata, CType(SIDPostazione, SqlGuid), LoginOperatore, TestoWorkinfo, SwPublic) = True Then
                                                                                        Ritorno = 6
                                                                                    Else
                                                                                        Ritorno = 20
                                                                                    End If

                                                                                    TS.Commit()
                                                                                Else
                                                                                    ' The delete failed, so rolling back also undoes the
                                                                                    ' worklog row inserted just before it.
                                                                                    TS.Rollback()
                                                                                    Ritorno = -1
                                                                                End If
                                                                            Else
                                                                                ' The worklog insert failed, so the delete never
                                                                                ' ran.
                                                                                TS.Rollback()
                                                                                Ritorno = -1
                                                                            End If
                                                                        Else
                                                                            '
                                                                            ' Condivisione inesistente
                                                                            '
                                                                            TS.Rollback()
                                                                            ' -311: this workstation has no share on the call.
                                                                            Ritorno = -311
                                                                        End If

                                                                    Else
                                                                        TS.Rollback()
                                                                        Ritorno = -1
                                                                    End If

                                                                Else
                                                                    TS.Rollback()
                                                                    ' -101: the caller is not the call's assigned
                                                                    ' operator.
                                                                    Ritorno = -101
                                                                End If
                                                            Else
                                                                TS.Rollback()
                                                                ' -86: the call does not exist in StoricoChiamate
                                                                ' for this organization.
                                                                Ritorno = -86
                                                            End If
                                                        Else
                                                            TS.Rollback()
                                                            Ritorno = -1
                                                        End If
                                                    Else
                                                        '
                                                        ' Postazione inesistente
                                                        '
                                                        TS.Rollback()
                                                        Ritorno = -115
                                                    End If
                                                Else
                                                    TS.Rollback()
                                                    Ritorno = -1
                                                End If
                                            Else
                                                '
                                                ' Home server dell'organizzazione diverso dal server corrente
                                                '
                                                TS.Rollback()
                                                ' -6 is returned without querying anything further
                                                ' about the workstation or the call.
                                                Ritorno = -6
                                            End If
                                        Else
                                            '
                                            ' Organizzazione inesistente
                                            '
                                            TS.Rollback()
                                            Ritorno = -5
                                        End If
                                    Else
                                        TS.Rollback()
                                        Ritorno = -1
                                    End If
                                Else
                                    TS.Rollback()
                                    ' -4: maintenance flag set or Configurazione empty.
                                    Ritorno = -4
                                End If
                            Else
                                TS.Rollback()
                                Ritorno = -1
                            End If
                        Else
                            TS.Rollback()
                            ' -3: the LX001 check value did not match.
                            Ritorno = -3
                        End If
                    Else
                        TS.Rollback()
                        Ritorno = -1
                    End If
                Else
                    TS.Rollback()
                    Ritorno = -1
                End If
            Else
                TS.Rollback()
                Ritorno = -1
            End If
        Catch ex As Exception
            ' Catches anything not handled inside a step, such as cast errors, GetString on NULL
            ' or a failing Commit. The text then reads, for example,
            ' "[SPChiamataMiaRimuoviCondivisione - 0000 - LP: 0004] - " plus the message, where LP
            ' is the last step started.
            StringaErrore = "[" & NomeProcedura.ToString & " - 0000 - LP: " & Right("0000" & PassoCorrente.ToString, 4) & "] - " & ex.Message
            Pipe.Send(StringaErrore.ToString)

            ' Closes a reader that the failure left open before the rollback runs on the same
            ' connection.
            If Not Reader Is Nothing AndAlso Not Reader.IsClosed Then Reader.Close()
            ' TS is Nothing when the failure happened before BeginTransaction, for example in
            ' Conn.Open. In that case there is nothing to roll back.
            If Not (TS Is Nothing) Then
                TS.Rollback()
            End If

            Ritorno = -1
        Finally
            ' Runs on every path, including the rights probe where Conn was never created.
            If Not Conn Is Nothing Then Conn.Dispose()
        End Try

    End Sub

End Class
