' Creates or updates one problem type for an organization from inside SQL Server, running every
' read and write on the caller's context connection within a single transaction. Before any write
' it reads the server name and the session login's SID, asks LX001 to confirm a value derived from
' today's date, requires Configurazione.InAggiornamento to read 0, checks that the organization
' exists and is hosted on this server, and reads a tinyint flag whose source depends on LX002's
' @O_P05 output. An empty type identifier leads to a new GUID, the parent row and one default row
' in each of fourteen authorization tables. Any other identifier except the system one updates
' that organization's matching row. Each step records its number in i and raises the shared Errore
' flag on failure, which skips all later steps and sends control to a rollback with a negative
' Ritorno.
Imports System
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Server

Imports System.Math
Imports System.Convert
Imports Microsoft.VisualBasic

Imports LanleRix.Database.AAA_Funzioni_Visual_Basic
Imports LanleRix.Database.Funzioni_di_conversione

Partial Public Class StoredProcedures


    ''' <summary>
    ''' Creates or updates a TipiProblema1 row for one organization. Ritorno holds the outcome: 23
    ''' when SwTestaDirittiEsecuzione is True, 5 when created, 2 when updated. Negative codes mean
    ''' nothing was written: -1 database or unexpected error, -3 failed LX001 check, -4
    ''' Configurazione blocks writing, -5 organization not hosted here, -6 wrong home server, -7
    ''' system record, -8 type not found in the organization. StringaErrore is written only with the
    ''' execution-rights code or on an error that carries a message. On success it keeps whatever
    ''' the caller passed in.
    ''' </summary>
    <SqlProcedure()> _
    Public Shared Sub SPTipoProblema1CreaOModifica(ByRef Ritorno As SqlInt32, ByRef StringaErrore As SqlString, _
                                                   ByVal SwTestaDirittiEsecuzione As SqlBoolean, ByVal SIDOrganizzazione As SqlGuid, _
                                                   ByVal SIDTipoProblema1 As SqlGuid, ByVal DescrizioneTipoProblema1 As SqlString, ByVal SwDisabled As SqlBoolean, _
                                                   ByVal SwUtilizzabileSenzaFornitoreEContratto As SqlBoolean, _
                                                   ByVal SwUtilizzabileConFornitoreEContratto As SqlBoolean, _
                                                   ByVal SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto As SqlBoolean, _
                                                   ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione As SqlBoolean, _
                                                   ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura As SqlBoolean, _
                                                   ByVal SwIlTicketRichiedeApprovazioneEsplicita As SqlBoolean, _
                                                   ByVal SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione As SqlBoolean, _
                                                   ByVal SwAutorizzatoPerServiziEnterprise As SqlBoolean, _
                                                   ByVal SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers As SqlBoolean, _
                                                   ByVal SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService As SqlBoolean, _
                                                   ByVal SwAutorizzatoPerPostazioni As SqlBoolean, _
                                                   ByVal SwAutorizzatoPerPostazioniOggettiHardwareContenuti As SqlBoolean, _
                                                   ByVal SwAutorizzatoPerPostazioniConsentiAperturaAllUsers As SqlBoolean, _
                                                   ByVal SwAutorizzatoPerPostazioniConsentiAperturaSelfService As SqlBoolean, _
                                                   ByVal SwAutorizzatoPerOggettiHardware As SqlBoolean, _
                                                   ByVal SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers As SqlBoolean, _
                                                   ByVal SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService As SqlBoolean, _
                                                   <SqlFacet(MaxSize:=-1)> ByVal NoteTipoProblema1 As SqlString)

        ' TipoProc is used twice: its name prefixes every error message, and its numeric value is
        ' sent to LX001 as @I_P03.
        Dim TipoProc As TipoProcedura = TipoProcedura.SPTipoProblema1CreaOModifica
        ' Shared by every step. It starts False, any step handler sets it True, and each later
        ' step runs only while it is still False. It is never reset, so after the first failure no
        ' further command runs, and the Else paired with the nearest test rolls back and returns
        ' -1. One branch sets it without writing a message: an empty result when the tinyint flag
        ' is read, which leaves the caller with -1 and whatever StringaErrore held on entry.
        Dim Errore As Boolean
        ' The three ADO.NET objects start as Nothing so that the outer handler and Finally can
        ' test them before touching them. cm is replaced by a new command for each step, and rd is
        ' reassigned by each query, so at any moment they refer to the most recent statement. prm
        ' always holds the parameter added last, and both the read of LX001's output and the
        ' DATA_DUMMY assignment rely on that.
        Dim cn As SqlClient.SqlConnection = Nothing, cm As SqlClient.SqlCommand = Nothing, rd As SqlClient.SqlDataReader = Nothing, prm As SqlClient.SqlParameter
        ' VB starts this local at Nothing, which is what the outer handler tests to decide whether
        ' there is a transaction to roll back. Once assigned, the same transaction is attached to
        ' every command. It is ended by Commit on the two success paths and by Rollback on the
        ' others.
        Dim tr As SqlClient.SqlTransaction

        ' Holds the parameter name so that, in the LX002 block, the same string is used both to
        ' add a parameter and to look it up again through cm.Parameters(token). A lookup by a name
        ' that was never added throws, so the two uses must stay paired.
        Dim token As String
        ' i records the last step reached: 1-9 for the checks, 10-24 for the creation inserts,
        ' 25-26 for the update. It exists only for error messages.
        Dim i As Short = 0
        ' Starts True so that only an explicit 0 read at 179 allows writing.
        Dim RigheAbilitate As Boolean = True
        ' Filled from @@servername, then upper-cased and trimmed in the same way as HomeServer, so
        ' the later comparison ignores case and surrounding spaces. Example: a stored HomeServer
        ' of ' srv01' and a server name of 'SRV01' both become 'SRV01' and match. It stays empty
        ' only if the first query returns no row.
        Dim NomeServer As String = ""
        ' Rebuilt from scratch for every statement. Values are placed into the text directly, so
        ' each piece must already be in SQL literal form: quoted GUID text, 0 or 1 for flags, and
        ' the outputs of FormattaStringaPerQuerySQL, BinaryToSQLString and TimeToSQLString.
        Dim SqlQuery As String
        ' Each assignment below replaces the whole array, so the stored SID's length comes from
        ' the value read, not from this declaration. If no row comes back at 115, this zero-filled
        ' array is what gets written as the operator.
        Dim SIDUtenteCorrente(85) As Byte
        ' Messages sent through the pipe reach the client that called the procedure, independently
        ' of the ByRef StringaErrore. Each failing step uses both channels with the same text, and
        ' so does the outer handler.
        Dim pipe As SqlPipe = SqlContext.Pipe()
        ' Receives LX002's @O_P05. Zero means the tinyint flag is read from
        ' Configurazione.EmulazioneDemo. Any other value is itself selected back as the flag.
        Dim OnProduzione As Integer = 0
        ' SIDOrganizzazioneLocale is reused by two lookups: the organization check and, on update,
        ' the check that the type belongs to the organization. Each lookup first resets it to
        ' GUID_NULLO, so a lookup that returns no row leaves a value that fails the equality test
        ' that follows. HomeServer stays empty when the organization row is missing, but the GUID
        ' test has already rejected that case by then.
        Dim SIDOrganizzazioneLocale As Guid, HomeServer As String = ""
        ' Overwritten at 295 with the byte read; DEMO holds only until then.
        Dim FlagDB As ConfigurazioneLanleRix = ConfigurazioneLanleRix.DEMO

        ' Catches exceptions raised outside the per-step handlers. Examples are a NULL read with
        ' GetString or GetBoolean, a DBNull output parameter converted to Integer, or a failure to
        ' open the connection. All of these end with -1 and a message marked LP.
        Try

            ' With the flag set, no connection is opened and no check runs. The procedure only
            ' clears StringaErrore and returns 23.
            If SwTestaDirittiEsecuzione = True Then
                ' Reached only when the flag is exactly True. A Null SqlBoolean compared with True
                ' yields Null, which the If treats as not true, so a Null flag goes through the
                ' full checks and may write. StringaErrore is ByRef, so the caller sees it
                ' emptied.
                StringaErrore = ""
                Ritorno = 23 ' Diritti di esecuzione non validi

            Else
                ' --------------------------------------------------------------------------------------------
                '                      CALCOLO IL SID DELL'OPERATORE DELLA SESSIONE CORRENTE
                ' --------------------------------------------------------------------------------------------
                Dim DataOdierna As Date = Date.Now
                ' Set from LX001's @O_P04 output and compared with the value derived from the
                ' current year of DataOdierna. A mismatch ends with -3, and a DBNull output throws
                ' before the comparison.
                Dim UltimoAggiornamento As Integer
                ' Day and month are scaled with the same MOLTIPLICATORE and reduced by different
                ' divisors before going to LX001. Both come from the single DataOdierna snapshot,
                ' as does the year check at 162, so a call spanning midnight still uses one
                ' consistent date.
                Dim GiornoCorrente As Integer = (DatePart(DateInterval.Day, DataOdierna) * MOLTIPLICATORE) Mod DIVISORE1
                ' Both values are computed once, before any connection is opened, and sent
                ' unchanged: the day as @I_P01 and the month as @I_P02. Each uses its own divisor
                ' constant, so LX001 has to apply the matching one to each input.
                Dim MeseCorrente As Integer = (DatePart(DateInterval.Month, DataOdierna) * MOLTIPLICATORE) Mod DIVISORE2

                ' --------------------------------------------------------------------------------------------
                '                       INIZIALIZZAZIONE DEI PARAMETRI DI RITORNO O DI STAMPA
                ' --------------------------------------------------------------------------------------------
                DescrizioneTipoProblema1 = Left(DescrizioneTipoProblema1.ToString, 255)
                ' --------------------------------------------------------------------------------------------
                '      SE NON AUTORIZZATA CON FORNITORE E CONTRATTO, NON AUTORIZZO LE OPZIONI CHE ME NE FANNO USO
                ' --------------------------------------------------------------------------------------------
                If SwUtilizzabileConFornitoreEContratto = False And SwUtilizzabileSenzaFornitoreEContratto = False Then
                    ' When the type can be used neither with nor without a supplier and contract,
                    ' the default supplier-and-contract authorization is forced off. Example:
                    ' Senza False, Con False and Predefiniti True stores Predefiniti as 0, while
                    ' with either of the first two True the caller's value is kept. These are
                    ' SqlBoolean values, so a Null in either flag makes the combined test Null and
                    ' the override does not happen.
                    SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto = False
                End If
                ' The order of these two tests matters: clearing the assignment flag here feeds
                ' the closing test below, which then clears approval. Example: assignment False,
                ' closing True, approval True gives all three False. With the tests swapped,
                ' approval would stay True.
                If SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione = False Then
                    ' The override only changes what gets stored, and the call is not rejected for
                    ' the combination. A Null assignment flag does not count as False here, so the
                    ' closing flag is left as passed.
                    SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura = False
                End If
                If SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura = False Then
                    ' SwIlTicketRichiedeApprovazioneEsplicita is outside this chain and is stored
                    ' exactly as passed, whatever the approval flag becomes.
                    SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione = False
                End If
                ' --------------------------------------------------------------------------------------------
                '                                       OPERA SUL DB APPLICATIVO
                ' --------------------------------------------------------------------------------------------
                ' --------------------------------------------------------------------------------------------
                '                     CALCOLO IL NOME DEL SERVER E IL SID DEL SERVER
                ' --------------------------------------------------------------------------------------------
                cn = New SqlClient.SqlConnection("context connection=true")
                ' A context connection reuses the session that called the procedure. @@servername,
                ' original_login() and every table name below therefore resolve in the caller's
                ' server and current database. If Open fails, the exception goes straight to the
                ' outer handler with i still 0 and no transaction started.
                cn.Open()
                ' Started before the first read, so the configuration, organization and type
                ' lookups run in one transaction together with the writes. The two success paths
                ' commit it, and every other path rolls it back, including paths that wrote
                ' nothing.
                tr = cn.BeginTransaction
                ' original_login() returns the login that opened the session, not one adopted
                ' through EXECUTE AS. That SID is written to every operator column on create and
                ' update.
                SqlQuery = "select @@servername, suser_sid(original_login())"
                ' The select has no FROM clause, so it returns exactly one row with two columns,
                ' the server name and the login SID. Both are read below by position, not by name.
                cm = New SqlClient.SqlCommand(SqlQuery, cn)
                ' When a connection has a pending local transaction, ADO.NET refuses to run a
                ' command whose Transaction property is not set to it. Every command created below
                ' repeats this assignment for that reason, and leaving one out makes that step
                ' fail with -1.
                cm.Transaction = tr
                ' From here on, each command replaces cm. The previous command is not needed again
                ' once its result has been read.
                i = 1
                Try
                    ' A context connection allows only one open reader. Every reader is closed
                    ' before the next command runs, and a new command issued while one is still
                    ' open would fail.
                    rd = cm.ExecuteReader
                Catch Errori As Exception
                    Errore = True
                    ' The step number is padded to four digits. Example: a failure at step 7
                    ' produces "[SPTipoProblema1CreaOModifica - 0007] - " followed by the
                    ' exception text. The text is both returned in StringaErrore and sent to the
                    ' client as a message. Setting Errore stops every later step, and the matching
                    ' Else branch rolls back and returns -1.
                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                    pipe.Send(StringaErrore.ToString)
                End Try
                ' False here means the reader opened. The columns are read by ordinal, so
                ' reordering the select list would swap the server name and the SID.
                If Errore = False Then
                    With rd
                        ' With no row, NomeServer stays empty. A non-empty HomeServer will then
                        ' never match at 217.
                        If .HasRows Then
                            ' The result of Read is not tested because HasRows has just confirmed
                            ' the single row.
                            .Read()
                            ' If @@servername is NULL, GetString throws outside any step handler.
                            ' The outer handler then reports LP: 0001 and returns -1.
                            NomeServer = UCase(Trim(.GetString(0)))
                            Try
                                ' When suser_sid yields NULL, GetValue returns DBNull, which
                                ' cannot be converted to a byte array. The catch then stores a
                                ' fixed SID literal, so the operator columns are never left
                                ' without a value.
                                SIDUtenteCorrente = .GetValue(1)
                            Catch
                                ' StringToBinary turns the hex literal into bytes. In this case
                                ' every row written by the call carries that fixed operator SID
                                ' instead of the session's.
                                SIDUtenteCorrente = StringToBinary("0x010100000000000512000000")
                            End Try
                        End If
                        ' The reader must be closed before LX001 runs on the same connection.
                        .Close()
                    End With
                    ' --------------------------------------------------------------------------------------------
                    '              RECUPERO IL VALORE DI ONPRODUZIONE DAL DATABASE DI SICUREZZA
                    ' --------------------------------------------------------------------------------------------
                    i = 2
                    ' Creating the command is wrapped separately from running it. A failure here
                    ' is reported as step 0002, and an error raised inside LX001 as step 0003.
                    Try
                        ' LX001 gets the day value, the month value and the procedure code. Its
                        ' single output is checked at 162. A failure to build or run it ends with
                        ' -1.
                        cm = New SqlClient.SqlCommand("LX001", cn)
                        ' With this command type the text is taken as a procedure name and
                        ' parameters are bound by name. The four names below must therefore match
                        ' LX001's declared parameters exactly.
                        cm.CommandType = CommandType.StoredProcedure
                        ' LX001 runs inside this transaction, so whatever it does shares this
                        ' procedure's commit or rollback.
                        cm.Transaction = tr
                    Catch Errori As Exception
                        Errore = True
                        StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                        pipe.Send(StringaErrore.ToString)
                    End Try
                    ' Reached only when the command object was built. Parameters are attached in
                    ' this order: day input, month input, caller code input, result output.
                    If Errore = False Then
                        token = "@I_P01"
                        ' Parameters.Add with a name and an SqlDbType returns the new parameter,
                        ' and its value and direction are set on the same line through prm. Input
                        ' is also ADO.NET's default direction.
                        prm = cm.Parameters.Add(token, SqlDbType.Int) : prm.Value = GiornoCorrente : prm.Direction = ParameterDirection.Input
                        token = "@I_P02"
                        prm = cm.Parameters.Add(token, SqlDbType.Int) : prm.Value = MeseCorrente : prm.Direction = ParameterDirection.Input
                        token = "@I_P03"
                        ' The enum goes in as its integer value, which tells LX001 which procedure
                        ' is calling.
                        prm = cm.Parameters.Add(token, SqlDbType.Int) : prm.Value = TipoProc : prm.Direction = ParameterDirection.Input
                        '-----------------------------------------------------
                        token = "@O_P04"
                        ' No value is set. ADO.NET fills an output parameter when ExecuteNonQuery
                        ' returns, and prm keeps pointing at this one for the read that follows.
                        prm = cm.Parameters.Add(token, SqlDbType.Int) : prm.Direction = ParameterDirection.Output
                        ' --------------------------------------------------------------------------------------------
                        ' ESEGUE L'ISTRUZIONE
                        ' --------------------------------------------------------------------------------------------
                        i = 3
                        Try
                            ' ExecuteNonQuery is used because only the output parameter matters
                            ' here. Any result set LX001 might produce is read past and discarded
                            ' by ADO.NET.
                            cm.ExecuteNonQuery()
                        Catch Errori As Exception
                            Errore = True
                            StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                            pipe.Send(StringaErrore.ToString)
                        End Try
                        If Errore = False Then
                            ' prm still points at @O_P04 here because that was the last parameter
                            ' added at 148. Adding or reordering parameters after it would make
                            ' this line read the wrong one. A DBNull output cannot be converted to
                            ' Integer, so it throws and ends in the outer handler with -1 rather
                            ' than -3.
                            UltimoAggiornamento = CType(prm.Value, Integer)
                            ' The year-based value uses DIVISORECORRETTO, not DIVISORE1 or
                            ' DIVISORE2, and must equal what LX001 returns for the day and month
                            ' values sent at 141 and 143. Changing MOLTIPLICATORE or any divisor
                            ' without the matching change on the LX001 side makes every call end
                            ' with -3.
                            If UltimoAggiornamento = ((DatePart(DateInterval.Year, DataOdierna) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
                                ' Runs only after the LX001 check has passed, inside the same
                                ' transaction as the writes.
                                SqlQuery = "select InAggiornamento from Configurazione"

                                ' Replacing cm here drops the LX001 command. Its output has
                                ' already been copied into UltimoAggiornamento, so nothing else is
                                ' needed from it.
                                cm = New SqlClient.SqlCommand(SqlQuery, cn)
                                cm.Transaction = tr
                                i = 4
                                Try
                                    ' If Configurazione or its InAggiornamento column cannot be
                                    ' queried, the failure is caught here. The call then ends as
                                    ' step 0004 with -1, not -4.
                                    rd = cm.ExecuteReader
                                Catch Errori As Exception
                                    Errore = True
                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                                    pipe.Send(StringaErrore.ToString)
                                End Try
                                If Errore = False Then
                                    With rd
                                        If .HasRows Then
                                            .Read()
                                            ' InAggiornamento decides whether writing may
                                            ' continue. Only a row holding 0 lets execution go on.
                                            ' A value of 1, or an empty Configurazione table (see
                                            ' 181), ends with -4. GetBoolean needs a bit column
                                            ' and throws on NULL, which ends in the outer handler.
                                            ' Only the first row is read.
                                            RigheAbilitate = .GetBoolean(0)
                                        Else
                                            ' An empty Configurazione table counts as blocked.
                                            RigheAbilitate = True
                                        End If
                                        ' Closed before the Organizzazioni query, for the same
                                        ' single-reader reason as at 124.
                                        .Close()
                                    End With
                                    If RigheAbilitate = False Then
                                        ' --------------------------------------------------------------------------------------------
                                        '               VERIFICO CHE IL MIO SERVER APPARTENGA ALL'ORGANIZZAZIONE IN ARGOMENTO
                                        ' --------------------------------------------------------------------------------------------
                                        SIDOrganizzazioneLocale = GUID_NULLO
                                        ' The organization row supplies both the identity check
                                        ' and HomeServer. Only the first row returned is read.
                                        SqlQuery = "select SIDOrganizzazione, HomeServer"
                                        SqlQuery = SqlQuery & " from Organizzazioni"
                                        ' SIDOrganizzazione.ToString produces the standard
                                        ' hyphenated GUID text, and SQL Server converts it to
                                        ' uniqueidentifier when comparing it with the key column.
                                        SqlQuery = SqlQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                                        cm = New SqlClient.SqlCommand(SqlQuery, cn)
                                        cm.Transaction = tr
                                        i = 5
                                        Try
                                            ' A failure to run this lookup is step 0005 and ends
                                            ' with -1. An organization that simply does not exist
                                            ' is not an error at this point.
                                            rd = cm.ExecuteReader
                                        Catch Errori As Exception
                                            Errore = True
                                            StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                                            pipe.Send(StringaErrore.ToString)
                                        End Try
                                        ' False here means the lookup ran. An absent row leaves
                                        ' SIDOrganizzazioneLocale at GUID_NULLO, which the
                                        ' identity test below turns into -5.
                                        If Errore = False Then
                                            With rd
                                                If .HasRows Then
                                                    .Read()
                                                    ' The where clause restricts the row to the
                                                    ' requested key, so a row that comes back always
                                                    ' carries SIDOrganizzazione itself. The equality
                                                    ' test that follows therefore amounts to checking
                                                    ' that the row exists.
                                                    SIDOrganizzazioneLocale = .GetGuid(0)
                                                    ' GetString throws if HomeServer is NULL. That
                                                    ' exception bypasses the step handlers and ends in
                                                    ' the outer catch with -1.
                                                    HomeServer = UCase(Trim(.GetString(1)))
                                                End If
                                                ' Both values needed later are now in local
                                                ' variables, so the reader can be closed before
                                                ' LX002 runs on the same connection.
                                                .Close()
                                            End With
                                            ' GUID_NULLO as the organization is always rejected
                                            ' with -5, even if a row with that key exists. An
                                            ' unknown organization also fails here, because
                                            ' SIDOrganizzazioneLocale keeps GUID_NULLO from 189.
                                            If SIDOrganizzazioneLocale = SIDOrganizzazione And SIDOrganizzazione <> GUID_NULLO Then
                                                ' --------------------------------------------------------------------------------------------
                                                '               VERIFICO CHE IL SISTEMA SIA DI PRODUZIONE
                                                ' --------------------------------------------------------------------------------------------
                                                If HomeServer = NomeServer Or Trim(HomeServer) = "" Then
                                                    ' Reached when the organization's HomeServer equals
                                                    ' this server's name or is empty. Examples:
                                                    ' HomeServer 'SRVA' on server 'SRVA' passes, and an
                                                    ' empty HomeServer passes on any server. HomeServer
                                                    ' 'SRVB' on server 'SRVA' goes to -6 without calling
                                                    ' LX002.
                                                    i = 6
                                                    Try
                                                        ' LX002 is called with both inputs set to 0. Of its
                                                        ' outputs, only @O_P05 is used below.
                                                        cm = New SqlClient.SqlCommand("LX002", cn)
                                                        ' LX002 is likewise called by name, with parameters
                                                        ' bound by name, inside the transaction set on the
                                                        ' next line.
                                                        cm.CommandType = CommandType.StoredProcedure
                                                        cm.Transaction = tr
                                                    Catch Errori As Exception
                                                        Errore = True
                                                        StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                                                        pipe.Send(StringaErrore.ToString)
                                                    End Try
                                                    ' False here means the LX002 command exists. Each
                                                    ' parameter is added and then adjusted through
                                                    ' cm.Parameters(token), so token must hold the right
                                                    ' name for both calls.
                                                    If Errore = False Then
                                                        ' --------------------------------------------------------------------------------------------
                                                        '                            SIAMO SUL SERVER GIUSTO
                                                        ' --------------------------------------------------------------------------------------------
                                                        token = "@I_P01"
                                                        ' The value given to AddWithValue is replaced on the
                                                        ' next line, so LX002 receives 0 for this input.
                                                        prm = cm.Parameters.AddWithValue(token, SqlDbType.Int)
                                                        ' Zero is sent for both inputs. This procedure
                                                        ' passes no caller-specific data to LX002.
                                                        cm.Parameters(token).Value = 0
                                                        cm.Parameters(token).Direction = ParameterDirection.Input
                                                        token = "@I_P02"
                                                        prm = cm.Parameters.AddWithValue(token, SqlDbType.Int)
                                                        cm.Parameters(token).Value = 0
                                                        cm.Parameters(token).Direction = ParameterDirection.Input
                                                        '-----------------------------------------------------
                                                        token = "@O_P03"
                                                        ' @O_P03 through @O_P08 are all declared as outputs.
                                                        ' Of these only @O_P05 is read back afterwards.
                                                        prm = cm.Parameters.AddWithValue(token, SqlDbType.Int)
                                                        cm.Parameters(token).Direction = ParameterDirection.Output
                                                        token = "@O_P04"
                                                        ' String output parameters need an explicit Size;
                                                        ' without one, ADO.NET refuses to run the command.
                                                        prm = cm.Parameters.Add(token, SqlDbType.VarChar, 255)
                                                        cm.Parameters(token).Direction = ParameterDirection.Output
                                                        token = "@O_P05"
                                                        prm = cm.Parameters.AddWithValue(token, SqlDbType.Int)
                                                        cm.Parameters(token).Direction = ParameterDirection.Output
                                                        token = "@O_P06"
                                                        prm = cm.Parameters.AddWithValue(token, SqlDbType.Int)
                                                        cm.Parameters(token).Direction = ParameterDirection.Output
                                                        token = "@O_P07"
                                                        prm = cm.Parameters.AddWithValue(token, SqlDbType.Int)
                                                        cm.Parameters(token).Direction = ParameterDirection.Output
                                                        token = "@O_P08"
                                                        prm = cm.Parameters.AddWithValue(token, SqlDbType.DateTime)
                                                        ' The DateTime output is the last parameter added,
                                                        ' which is why prm refers to it on the following
                                                        ' line.
                                                        cm.Parameters(token).Direction = ParameterDirection.Output
                                                        ' At this point prm refers to @O_P08, so DATA_DUMMY
                                                        ' is that parameter's starting value.
                                                        prm.Value = DATA_DUMMY
                                                        ' --------------------------------------------------------------------------------------------
                                                        ' ESEGUE L'ISTRUZIONE
                                                        ' --------------------------------------------------------------------------------------------
                                                        i = 7
                                                        Try
                                                            ' An error inside LX002 is reported as step 0007. cm
                                                            ' is kept until @O_P05 has been read, so the next
                                                            ' command is created only afterwards.
                                                            cm.ExecuteNonQuery()
                                                        Catch Errori As Exception
                                                            Errore = True
                                                            StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                                                            pipe.Send(StringaErrore.ToString)
                                                        End Try
                                                        ' False here means LX002 ran and its outputs are
                                                        ' available through cm.Parameters.
                                                        If Errore = False Then
                                                            ' Only @O_P05 is read from LX002's outputs. A DBNull
                                                            ' here cannot be converted to Integer and ends in
                                                            ' the outer handler.
                                                            OnProduzione = cm.Parameters("@O_P05").Value
                                                            ' A value of 0 sends the decision to EmulazioneDemo
                                                            ' in Configurazione. Any other value is selected
                                                            ' back as a literal, so both paths produce one
                                                            ' tinyint in column 0 that the same reader code at
                                                            ' 295 can read. Example: OnProduzione = 3 gives
                                                            ' "select cast (3 as tinyint)". A value outside
                                                            ' 0..255 fails the cast on the server and ends as
                                                            ' step 8 with -1.
                                                            If OnProduzione = 0 Then
                                                                SqlQuery = "Select EmulazioneDemo from Configurazione"
                                                            Else
                                                                ' Keeps the same reader code for both sources of the
                                                                ' flag.
                                                                SqlQuery = "select cast (" & OnProduzione.ToString & " as tinyint)"
                                                            End If

                                                            ' The statement is either the fixed Configurazione
                                                            ' query or a literal built from an Integer, so this
                                                            ' text needs no quoting or escaping.
                                                            cm = New SqlClient.SqlCommand(SqlQuery, cn)
                                                            cm.Transaction = tr
                                                            i = 8
                                                            Try
                                                                rd = cm.ExecuteReader
                                                            Catch Errori As Exception
                                                                Errore = True
                                                                StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                                                                pipe.Send(StringaErrore.ToString)
                                                            End Try
                                                            ' False here means the flag query ran. Whether it
                                                            ' returned a usable row is decided inside this
                                                            ' block.
                                                            If Errore = False Then
                                                                With rd
                                                                    If .HasRows Then
                                                                        .Read()
                                                                        ' A separate step number tells a query that ran but
                                                                        ' returned an unreadable value (0009) apart from a
                                                                        ' query that failed to run (0008).
                                                                        i = 9
                                                                        Try
                                                                            ' GetByte needs a tinyint column. A NULL or a column
                                                                            ' of another type throws here, which is recorded as
                                                                            ' step 9.
                                                                            FlagDB = .GetByte(0)
                                                                        Catch Errori As Exception
                                                                            Errore = True
                                                                            StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                                                                            pipe.Send(StringaErrore.ToString)
                                                                        End Try
                                                                    Else
                                                                        ' An empty result sets Errore without writing
                                                                        ' StringaErrore, so the caller sees -1 with no
                                                                        ' message.
                                                                        Errore = True
                                                                    End If
                                                                    ' Closed even on error so that the rollback below is
                                                                    ' not blocked by an open reader.
                                                                    .Close()
                                                                End With
                                                                ' From here the path splits on SIDTipoProblema1.
                                                                ' GUID_NULLO creates a new type, GUID_SISTEMA is
                                                                ' refused with -7, and any other value goes to the
                                                                ' update.
                                                                If Errore = False Then
                                                                    ' --------------------------------------------------------------------------------------------
                                                                    '                     ISTRUZIONI DA ESEGUIRE SUL DB APPLICATIVO
                                                                    ' --------------------------------------------------------------------------------------------
                                                                    If SIDTipoProblema1 = GUID_NULLO Then
                                                                        ' --------------------------------------------------------------------------------------------
                                                                        '                                    CREAZIONE DEL RECORD (con tutti i linked records*)
                                                                        ' --------------------------------------------------------------------------------------------
                                                                        SIDTipoProblema1 = System.Guid.NewGuid()
                                                                        ' The column order here differs from the parameter
                                                                        ' order: hardware comes first, then workstations,
                                                                        ' then enterprise services, while the signature
                                                                        ' lists enterprise services first. The values from
                                                                        ' 338 on follow this column list, not the signature.
                                                                        ' Every flag is a 0/1 byte, so a mismatch between
                                                                        ' the two lists would store flags in the wrong
                                                                        ' columns without any error.
                                                                        SqlQuery = "insert into TipiProblema1"
                                                                        ' The column list and the values list are built
                                                                        ' separately and must stay in step: one value per
                                                                        ' column, in the same order, twenty-six columns in
                                                                        ' all. Adding a column means adding its value at the
                                                                        ' same position.
                                                                        SqlQuery = SqlQuery & "   (SIDOrganizzazione, SIDTipoProblema1, DescrizioneTipoProblema1, SwDisabled,"
                                                                        SqlQuery = SqlQuery & "   SwUtilizzabileSenzaFornitoreEContratto,"
                                                                        SqlQuery = SqlQuery & "   SwUtilizzabileConFornitoreEContratto,"
                                                                        SqlQuery = SqlQuery & "   SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto,"
                                                                        SqlQuery = SqlQuery & "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione,"
                                                                        SqlQuery = SqlQuery & "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura,"
                                                                        SqlQuery = SqlQuery & "   SwIlTicketRichiedeApprovazioneEsplicita,"
                                                                        SqlQuery = SqlQuery & "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione,"
                                                                        SqlQuery = SqlQuery & "   SwAutorizzatoPerOggettiHardware,"
                                                                        SqlQuery = SqlQuery & "   SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers,"
                                                                        SqlQuery = SqlQuery & "   SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService,"
                                                                        SqlQuery = SqlQuery & "   SwAutorizzatoPerPostazioni,"
                                                                        SqlQuery = SqlQuery & "   SwAutorizzatoPerPostazioniOggettiHardwareContenuti,"
                                                                        SqlQuery = SqlQuery & "   SwAutorizzatoPerPostazioniConsentiAperturaAllUsers,"
                                                                        SqlQuery = SqlQuery & "   SwAutorizzatoPerPostazioniConsentiAperturaSelfService,"
                                                                        SqlQuery = SqlQuery & "   SwAutorizzatoPerServiziEnterprise,"
                                                                        SqlQuery = SqlQuery & "   SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers,"
                                                                        SqlQuery = SqlQuery & "   SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService,"
                                                                        SqlQuery = SqlQuery & "   NoteTipoProblema1, SIDOperatoreModifica, DataModifica, SIDOperatoreCreazione, DataCreazione)"
                                                                        ' The values start here. Each GUID is written as a
                                                                        ' quoted string literal, and each text value passes
                                                                        ' through FormattaStringaPerQuerySQL before being
                                                                        ' quoted.
                                                                        SqlQuery = SqlQuery & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                        ' The generated identifier goes into the parent row
                                                                        ' and into every default row below, which ties them
                                                                        ' together.
                                                                        SqlQuery = SqlQuery & " '" & SIDTipoProblema1.ToString & "',"
                                                                        ' The description was cut to 255 characters at the
                                                                        ' start, so creation and update store the same
                                                                        ' truncated text.
                                                                        SqlQuery = SqlQuery & " '" & FormattaStringaPerQuerySQL(DescrizioneTipoProblema1.ToString) & "',"
                                                                        ' ToSqlByte().ToString() writes 1 for True and 0 for
                                                                        ' False. A Null flag gives the text Null, which SQL
                                                                        ' reads as a NULL literal.
                                                                        SqlQuery = SqlQuery & SwDisabled.ToSqlByte.ToString & ","
                                                                        SqlQuery = SqlQuery & SwUtilizzabileSenzaFornitoreEContratto.ToSqlByte.ToString & ","
                                                                        SqlQuery = SqlQuery & SwUtilizzabileConFornitoreEContratto.ToSqlByte.ToString & ","
                                                                        SqlQuery = SqlQuery & SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto.ToSqlByte.ToString & ","
                                                                        SqlQuery = SqlQuery & SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.ToSqlByte.ToString & ","
                                                                        SqlQuery = SqlQuery & SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.ToSqlByte.ToString & ","
                                                                        SqlQuery = SqlQuery & SwIlTicketRichiedeApprovazioneEsplicita.ToSqlByte.ToString & ","
                                                                        SqlQuery = SqlQuery & SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.ToSqlByte.ToString & ","
                                                                        SqlQuery = SqlQuery & SwAutorizzatoPerOggettiHardware.ToSqlByte.ToString & ","
                                                                        SqlQuery = SqlQuery & SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers.ToSqlByte.ToString & ","
                                                                        SqlQuery = SqlQuery & SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.ToSqlByte.ToString & ","
                                                                        SqlQuery = SqlQuery & SwAutorizzatoPerPostazioni.ToSqlByte.ToString & ","
                                                                        SqlQuery = SqlQuery & SwAutorizzatoPerPostazioniOggettiHardwareContenuti.ToSqlByte.ToString & ","
                                                                        SqlQuery = SqlQuery & SwAutorizzatoPerPostazioniConsentiAperturaAllUsers.ToSqlByte.ToString & ","
                                                                        SqlQuery = SqlQuery & SwAutorizzatoPerPostazioniConsentiAperturaSelfService.ToSqlByte.ToString & ","
                                                                        SqlQuery = SqlQuery & SwAutorizzatoPerServiziEnterprise.ToSqlByte.ToString & ","
                                                                        SqlQuery = SqlQuery & SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.ToSqlByte.ToString & ","
                                                                        SqlQuery = SqlQuery & SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.ToSqlByte.ToString & ","
                                                                        ' Notes are escaped like the description but not
                                                                        ' truncated.
                                                                        SqlQuery = SqlQuery & " '" & FormattaStringaPerQuerySQL(NoteTipoProblema1.ToString) & "',"
                                                                        ' On creation the modifier and the creator get the
                                                                        ' same SID and the same DataOdierna timestamp.
                                                                        SqlQuery = SqlQuery & BinaryToSQLString(SIDUtenteCorrente) & ","
                                                                        ' DataOdierna was captured at the start of the call.
                                                                        ' Creation and modification times therefore record
                                                                        ' when the call began, not when the row was written,
                                                                        ' and every default row below uses the same instant.
                                                                        SqlQuery = SqlQuery & TimeToSQLString(DataOdierna) & ","
                                                                        SqlQuery = SqlQuery & BinaryToSQLString(SIDUtenteCorrente) & ","
                                                                        SqlQuery = SqlQuery & TimeToSQLString(DataOdierna) & ")"

                                                                        cm = New SqlClient.SqlCommand(SqlQuery, cn)
                                                                        cm.Transaction = tr
                                                                        ' A message tagged 0010 points to the parent insert.
                                                                        ' Nothing has been written by this procedure yet at
                                                                        ' that moment, so the rollback leaves the tables as
                                                                        ' they were before the call.
                                                                        i = 10
                                                                        Try
                                                                            ' The parent row goes in before its authorization
                                                                            ' rows, so those rows always have a TipiProblema1
                                                                            ' row in the same transaction to refer to.
                                                                            cm.ExecuteNonQuery()
                                                                        Catch Errori As Exception
                                                                            Errore = True
                                                                            StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                                                                            pipe.Send(StringaErrore.ToString)
                                                                        End Try
                                                                        ' False here means the parent row now exists inside
                                                                        ' the transaction, so the default rows below can
                                                                        ' refer to it.
                                                                        If Errore = False Then
                                                                            ' Once the parent row exists, each of the fourteen
                                                                            ' authorization tables gets exactly one default row.
                                                                            ' Every reference column in that row holds
                                                                            ' GUID_NULLO. These rows are written whatever the Sw
                                                                            ' flags say. Each insert runs only if all earlier
                                                                            ' ones succeeded, and any failure rolls back the
                                                                            ' parent row too, so a type never exists with only
                                                                            ' part of its default rows.
                                                                            SqlQuery = "insert into TipiProblema1FornitoriContrattiAutorizzati"
                                                                            SqlQuery = SqlQuery & "   (SIDOrganizzazione, SIDTipoProblema1, SIDFornitore, SIDContratto,"
                                                                            SqlQuery = SqlQuery & "   SIDOperatoreModifica, DataModifica)"
                                                                            SqlQuery = SqlQuery & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                            SqlQuery = SqlQuery & " '" & SIDTipoProblema1.ToString & "',"
                                                                            SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                            SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                            ' Unlike the parent row, the default rows carry only
                                                                            ' modification columns. They get the same operator
                                                                            ' SID and DataOdierna timestamp as the parent.
                                                                            SqlQuery = SqlQuery & BinaryToSQLString(SIDUtenteCorrente) & ","
                                                                            SqlQuery = SqlQuery & TimeToSQLString(DataOdierna) & ")"

                                                                            cm = New SqlClient.SqlCommand(SqlQuery, cn)
                                                                            cm.Transaction = tr
                                                                            ' Step 0011 is the default supplier-and-contract
                                                                            ' row. From this insert on, a failure also discards
                                                                            ' the parent row written at step 0010, because the
                                                                            ' rollback covers the whole transaction.
                                                                            i = 11
                                                                            Try
                                                                                cm.ExecuteNonQuery()
                                                                            Catch Errori As Exception
                                                                                Errore = True
                                                                                StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                                                                                pipe.Send(StringaErrore.ToString)
                                                                            End Try
                                                                            If Errore = False Then
                                                                                SqlQuery = "insert into TipiProblema1FornitoriContrattiTipiCoperturaAutorizzati"
                                                                                SqlQuery = SqlQuery & "   (SIDOrganizzazione, SIDTipoProblema1, SIDFornitore, SIDContratto, SIDCopertura,"
                                                                                SqlQuery = SqlQuery & "   SIDOperatoreModifica, DataModifica)"
                                                                                SqlQuery = SqlQuery & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                SqlQuery = SqlQuery & " '" & SIDTipoProblema1.ToString & "',"
                                                                                SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                SqlQuery = SqlQuery & BinaryToSQLString(SIDUtenteCorrente) & ","
                                                                                SqlQuery = SqlQuery & TimeToSQLString(DataOdierna) & ")"

                                                                                cm = New SqlClient.SqlCommand(SqlQuery, cn)
                                                                                cm.Transaction = tr
                                                                                ' Step 0012 is the default supplier, contract and
                                                                                ' coverage row, with three GUID_NULLO references.
                                                                                i = 12
                                                                                Try
                                                                                    cm.ExecuteNonQuery()
                                                                                Catch Errori As Exception
                                                                                    Errore = True
                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                                                                                    pipe.Send(StringaErrore.ToString)
                                                                                End Try
                                                                                If Errore = False Then
                                                                                    ' The table name contains an accented letter.
                                                                                    ' SqlCommand sends the batch text as Unicode, so the
                                                                                    ' name reaches the server unchanged.
                                                                                    SqlQuery = "insert into TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati"
                                                                                    SqlQuery = SqlQuery & "   (SIDOrganizzazione, SIDTipoProblema1, SIDFornitore, SIDContratto, SIDPriorità,"
                                                                                    SqlQuery = SqlQuery & "   SIDOperatoreModifica, DataModifica)"
                                                                                    SqlQuery = SqlQuery & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                    SqlQuery = SqlQuery & " '" & SIDTipoProblema1.ToString & "',"
                                                                                    SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                    SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                    SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                    SqlQuery = SqlQuery & BinaryToSQLString(SIDUtenteCorrente) & ","
                                                                                    SqlQuery = SqlQuery & TimeToSQLString(DataOdierna) & ")"

                                                                                    cm = New SqlClient.SqlCommand(SqlQuery, cn)
                                                                                    cm.Transaction = tr
                                                                                    ' Step 0013 is the default priority row for the null
                                                                                    ' supplier and contract.
                                                                                    i = 13
                                                                                    Try
                                                                                        cm.ExecuteNonQuery()
                                                                                    Catch Errori As Exception
                                                                                        Errore = True
                                                                                        StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                                                                                        pipe.Send(StringaErrore.ToString)
                                                                                    End Try
                                                                                    If Errore = False Then
                                                                                        SqlQuery = "insert into TipiProblema1GruppiSupportoAutorizzatiAssegnazione"
                                                                                        ' The three support-group tables share the same five
                                                                                        ' key columns. Only the table name tells assignment,
                                                                                        ' closing and approval apart, so copying one block
                                                                                        ' to another means changing the table name.
                                                                                        SqlQuery = SqlQuery & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                                                                                        SqlQuery = SqlQuery & "   SIDOperatoreModifica, DataModifica)"
                                                                                        SqlQuery = SqlQuery & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                        SqlQuery = SqlQuery & " '" & SIDTipoProblema1.ToString & "',"
                                                                                        SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                        SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                        SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                        SqlQuery = SqlQuery & BinaryToSQLString(SIDUtenteCorrente) & ","
                                                                                        SqlQuery = SqlQuery & TimeToSQLString(DataOdierna) & ")"

                                                                                        cm = New SqlClient.SqlCommand(SqlQuery, cn)
                                                                                        cm.Transaction = tr
                                                                                        ' Step 0014 is the default support-group row for
                                                                                        ' assignment, the first of three support-group
                                                                                        ' tables.
                                                                                        i = 14
                                                                                        Try
                                                                                            cm.ExecuteNonQuery()
                                                                                        Catch Errori As Exception
                                                                                            Errore = True
                                                                                            StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                        End Try
                                                                                        If Errore = False Then
                                                                                            SqlQuery = "insert into TipiProblema1GruppiSupportoAutorizzatiChiusura"
                                                                                            SqlQuery = SqlQuery & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                                                                                            SqlQuery = SqlQuery & "   SIDOperatoreModifica, DataModifica)"
                                                                                            SqlQuery = SqlQuery & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                            SqlQuery = SqlQuery & " '" & SIDTipoProblema1.ToString & "',"
                                                                                            SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                            SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                            SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                            SqlQuery = SqlQuery & BinaryToSQLString(SIDUtenteCorrente) & ","
                                                                                            SqlQuery = SqlQuery & TimeToSQLString(DataOdierna) & ")"

                                                                                            cm = New SqlClient.SqlCommand(SqlQuery, cn)
                                                                                            cm.Transaction = tr
                                                                                            ' Step 0015 is the default support-group row for
                                                                                            ' closing.
                                                                                            i = 15
                                                                                            Try
                                                                                                cm.ExecuteNonQuery()
                                                                                            Catch Errori As Exception
                                                                                                Errore = True
                                                                                                StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                                                                                                pipe.Send(StringaErrore.ToString)
                                                                                            End Try
                                                                                            If Errore = False Then
                                                                                                SqlQuery = "insert into TipiProblema1GruppiSupportoAutorizzatiApprovazione"
                                                                                                SqlQuery = SqlQuery & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                                                                                                SqlQuery = SqlQuery & "   SIDOperatoreModifica, DataModifica)"
                                                                                                SqlQuery = SqlQuery & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                SqlQuery = SqlQuery & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                                SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                                SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                                SqlQuery = SqlQuery & BinaryToSQLString(SIDUtenteCorrente) & ","
                                                                                                SqlQuery = SqlQuery & TimeToSQLString(DataOdierna) & ")"

                                                                                                cm = New SqlClient.SqlCommand(SqlQuery, cn)
                                                                                                cm.Transaction = tr
                                                                                                ' Step 0016 is the default support-group row for
                                                                                                ' approval, the last of the three support-group
                                                                                                ' tables.
                                                                                                i = 16
                                                                                                Try
                                                                                                    cm.ExecuteNonQuery()
                                                                                                Catch Errori As Exception
                                                                                                    Errore = True
                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                                                                                                    pipe.Send(StringaErrore.ToString)
                                                                                                End Try
                                                                                                If Errore = False Then
                                                                                                    SqlQuery = "insert into TipiProblema1TipiSospensioneAutorizzati"
                                                                                                    SqlQuery = SqlQuery & "   (SIDOrganizzazione, SIDTipoProblema1, SIDSospensione,"
                                                                                                    SqlQuery = SqlQuery & "   SIDOperatoreModifica, DataModifica)"
                                                                                                    SqlQuery = SqlQuery & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                    SqlQuery = SqlQuery & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                    SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                                    SqlQuery = SqlQuery & BinaryToSQLString(SIDUtenteCorrente) & ","
                                                                                                    SqlQuery = SqlQuery & TimeToSQLString(DataOdierna) & ")"

                                                                                                    cm = New SqlClient.SqlCommand(SqlQuery, cn)
                                                                                                    cm.Transaction = tr
                                                                                                    ' Step 0017 is the default suspension-type row, with
                                                                                                    ' a single GUID_NULLO reference.
                                                                                                    i = 17
                                                                                                    Try
                                                                                                        cm.ExecuteNonQuery()
                                                                                                    Catch Errori As Exception
                                                                                                        Errore = True
                                                                                                        StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                                                                                                        pipe.Send(StringaErrore.ToString)
                                                                                                    End Try
                                                                                                    If Errore = False Then
                                                                                                        SqlQuery = "insert into TipiProblema1TipiSoluzioneAutorizzatiChiusura"
                                                                                                        ' The closing and disapproval solution tables share
                                                                                                        ' the same three-level solution key, all set to
                                                                                                        ' GUID_NULLO in the default row.
                                                                                                        SqlQuery = SqlQuery & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3,"
                                                                                                        SqlQuery = SqlQuery & "   SIDOperatoreModifica, DataModifica)"
                                                                                                        SqlQuery = SqlQuery & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                        SqlQuery = SqlQuery & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                        SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                                        SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                                        SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                                        SqlQuery = SqlQuery & BinaryToSQLString(SIDUtenteCorrente) & ","
                                                                                                        SqlQuery = SqlQuery & TimeToSQLString(DataOdierna) & ")"

                                                                                                        cm = New SqlClient.SqlCommand(SqlQuery, cn)
                                                                                                        cm.Transaction = tr
                                                                                                        ' Step 0018 is the default solution row for closing.
                                                                                                        i = 18
                                                                                                        Try
                                                                                                            cm.ExecuteNonQuery()
                                                                                                        Catch Errori As Exception
                                                                                                            Errore = True
                                                                                                            StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                        End Try
                                                                                                        If Errore = False Then
                                                                                                            SqlQuery = "insert into TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione"
                                                                                                            SqlQuery = SqlQuery & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3,"
                                                                                                            SqlQuery = SqlQuery & "   SIDOperatoreModifica, DataModifica)"
                                                                                                            SqlQuery = SqlQuery & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                            SqlQuery = SqlQuery & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                            SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                                            SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                                            SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                                            SqlQuery = SqlQuery & BinaryToSQLString(SIDUtenteCorrente) & ","
                                                                                                            SqlQuery = SqlQuery & TimeToSQLString(DataOdierna) & ")"

                                                                                                            cm = New SqlClient.SqlCommand(SqlQuery, cn)
                                                                                                            cm.Transaction = tr
                                                                                                            ' Step 0019 is the default solution row for
                                                                                                            ' disapproval.
                                                                                                            i = 19
                                                                                                            Try
                                                                                                                cm.ExecuteNonQuery()
                                                                                                            Catch Errori As Exception
                                                                                                                Errore = True
                                                                                                                StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                                                                                                                pipe.Send(StringaErrore.ToString)
                                                                                                            End Try
                                                                                                            If Errore = False Then
                                                                                                                SqlQuery = "insert into TipiProblema1TipiHardwareAutorizzati"
                                                                                                                ' In the default hardware-type row, the type,
                                                                                                                ' manufacturer and model are all GUID_NULLO.
                                                                                                                SqlQuery = SqlQuery & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
                                                                                                                SqlQuery = SqlQuery & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                SqlQuery = SqlQuery & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                SqlQuery = SqlQuery & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                                                SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                                                SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                                                SqlQuery = SqlQuery & BinaryToSQLString(SIDUtenteCorrente) & ","
                                                                                                                SqlQuery = SqlQuery & TimeToSQLString(DataOdierna) & ")"

                                                                                                                cm = New SqlClient.SqlCommand(SqlQuery, cn)
                                                                                                                cm.Transaction = tr
                                                                                                                ' Step 0020 is the default hardware-type row.
                                                                                                                i = 20
                                                                                                                Try
                                                                                                                    cm.ExecuteNonQuery()
                                                                                                                Catch Errori As Exception
                                                                                                                    Errore = True
                                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                                                                                                                    pipe.Send(StringaErrore.ToString)
                                                                                                                End Try
                                                                                                                If Errore = False Then
                                                                                                                    SqlQuery = "insert into TipiProblema1OggettiHardwareAutorizzati"
                                                                                                                    SqlQuery = SqlQuery & "   (SIDOrganizzazione, SIDTipoProblema1, SIDHardware,"
                                                                                                                    SqlQuery = SqlQuery & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                    SqlQuery = SqlQuery & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                    SqlQuery = SqlQuery & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                    SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                                                    SqlQuery = SqlQuery & BinaryToSQLString(SIDUtenteCorrente) & ","
                                                                                                                    SqlQuery = SqlQuery & TimeToSQLString(DataOdierna) & ")"

                                                                                                                    cm = New SqlClient.SqlCommand(SqlQuery, cn)
                                                                                                                    cm.Transaction = tr
                                                                                                                    ' Step 0021 is the default hardware object row.
                                                                                                                    i = 21
                                                                                                                    Try
                                                                                                                        cm.ExecuteNonQuery()
                                                                                                                    Catch Errori As Exception
                                                                                                                        Errore = True
                                                                                                                        StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                                                                                                                        pipe.Send(StringaErrore.ToString)
                                                                                                                    End Try
                                                                                                                    If Errore = False Then
                                                                                                                        SqlQuery = "insert into TipiProblema1TipiPostazioneAutorizzati"
                                                                                                                        SqlQuery = SqlQuery & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoPostazione,"
                                                                                                                        SqlQuery = SqlQuery & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                        SqlQuery = SqlQuery & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                        SqlQuery = SqlQuery & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                        SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                                                        SqlQuery = SqlQuery & BinaryToSQLString(SIDUtenteCorrente) & ","
                                                                                                                        SqlQuery = SqlQuery & TimeToSQLString(DataOdierna) & ")"

                                                                                                                        cm = New SqlClient.SqlCommand(SqlQuery, cn)
                                                                                                                        cm.Transaction = tr
                                                                                                                        ' Step 0022 is the default workstation-type row.
                                                                                                                        i = 22
                                                                                                                        Try
                                                                                                                            cm.ExecuteNonQuery()
                                                                                                                        Catch Errori As Exception
                                                                                                                            Errore = True
                                                                                                                            StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                                                                                                                            pipe.Send(StringaErrore.ToString)
                                                                                                                        End Try
                                                                                                                        If Errore = False Then
                                                                                                                            SqlQuery = "insert into TipiProblema1PostazioniAutorizzate"
                                                                                                                            SqlQuery = SqlQuery & "   (SIDOrganizzazione, SIDTipoProblema1, SIDPostazione,"
                                                                                                                            SqlQuery = SqlQuery & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                            SqlQuery = SqlQuery & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                            SqlQuery = SqlQuery & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                            SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                                                            SqlQuery = SqlQuery & BinaryToSQLString(SIDUtenteCorrente) & ","
                                                                                                                            SqlQuery = SqlQuery & TimeToSQLString(DataOdierna) & ")"

                                                                                                                            cm = New SqlClient.SqlCommand(SqlQuery, cn)
                                                                                                                            cm.Transaction = tr
                                                                                                                            ' Step 0023 is the default workstation row.
                                                                                                                            i = 23
                                                                                                                            Try
                                                                                                                                cm.ExecuteNonQuery()
                                                                                                                            Catch Errori As Exception
                                                                                                                                Errore = True
                                                                                                                                StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                                                                                                                                pipe.Send(StringaErrore.ToString)
                                                                                                                            End Try
                                                                                                                            If Errore = False Then
                                                                                                                                SqlQuery = "insert into TipiProblema1ServiziEnterpriseAutorizzati"
                                                                                                                                SqlQuery = SqlQuery & "   (SIDOrganizzazione, SIDTipoProblema1, SIDServizioEnterprise,"
                                                                                                                                SqlQuery = SqlQuery & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                                SqlQuery = SqlQuery & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                SqlQuery = SqlQuery & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                                SqlQuery = SqlQuery & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                SqlQuery = SqlQuery & BinaryToSQLString(SIDUtenteCorrente) & ","
                                                                                                                                SqlQuery = SqlQuery & TimeToSQLString(DataOdierna) & ")"

                                                                                                                                cm = New SqlClient.SqlCommand(SqlQuery, cn)
                                                                                                                                cm.Transaction = tr
                                                                                                                                ' Step 0024 is the default enterprise-service row,
                                                                                                                                ' the last insert before the commit.
                                                                                                                                i = 24
                                                                                                                                Try
                                                                                                                                    cm.ExecuteNonQuery()
                                                                                                                                Catch Errori As Exception
                                                                                                                                    Errore = True
                                                                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                                                                                                                                    pipe.Send(StringaErrore.ToString)
                                                                                                                                End Try
                                                                                                                                If Errore = False Then
                                                                                                                                    ' Commit happens only after the parent insert and
                                                                                                                                    ' all fourteen default rows succeed.
                                                                                                                                    tr.Commit()
                                                                                                                                    Ritorno = 5 ' Creazione effettuata
                                                                                                                                Else ' Errore<> False
                                                                                                                                    ' Step 0024 failed after the parent and thirteen
                                                                                                                                    ' default rows were written. The rollback removes
                                                                                                                                    ' all of them and the type is not created.
                                                                                                                                    tr.Rollback()
                                                                                                                                    Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                                                                                                                                End If
                                                                                                                            Else
                                                                                                                                ' Step 0023 failed. The rollback removes the parent
                                                                                                                                ' and the twelve default rows already inserted.
                                                                                                                                tr.Rollback()
                                                                                                                                Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                                                                                                                            End If
                                                                                                                        Else
                                                                                                                            ' Step 0022 failed. The rollback removes the parent
                                                                                                                            ' and eleven default rows.
                                                                                                                            tr.Rollback()
                                                                                                                            Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                                                                                                                        End If
                                                                                                                    Else
                                                                                                                        ' Step 0021 failed. The rollback removes the parent
                                                                                                                        ' and ten default rows.
                                                                                                                        tr.Rollback()
                                                                                                                        Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                                                                                                                    End If
                                                                                                                Else
                                                                                                                    ' Step 0020 failed. The rollback removes the parent
                                                                                                                    ' and nine default rows.
                                                                                                                    tr.Rollback()
                                                                                                                    Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                                                                                                                End If
                                                                                                            Else
                                                                                                                ' Step 0019 failed. The rollback removes the parent
                                                                                                                ' and eight default rows.
                                                                                                                tr.Rollback()
                                                                                                                Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                                                                                                            End If
                                                                                                        Else
                                                                                                            ' Step 0018 failed. The rollback removes the parent
                                                                                                            ' and seven default rows.
                                                                                                            tr.Rollback()
                                                                                                            Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                                                                                                        End If
                                                                                                    Else
                                                                                                        ' Step 0017 failed. The rollback removes the parent
                                                                                                        ' and six default rows.
                                                                                                        tr.Rollback()
                                                                                                        Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                                                                                                    End If
                                                                                                Else
                                                                                                    ' Step 0016 failed. The rollback removes the parent
                                                                                                    ' and five default rows.
                                                                                                    tr.Rollback()
                                                                                                    Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                                                                                                End If
                                                                                            Else
                                                                                                ' Step 0015 failed. The rollback removes the parent
                                                                                                ' and four default rows.
                                                                                                tr.Rollback()
                                                                                                Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                                                                                            End If
                                                                                        Else
                                                                                            ' Step 0014 failed. The rollback removes the parent
                                                                                            ' and three default rows.
                                                                                            tr.Rollback()
                                                                                            Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                                                                                        End If
                                                                                    Else
                                                                                        ' Step 0013 failed. The rollback removes the parent
                                                                                        ' and two default rows.
                                                                                        tr.Rollback()
                                                                                        Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                                                                                    End If
                                                                                Else
                                                                                    ' Step 0012 failed. The rollback removes the parent
                                                                                    ' and the step 0011 row.
                                                                                    tr.Rollback()
                                                                                    Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                                                                                End If
                                                                            Else
                                                                                ' Step 0011 failed. Only the parent row is in the
                                                                                ' transaction, and the rollback removes it.
                                                                                tr.Rollback()
                                                                                Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                                                                            End If
                                                                        Else
                                                                            ' Step 0010 failed. No row of this type was written,
                                                                            ' and the rollback only ends the transaction.
                                                                            tr.Rollback()
                                                                            Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                                                                        End If
                                                                    ElseIf SIDTipoProblema1 <> GUID_SISTEMA Then
                                                                        ' --------------------------------------------------------------------------------------------
                                                                        '                            AGGIORNAMENTO DEL RECORD
                                                                        ' --------------------------------------------------------------------------------------------
                                                                        SIDOrganizzazioneLocale = GUID_NULLO
                                                                        ' Read inside the transaction, so the existence
                                                                        ' check and the update below see the same data.
                                                                        SqlQuery = "select SIDOrganizzazione"
                                                                        ' Only the organization column is selected. What
                                                                        ' matters is whether a row comes back, and its value
                                                                        ' is compared below.
                                                                        SqlQuery = SqlQuery & " from TipiProblema1"
                                                                        SqlQuery = SqlQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                        SqlQuery = SqlQuery & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                                                        cm = New SqlClient.SqlCommand(SqlQuery, cn)
                                                                        cm.Transaction = tr
                                                                        ' Step 0025 is the existence lookup and step 0026
                                                                        ' the update, while creation uses 0010 to 0024. The
                                                                        ' step number in a message alone therefore tells
                                                                        ' which branch failed.
                                                                        i = 25
                                                                        Try
                                                                            ' Any failure here is reported as -1, not -8.
                                                                            rd = cm.ExecuteReader
                                                                        Catch Errori As Exception
                                                                            Errore = True
                                                                            StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                                                                            pipe.Send(StringaErrore.ToString)
                                                                        End Try
                                                                        If Errore = False Then
                                                                            With rd
                                                                                If .HasRows Then
                                                                                    .Read()
                                                                                    SIDOrganizzazioneLocale = .GetGuid(0)
                                                                                End If
                                                                                ' Closed before the update command runs on the same
                                                                                ' connection.
                                                                                .Close()
                                                                            End With
                                                                            ' The lookup filters on both organization and type,
                                                                            ' so a row that is found always matches. In practice
                                                                            ' this test checks that the type exists under this
                                                                            ' organization; otherwise the result is -8 and
                                                                            ' nothing is written.
                                                                            If SIDOrganizzazioneLocale = SIDOrganizzazione Then
                                                                                ' --------------------------------------------------------------------------------------------
                                                                                '                            AGGIORNAMENTO DEL RECORD
                                                                                ' --------------------------------------------------------------------------------------------
                                                                                SqlQuery = "update TipiProblema1"
                                                                                ' Only the TipiProblema1 row changes on update. The
                                                                                ' default authorization rows created with the type
                                                                                ' are not touched.
                                                                                SqlQuery = SqlQuery & " set DescrizioneTipoProblema1 = '" & FormattaStringaPerQuerySQL(DescrizioneTipoProblema1.ToString) & "',"
                                                                                SqlQuery = SqlQuery & "   SwDisabled = " & SwDisabled.ToSqlByte.ToString & ","
                                                                                SqlQuery = SqlQuery & "   SwUtilizzabileSenzaFornitoreEContratto = " & SwUtilizzabileSenzaFornitoreEContratto.ToSqlByte.ToString & ","
                                                                                SqlQuery = SqlQuery & "   SwUtilizzabileConFornitoreEContratto = " & SwUtilizzabileConFornitoreEContratto.ToSqlByte.ToString & ","
                                                                                SqlQuery = SqlQuery & "   SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto = " & SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto.ToSqlByte.ToString & ","
                                                                                SqlQuery = SqlQuery & "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione = " & SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.ToSqlByte.ToString & ","
                                                                                SqlQuery = SqlQuery & "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura = " & SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.ToSqlByte.ToString & ","
                                                                                SqlQuery = SqlQuery & "   SwIlTicketRichiedeApprovazioneEsplicita = " & SwIlTicketRichiedeApprovazioneEsplicita.ToSqlByte.ToString & ","
                                                                                SqlQuery = SqlQuery & "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione = " & SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.ToSqlByte.ToString & ","
                                                                                ' Each flag is paired with its column name, so,
                                                                                ' unlike the insert, the order of these assignments
                                                                                ' does not affect which column receives which value.
                                                                                SqlQuery = SqlQuery & "   SwAutorizzatoPerServiziEnterprise = " & SwAutorizzatoPerServiziEnterprise.ToSqlByte.ToString & ","
                                                                                SqlQuery = SqlQuery & "   SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers = " & SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.ToSqlByte.ToString & ","
                                                                                SqlQuery = SqlQuery & "   SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService = " & SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.ToSqlByte.ToString & ","
                                                                                SqlQuery = SqlQuery & "   SwAutorizzatoPerPostazioni = " & SwAutorizzatoPerPostazioni.ToSqlByte.ToString & ","
                                                                                SqlQuery = SqlQuery & "   SwAutorizzatoPerPostazioniOggettiHardwareContenuti = " & SwAutorizzatoPerPostazioniOggettiHardwareContenuti.ToSqlByte.ToString & ","
                                                                                SqlQuery = SqlQuery & "   SwAutorizzatoPerPostazioniConsentiAperturaAllUsers = " & SwAutorizzatoPerPostazioniConsentiAperturaAllUsers.ToSqlByte.ToString & ","
                                                                                SqlQuery = SqlQuery & "   SwAutorizzatoPerPostazioniConsentiAperturaSelfService = " & SwAutorizzatoPerPostazioniConsentiAperturaSelfService.ToSqlByte.ToString & ","
                                                                                SqlQuery = SqlQuery & "   SwAutorizzatoPerOggettiHardware = " & SwAutorizzatoPerOggettiHardware.ToSqlByte.ToString & ","
                                                                                SqlQuery = SqlQuery & "   SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers = " & SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers.ToSqlByte.ToString & ","
                                                                                SqlQuery = SqlQuery & "   SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService = " & SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.ToSqlByte.ToString & ","
                                                                                SqlQuery = SqlQuery & "   NoteTipoProblema1 = '" & FormattaStringaPerQuerySQL(NoteTipoProblema1.ToString) & "',"
                                                                                ' Only the modifier and the modification time are
                                                                                ' refreshed. SIDOperatoreCreazione and DataCreazione
                                                                                ' are not in the set list and keep their stored
                                                                                ' values.
                                                                                SqlQuery = SqlQuery & "   SIDOperatoreModifica = " & BinaryToSQLString(SIDUtenteCorrente) & ","
                                                                                ' DataModifica is the last assignment, so it has no
                                                                                ' trailing comma, and the where clause is appended
                                                                                ' directly after it.
                                                                                SqlQuery = SqlQuery & "   DataModifica = " & TimeToSQLString(DataOdierna)
                                                                                ' Same filter as the lookup at 739, so the update
                                                                                ' touches the row that was just found.
                                                                                SqlQuery = SqlQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                SqlQuery = SqlQuery & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"

                                                                                cm = New SqlClient.SqlCommand(SqlQuery, cn)
                                                                                cm.Transaction = tr
                                                                                ' A failure of the update itself is step 0026 and
                                                                                ' ends with -1. The number of rows affected is not
                                                                                ' checked, because the lookup inside the same
                                                                                ' transaction has just found the row.
                                                                                i = 26
                                                                                Try
                                                                                    cm.ExecuteNonQuery()
                                                                                Catch Errori As Exception
                                                                                    Errore = True
                                                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
                                                                                    pipe.Send(StringaErrore.ToString)
                                                                                End Try
                                                                                If Errore = False Then
                                                                                    ' Committed only after a successful update. Ritorno
                                                                                    ' 2 does not say whether any value actually changed.
                                                                                    tr.Commit()
                                                                                    Ritorno = 2 ' Aggiornamento effettuato
                                                                                Else ' Errore<> False
                                                                                    ' Step 0026 failed. The rollback leaves the row as
                                                                                    ' it was before the call.
                                                                                    tr.Rollback()
                                                                                    Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                                                                                End If
                                                                            Else
                                                                                tr.Rollback()
                                                                                ' Reached when the type does not exist under this
                                                                                ' organization, including types that belong to
                                                                                ' another one.
                                                                                Ritorno = -8 ' Errore nella lettura dei parametri (generico)
                                                                            End If
                                                                        Else ' Errore<> False
                                                                            ' Reached only from step 0025. This branch has
                                                                            ' written nothing, so the rollback just ends the
                                                                            ' transaction.
                                                                            tr.Rollback()
                                                                            Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                                                                        End If
                                                                    Else ' SIDTipoProblema1 = GUID_SISTEMA
                                                                        ' Also reached for a Null SIDTipoProblema1.
                                                                        ' Comparing a Null SqlGuid with GUID_NULLO or
                                                                        ' GUID_SISTEMA yields Null, which neither test
                                                                        ' treats as true.
                                                                        tr.Rollback()
                                                                        ' The system record can never be changed through
                                                                        ' this procedure.
                                                                        Ritorno = -7 ' Tentativo di modificare un record di sistema
                                                                    End If
                                                                Else ' Errore<> False
                                                                    ' Errore was set while reading the flag. Either the
                                                                    ' query returned no row, with no message, or GetByte
                                                                    ' failed, reported as step 0009.
                                                                    tr.Rollback()
                                                                    Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                                                                End If
                                                            Else ' Errore<> False
                                                                ' Step 0008 failed: the flag query could not run.
                                                                tr.Rollback()
                                                                Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                                                            End If
                                                        Else ' Errore<> False
                                                            ' Step 0007 failed: LX002 raised an error while
                                                            ' running.
                                                            tr.Rollback()
                                                            Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                                                        End If
                                                    Else ' Errore<> False
                                                        ' Step 0006 failed: the LX002 command could not be
                                                        ' prepared.
                                                        tr.Rollback()
                                                        Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                                                    End If
                                                Else ' Lavoro su un database che non è di produzione
                                                    ' This procedure has written nothing on this path
                                                    ' yet, so the rollback only ends the transaction.
                                                    tr.Rollback()
                                                    ' The organization belongs to another home server.
                                                    Ritorno = -6 ' Operazione non eseguibile su questo sistema
                                                End If
                                            Else ' Organizzazione passata non corrispondente al server locale
                                                tr.Rollback()
                                                Ritorno = -5 ' Organizzazione passata non corrispondente all'organizzazione del server
                                            End If
                                        Else ' Errore<> False
                                            ' Step 0005 failed: the organization lookup could not
                                            ' run.
                                            tr.Rollback()
                                            Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                                        End If
                                    Else ' Impossibile effettuare l'operazione in queste condizioni
                                        tr.Rollback()
                                        ' Reached when InAggiornamento is 1 or Configurazione has
                                        ' no rows.
                                        Ritorno = -4 ' Impossibile effettuare l'operazione in queste condizioni
                                    End If
                                Else ' Errore<> False
                                    ' Step 0004 failed: Configurazione could not be read.
                                    tr.Rollback()
                                    Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                                End If
                            Else
                                tr.Rollback()
                                ' LX001 returned a value other than the one expected for the
                                ' current year.
                                Ritorno = -3 ' Errore nella lettura dei parametri
                            End If
                        Else ' Errore<> False
                            ' Step 0003 failed: LX001 raised an error while running.
                            tr.Rollback()
                            Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                        End If
                    Else ' Errore<> False
                        ' Step 0002 failed: the LX001 command could not be prepared.
                        tr.Rollback()
                        Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                    End If
                Else ' Errore<> False
                    ' Step 0001 failed: the server name and SID query could not run, and no other
                    ' step has run.
                    tr.Rollback()
                    Ritorno = -1 ' Errore durante la scrittura sul DB (generico)
                End If

            End If

        Catch Errori As Exception
            ' The "LP:" marker separates exceptions caught here from the per-step ones. The number
            ' shown is the last step reached, not necessarily the one that threw. Example: an
            ' exception while reading LX001's output shows "[SPTipoProblema1CreaOModifica - 0000 -
            ' LP: 0003] - " followed by the exception text.
            StringaErrore = "[" & TipoProc.ToString & " - " & "0000" & " - " & "LP: " & Right("0000" & CStr(i), 4) & "] - " & Errori.Message
            pipe.Send(StringaErrore.ToString)
            ' An exception can leave a reader open, for example when GetString or GetBoolean
            ' throws in the middle of a read. It is closed first so that the rollback on the same
            ' connection is not blocked.
            If Not rd Is Nothing AndAlso Not rd.IsClosed Then rd.Close()
            ' tr is still Nothing if the failure happened before BeginTransaction, for example
            ' while opening the connection. In that case there is nothing to roll back.
            If Not tr Is Nothing Then tr.Rollback()
            ' Every unexpected exception gives -1, the same code as a failed step, and only the
            ' message text tells the two apart.
            Ritorno = -1

        Finally
            ' Runs on every exit, including the flag-only path where cn is still Nothing and
            ' nothing is closed. It also runs after a Commit or Rollback, so the connection is
            ' released whatever the outcome.
            If Not cn Is Nothing Then cn.Close()
        End Try

    End Sub


End Class
