' Implements a SQL CLR stored procedure that writes one TipiProblema2 row: it inserts a new row
' when the category id is GUID_NULLO and updates the existing row otherwise. Before writing, it
' passes a fixed series of gates on the context connection inside one local transaction. The
' server name and login SID are read, and LX001 must return a key equal to one built from the
' current year. Configurazione must not be flagged as updating, the organisation must exist and
' accept writes from this server, LX002 and EmulazioneDemo are read, and the parent TipiProblema1
' row must exist. Each gate is nested inside the previous one, and its matching Else branch, read
' from the innermost outward, rolls back and sets that gate's code. The permission flags are first
' cascaded among themselves and then limited by the parent's effective flags, so no permission
' flag is stored True where the parent reports False.
Imports Microsoft.SqlServer.Server
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices

Imports LanleRix.Database.LanleRixTipi
Imports LanleRix.Database.Costanti
Imports LanleRix.Database.Funzioni_di_conversione
Imports LanleRix.Database.AAA_Funzioni_Visual_Basic
Imports LanleRix.Database.Enumerazioni

Partial Public Class StoredProcedures

    ''' <summary>
    ''' Creates or updates a second-level problem category (TipiProblema2) under a first-level one
    ''' (TipiProblema1) of an organisation. Everything runs in a single transaction on the context
    ''' connection. It is committed only on the two success paths and rolled back on every other
    ''' one. Ritorno receives a CodiciErrore value: OK_EseguibilitaVerificata, OK_Creazione or
    ''' OK_Aggiornamento on success, otherwise the code of the check that failed. When a step raises
    ''' an exception, StringaErrore carries the message and it is also sent to the client through
    ''' the pipe.
    ''' </summary>
    <SqlProcedure()> _
    Public Shared Sub SPTipoProblema2CreaOModifica(<Out()> ByRef Ritorno As SqlInt32, _
                                              <Out()> ByRef StringaErrore As SqlString, _
                                              ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
                                              ByVal SIDOrganizzazione As SqlGuid, _
                                              ByVal SIDTipoProblema1 As SqlGuid, _
                                              ByVal SIDTipoProblema2 As SqlGuid, _
                                              ByVal DescrizioneTipoProblema2 As SqlString, _
                                              ByVal SwDisabled As SqlBoolean, _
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
                                              <SqlFacet(MaxSize:=-1)> ByVal NoteTipoProblema2 As SqlString)
        ' Declared outside the Try so that the final Catch can reach it. It stays Nothing until
        ' BeginTransaction returns. Every path that gets past BeginTransaction ends with a Commit
        ' or a Rollback on this object, made in the branch that decided the outcome, and Ritorno
        ' is set right after that call. If the Commit or Rollback throws, the assignment to
        ' Ritorno in that branch is skipped and the final Catch sets ERRORE_001 instead.
        Dim TransazioneSQLExec As SqlClient.SqlTransaction = Nothing
        ' Its name, taken through ToString, opens every error message as the procedure tag,
        ' whether the failure is a numbered step or an unexpected exception. The same enum value
        ' therefore identifies this procedure both in the text the client reads and in what LX001
        ' receives. Renaming the enum member changes the prefix of every message produced here.
        Dim TipoProcedura As TipoProcedura = TipoProcedura.SPTipoProblema2CreaOModifica
        ' Each statement gets a fresh SqlCommand assigned to this variable. The parameters added
        ' for LX001, for LX002, for the insert or for the update therefore never carry over to the
        ' next statement. The previous command object is simply dropped when the variable is
        ' reassigned. Code that adds parameters must add them after the New for its own statement,
        ' never before it.
        Dim CMDSQLExec As SqlClient.SqlCommand = Nothing
        ' One connection serves the whole call. It is created and opened inside the Try and closed
        ' in the Finally whatever the outcome, including the early return for the execution-rights
        ' test, where it is still Nothing and so is not touched.
        Dim ConnessioneSQLExec As SqlClient.SqlConnection = Nothing
        Dim DataOraAttuale As Date
        ' Receives the organisation's HomeServer after trimming and upper-casing. When the
        ' organisation row is missing it keeps its empty initial value, but that case never
        ' reaches the server comparison, because the organisation test fails first and returns
        ' ERRORE_005.
        Dim NomeCampo As String = ""
        ' Starts at 0 and is raised to the numbers 1 through 27 as the steps run, always just
        ' before the step's own Try, so the reported value is the last step begun. Steps 1 to 10
        ' are shared by both paths, 11 to 25 belong only to creation, and 26 and 27 only to
        ' update. The number alone therefore tells which path a failure happened on. For example,
        ' step 0019 can only come from a creation call.
        Dim LP As Int16 = 0
        ' Holds the name of the parameter being added. The LX002 setup uses it twice for each
        ' parameter: once to add it and once to look it up again through Parameters(NomeParam) to
        ' set its value or direction. A name typed differently in the two places would add one
        ' parameter and then fail to find it.
        Dim NomeParam As String
        ' A throwaway handle, reassigned for every LX001 input and for most LX002 parameters. No
        ' value is ever read back through it. The one LX002 output that is read is fetched by name
        ' from the Parameters collection instead, so reassigning this variable loses nothing.
        Dim ParamSID As SqlParameter
        Dim ParamDescrizione As SqlParameter
        ' Kept in its own variable because it is the one LX001 parameter read after execution. Its
        ' Value is converted to Integer and compared with the year key. A maintainer adding LX001
        ' parameters must not reuse this variable for them.
        Dim ParamCodice As SqlParameter
        ' The single failure flag for every numbered step. Once a step's Catch sets it, each
        ' following If Errore = False test is false, and control falls to the Else of the
        ' innermost gate reached, which rolls back. Nothing ever sets it back to False. A new step
        ' inserted into the chain must set it on failure and be followed by the same test, or
        ' later steps would run after a failed one.
        Dim Errore As Boolean
        ' Both branches of the Configurazione read assign this variable, so the True here only
        ' describes the state before that read. Work on the category begins only after the table
        ' has supplied False. Any other outcome (a True value, no row, or a failed query) leads to
        ' a rollback without touching category data.
        Dim InAggiornamento As Boolean = True
        ' Reused for every SQL text. Each statement starts with a plain assignment rather than a
        ' concatenation, so no fragment of the previous statement can survive into the next. Only
        ' the long statements are then extended piece by piece.
        Dim SelectString As String
        ' The array starts with 86 elements. It is replaced by the SID read at 122, or by the
        ' fallback at 124, and is written by BinaryToSQLString into every operator column.
        Dim SIDOperatoreConnesso(85) As Byte
        ' Set once, from @@servername after trimming and upper-casing, and read only by the
        ' HomeServer comparison. It plays no part in any statement sent to the server.
        Dim ServerCorrente As String = ""
        ' Error messages are sent on the pipe as well as returned in StringaErrore, so a client
        ' reading server messages sees them without checking the output parameter.
        Dim myPipe As SqlPipe = SqlContext.Pipe
        ' Shared by all the queries and kept at method level, so the final Catch can close a
        ' reader that an exception left open. Every normal path closes the reader explicitly
        ' before the next command is built, so at most one reader is open at any time.
        Dim myReader As SqlDataReader = Nothing
        ' The ordinal of the next column read from the parent-flag query at 384. It must follow
        ' the column order built at 297.
        Dim Contatore As Int32 = 0
        ' The day and month keys are computed once from DataOraAttuale and passed unchanged to
        ' LX001 as its first two inputs. They are not used anywhere else in the procedure.
        Dim ChiaveGiorno As Int32
        Dim ChiaveMese As Int32
        ' Holds the Integer conversion of LX001's @O_P04 output. Its only use is the comparison
        ' with the key built from the year of DataOraAttuale.
        Dim ChiaveVerifica As Int32
        ' Scratch GUID reused by three existence checks: the organisation, the parent category,
        ' and the category being updated. Each check resets it to GUID_NULLO before its query,
        ' sets it from column 0 only when a row comes back, and then compares it with
        ' SIDOrganizzazione. An empty result therefore always fails the comparison, except when
        ' SIDOrganizzazione is itself GUID_NULLO, and the organisation gate refuses that value on
        ' its own.
        Dim AppoggioSqlGuid As Guid
        ' Starts as ConfigurazioneLanleRix.DEMO and is overwritten twice: first from LX002's
        ' @O_P05 output, then from Configurazione.EmulazioneDemo. The value it holds afterwards is
        ' the one from the table.
        Dim ConfigurazioneEmulazioneDemo As ConfigurazioneLanleRix = ConfigurazioneLanleRix.DEMO
        Dim EmulazioneDemoComeIntero As Integer = 0
        ' Seventeen ...DaTabella flags follow, one for each permission parameter. SwDisabled has
        ' none, because the parent never limits it. Each flag receives the parent category's
        ' effective value for the matching parameter, read by ordinal from the parent query. Each
        ' starts False and changes only when the parent row is found.
        Dim SwUtilizzabileSenzaFornitoreEContrattoDaTabella As Boolean = False
        Dim SwUtilizzabileConFornitoreEContrattoDaTabella As Boolean = False
        Dim SwAutorizzaFornitoreEContrattoPredefinitiSuOggettoDaTabella As Boolean = False
        Dim SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneDaTabella As Boolean = False
        Dim SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraDaTabella As Boolean = False
        Dim SwIlTicketRichiedeApprovazioneEsplicitaDaTabella As Boolean = False
        Dim SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneDaTabella As Boolean = False
        Dim SwAutorizzatoPerOggettiHardwareDaTabella As Boolean = False
        Dim SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsersDaTabella As Boolean = False
        Dim SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceDaTabella As Boolean = False
        Dim SwAutorizzatoPerServiziEnterpriseDaTabella As Boolean = False
        Dim SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersDaTabella As Boolean = False
        Dim SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceDaTabella As Boolean = False
        Dim SwAutorizzatoPerPostazioniDaTabella As Boolean = False
        Dim SwAutorizzatoPerPostazioniOggettiHardwareContenutiDaTabella As Boolean = False
        Dim SwAutorizzatoPerPostazioniConsentiAperturaAllUsersDaTabella As Boolean = False
        Dim SwAutorizzatoPerPostazioniConsentiAperturaSelfServiceDaTabella As Boolean = False

        ' One Try covers the whole body. Anything a step's own Try does not catch ends in the
        ' final Catch, which reports it, rolls back and returns ERRORE_001. That includes a type
        ' conversion, a GetString or GetBoolean on NULL, a parameter setup outside a step, or a
        ' Commit or Rollback that throws.
        Try
            ' A call with this flag set only confirms that the procedure can be run. It returns
            ' before any connection, check or write, so none of the other arguments are looked at.
            If SwTestaDirittiEsecuzione = True Then
                ' The empty message together with CODICE_023 is the whole answer. Exit Sub still
                ' runs the Finally, which finds ConnessioneSQLExec still Nothing and closes
                ' nothing. No transaction was ever started for such a call.
                StringaErrore = ""
                Ritorno = CodiciErrore.CODICE_023_Diritti_esecuzione_verificati_correttamente
                Exit Sub
            End If
            ' The time is captured once. It feeds the day, month and year keys for LX001 and the
            ' check at 166, and it is the single DataModifica/DataCreazione stamp written on the
            ' main row and on every default authorisation row. All rows of one call therefore
            ' carry the same timestamp.
            DataOraAttuale = Date.Now
            ' The day and month keys are recomputed from the same DataOraAttuale and sent to LX001
            ' as @I_P01 and @I_P02. Changing the multiplier or a divisor here without the same
            ' change on the LX001 side makes the check at 166 fail.
            ChiaveGiorno = (DatePart(DateInterval.Day, DataOraAttuale) * MOLTIPLICATORE) Mod DIVISORE1
            ' For a positive multiplier and divisor, each key lies between 0 and its divisor minus
            ' one. The only inputs that vary between calls are the day number (1 to 31) and the
            ' month number (1 to 12) of DataOraAttuale. The month result is converted to Integer
            ' before being stored, while the day result is assigned directly.
            ChiaveMese = CType((DatePart(DateInterval.Month, DataOraAttuale) * MOLTIPLICATORE) Mod DIVISORE2, Integer)
            ' The description is cut to at most 255 characters before both the insert and the
            ' update. For example, a 300-character text keeps its first 255 characters, and
            ' shorter text passes unchanged. The value is taken through ToString, so what is
            ' stored is always text.
            DescrizioneTipoProblema2 = Left(DescrizioneTipoProblema2.ToString, 255)
            ' These cascades between flags run once, here, before the parent's limits are applied
            ' at 423-439. A flag cleared later by the parent does not clear the flags that depend
            ' on it. For example, if the parent disallows the group at assignment, 426 clears that
            ' flag, but the closing and approval flags are only cleared by the parent's own values
            ' for them. This line forces the predefined supplier-and-contract flag off when the
            ' category is usable neither with nor without a supplier and contract.
            If SwUtilizzabileConFornitoreEContratto = False And SwUtilizzabileSenzaFornitoreEContratto = False Then SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto = False
            ' Turning off the group at assignment also turns off the group at closing. This line
            ' must stay before 101 so that clearing assignment reaches approval too. For example,
            ' assignment False and closing True, approval True becomes closing False, approval
            ' False.
            If SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione = False Then SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura = False
            ' The cascades compare SqlBoolean values, so a Null flag gives a Null comparison,
            ' which If treats as not true. A Null assignment flag therefore clears neither closing
            ' nor approval. A Null flag also reaches the SQL text as the word Null through
            ' ToSqlByte, unless the parent later forces it to False.
            ' SwIlTicketRichiedeApprovazioneEsplicita is not part of this chain: clearing it
            ' leaves the approval-group flag as passed.
            If SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura = False Then SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione = False
            ' The context connection runs inside the caller's session. It allows one open reader
            ' at a time, so every reader below is closed before the next command is run on the
            ' connection. Every command must also be given TransazioneSQLExec, because the
            ' connection has a pending local transaction.
            ConnessioneSQLExec = New SqlConnection("context connection=true")
            ' Opening the context connection is the first database action. An exception here
            ' reaches the final Catch with LP still 0 and the transaction still Nothing, so the
            ' result is the message tagged "0000 - LP: 0000" and ERRORE_001, with nothing rolled
            ' back.
            ConnessioneSQLExec.Open()
            ' Everything written later (the main row, the authorisation rows or the update) stays
            ' uncommitted until Commit. Statements run afterwards on this connection see the
            ' transaction's own earlier writes.
            TransazioneSQLExec = ConnessioneSQLExec.BeginTransaction
            ' original_login() gives the login that opened the session, even under impersonation.
            ' Its SID is recorded as the operator on every row written, and @@servername is
            ' compared with the organisation's HomeServer at 213.
            SelectString = "select @@servername, suser_sid(original_login())"
            ' The query returns one row of two columns. Column 0 is the server name, read with
            ' GetString. Column 1 is the SID from suser_sid, a varbinary read with GetValue.
            CMDSQLExec = New SqlCommand(SelectString, ConnessioneSQLExec)
            CMDSQLExec.Transaction = TransazioneSQLExec
            ' Step 1 covers only ExecuteReader. Reading the server name happens outside any step
            ' Try, so a NULL @@servername makes GetString throw, and the failure is reported by
            ' the final Catch as "0000 - LP: 0001" rather than as step 0001.
            LP = 1
            Try
                myReader = CMDSQLExec.ExecuteReader()
            Catch ex As Exception
                ' Every step's Catch follows the same pattern: set Errore, build the tagged
                ' message, and send it on the pipe. The exception is absorbed here and nothing is
                ' rolled back at this point. The rollback happens later, in the Else that pairs
                ' with the If Errore = False following the step, and that Else also sets
                ' ERRORE_001.
                Errore = True
                ' The message names the procedure and the step. LP is padded to four digits, so LP
                ' = 7 gives "[SPTipoProblema2CreaOModifica - 0007] - " followed by the exception
                ' text. LP is set just before each step so that this tag points to the step that
                ' failed.
                StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                myPipe.Send(StringaErrore.ToString)
            End Try
            ' When step 1 fails, ExecuteReader never returned, so there is no reader to close.
            ' Control goes straight to the outermost Else, which rolls back and returns ERRORE_001
            ' with the step 0001 message in StringaErrore.
            If Errore = False Then
                With myReader
                    ' If the query returns no row, ServerCorrente stays empty. In that case only
                    ' organisations whose HomeServer is blank pass the check at 213.
                    If .HasRows Then
                        ' HasRows is checked before Read, so an empty result leaves ServerCorrente
                        ' and the operator SID at their initial values instead of throwing on
                        ' GetString. Read must still be called to move onto the row before any
                        ' column can be read.
                        .Read()
                        ' The server name is trimmed and upper-cased, and HomeServer is normalised
                        ' the same way at 208. The comparison at 213 therefore ignores case and
                        ' surrounding spaces.
                        ServerCorrente = UCase(Trim(.GetString(0)))
                        ' A non-NULL SID comes back from GetValue as a Byte array and replaces the
                        ' buffer. The operator columns of the main row, of each authorisation row
                        ' and of the update then carry the login's SID exactly as suser_sid
                        ' returned it.
                        Try
                            ' suser_sid can return NULL. GetValue then yields DBNull, which cannot
                            ' be stored in a Byte array, so the assignment throws and the fixed
                            ' SID below is used instead. This keeps the operator columns
                            ' populated.
                            SIDOperatoreConnesso = .GetValue(1)
                        Catch ex As Exception
                            ' The fallback is a fixed literal converted by StringToBinary. It is
                            ' used only when reading column 1 throws, not when the query returns
                            ' no row at all. In that second case the initial buffer stays in
                            ' place.
                            SIDOperatoreConnesso = StringToBinary("0x010100000000000512000000")
                        End Try
                    End If
                    ' The reader is closed whether or not a row was read. The context connection
                    ' refuses a new command while a reader is still open.
                    .Close()
                End With
                ' Step 2 covers only building the LX001 command and attaching the transaction. The
                ' parameter additions that follow are outside any step Try, so an exception while
                ' adding them would reach the final Catch tagged "0000 - LP: 0002".
                LP = 2
                Try
                    'comando inizializzato
                    CMDSQLExec = New SqlCommand("LX001", ConnessioneSQLExec)
                    ' With CommandType set to StoredProcedure, the command text is taken as a
                    ' procedure name and the parameters are sent by name. The names @I_P01,
                    ' @I_P02, @I_P03 and @O_P04 must therefore match LX001's own declaration,
                    ' while the order in which they are added does not matter.
                    CMDSQLExec.CommandType = Data.CommandType.StoredProcedure
                    CMDSQLExec.Transaction = TransazioneSQLExec
                Catch ex As Exception
                    Errore = True
                    StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                    myPipe.Send(StringaErrore.ToString)
                End Try
                If Errore = False Then
                    NomeParam = "@I_P01"
                    ParamSID = CMDSQLExec.Parameters.Add(NomeParam, SqlDbType.Int)
                    ParamSID.Value = ChiaveGiorno
                    ParamSID.Direction = ParameterDirection.Input
                    NomeParam = "@I_P02"
                    ParamSID = CMDSQLExec.Parameters.Add(NomeParam, SqlDbType.Int)
                    ParamSID.Value = ChiaveMese
                    ParamSID.Direction = ParameterDirection.Input
                    NomeParam = "@I_P03"
                    ParamSID = CMDSQLExec.Parameters.Add(NomeParam, SqlDbType.Int)
                    ' The enum is sent by its integer value, so renumbering TipoProcedura changes
                    ' what LX001 receives for this procedure.
                    ParamSID.Value = TipoProcedura
                    ParamSID.Direction = ParameterDirection.Input
                    NomeParam = "@O_P04"
                    ' An Int output needs no size. After ExecuteNonQuery, Value holds whatever
                    ' LX001 assigned to it, or DBNull when LX001 leaves it NULL. The DBNull case
                    ' is not tested before the conversion that follows.
                    ParamCodice = CMDSQLExec.Parameters.Add(NomeParam, SqlDbType.Int)
                    ParamCodice.Direction = ParameterDirection.Output
                    ' Step 3 covers the execution of LX001 itself. An error raised inside LX001
                    ' arrives here as an exception and is reported with step 0003, and the outputs
                    ' are then never read because Errore stops the chain.
                    LP = 3
                    Try
                        CMDSQLExec.ExecuteNonQuery()
                    Catch ex As Exception
                        Errore = True
                        StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                        myPipe.Send(StringaErrore.ToString)
                    End Try
                    If Errore = False Then
                        ' An output that is NULL cannot be converted to Integer. The conversion
                        ' throws, and the outer handler reports it with LP 3.
                        ChiaveVerifica = CType(ParamCodice.Value, Integer)
                        ' The output of LX001 must equal the key built here from the current year,
                        ' with the same multiplier and DIVISORECORRETTO. Any other value,
                        ' including a different year than the one in DataOraAttuale, ends with
                        ' ERR_ImpossibileEseguireLaSP and a rollback, before any other table is
                        ' read.
                        If ChiaveVerifica = ((DatePart(DateInterval.Year, DataOraAttuale) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then
                            ' Only the first Configurazione row is read. Work goes on only when
                            ' that row exists and its InAggiornamento is False.
                            SelectString = "select InAggiornamento from Configurazione"
                            CMDSQLExec = New SqlCommand(SelectString, ConnessioneSQLExec)
                            CMDSQLExec.Transaction = TransazioneSQLExec
                            ' Step 4 is the first read of application data. Every earlier step
                            ' touched only server functions and LX001, so a failure up to this
                            ' point says nothing about the state of the tables.
                            LP = 4
                            Try
                                myReader = CMDSQLExec.ExecuteReader()
                            Catch ex As Exception
                                Errore = True
                                StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                myPipe.Send(StringaErrore.ToString)
                            End Try
                            If Errore = False Then
                                With myReader
                                    If .HasRows Then
                                        .Read()
                                        ' GetBoolean needs a bit value. A NULL InAggiornamento
                                        ' throws here, outside the step Try, and is reported by
                                        ' the final Catch as "0000 - LP: 0004", ending with
                                        ' ERRORE_001 rather than ERRORE_004.
                                        InAggiornamento = .GetBoolean(0)
                                    Else
                                        ' A missing Configurazione row counts as "being updated".
                                        ' The call then ends with
                                        ' WRN_Configurazione_InAggiornamento and no data is
                                        ' touched.
                                        InAggiornamento = True
                                    End If
                                    ' The reader is closed before the InAggiornamento test. Both
                                    ' the organisation query and the rollback for ERRORE_004 then
                                    ' find the connection free.
                                    .Close()
                                End With
                                If InAggiornamento = False Then
                                    ' The reset is needed because the variable is reused. Without
                                    ' it, a missing organisation row could leave a value from an
                                    ' earlier read and pass the test at 212.
                                    AppoggioSqlGuid = GUID_NULLO
                                    ' The organisation id goes into the SQL as quoted text
                                    ' produced by SqlGuid.ToString, the 36-character hyphenated
                                    ' form, which SQL Server converts back to uniqueidentifier for
                                    ' the comparison.
                                    SelectString = "select SIDOrganizzazione, HomeServer"
                                    SelectString = SelectString & " from Organizzazioni"
                                    SelectString = SelectString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    CMDSQLExec = New SqlCommand(SelectString, ConnessioneSQLExec)
                                    CMDSQLExec.Transaction = TransazioneSQLExec
                                    ' Step 5 covers opening the organisation reader. As with step
                                    ' 4, the column reads after it (GetGuid and GetString) are
                                    ' outside the Try, so a NULL there is reported by the final
                                    ' Catch with LP 0005.
                                    LP = 5
                                    Try
                                        myReader = CMDSQLExec.ExecuteReader()
                                    Catch ex As Exception
                                        Errore = True
                                        StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                        myPipe.Send(StringaErrore.ToString)
                                    End Try
                                    If Errore = False Then
                                        With myReader
                                            If .HasRows Then
                                                .Read()
                                                AppoggioSqlGuid = .GetGuid(0)
                                                ' A NULL HomeServer makes GetString throw, and the
                                                ' call ends in the outer handler with
                                                ' ERR_CreazioneDB.
                                                NomeCampo = UCase(Trim(.GetString(1)))
                                            End If
                                            ' Closed before the organisation test, so both
                                            ' outcomes find the connection free: the LX002 call on
                                            ' success, and the rollback for an unknown
                                            ' organisation or a foreign HomeServer.
                                            .Close()
                                        End With
                                        ' The organisation must exist, and GUID_NULLO is refused
                                        ' even if a row carries it. This also means the parent and
                                        ' child checks further down never run for GUID_NULLO.
                                        If AppoggioSqlGuid = SIDOrganizzazione And SIDOrganizzazione <> GUID_NULLO Then
                                            ' A blank HomeServer lets any server write for this
                                            ' organisation. Otherwise only the named server may,
                                            ' and every other server gets
                                            ' ERR_ServerNonAutorizzato.
                                            If NomeCampo = ServerCorrente Or Trim(NomeCampo) = "" Then
                                                ' Worked cases for the HomeServer test. A HomeServer
                                                ' of " srv01 " with @@servername "SRV01" normalises
                                                ' on both sides to "SRV01" and passes. A HomeServer
                                                ' of "SRV02" on server "SRV01" fails and returns
                                                ' ERRORE_006. A HomeServer of "   " becomes "" and
                                                ' passes on any server.
                                                LP = 6
                                                Try
                                                    ' LX002 is called with two zero inputs. Only @O_P05
                                                    ' is read afterwards, at 261.
                                                    CMDSQLExec = New SqlCommand("LX002", ConnessioneSQLExec)
                                                    ' LX002 is bound by name too, so the eight names
                                                    ' from @I_P01 to @O_P08 must match its declaration.
                                                    ' Step 6 covers only this command setup. The
                                                    ' parameter additions that follow run outside any
                                                    ' step Try.
                                                    CMDSQLExec.CommandType = Data.CommandType.StoredProcedure
                                                    CMDSQLExec.Transaction = TransazioneSQLExec
                                                Catch ex As Exception
                                                    Errore = True
                                                    StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                    myPipe.Send(StringaErrore.ToString)
                                                End Try
                                                If Errore = False Then
                                                    NomeParam = "@I_P01"
                                                    ParamSID = CMDSQLExec.Parameters.AddWithValue(NomeParam, SqlDbType.Int)
                                                    ' Both inputs of LX002 are the constant 0. None of
                                                    ' this call's organisation, category, flags or
                                                    ' operator is passed to it.
                                                    CMDSQLExec.Parameters(NomeParam).Value = 0
                                                    CMDSQLExec.Parameters(NomeParam).Direction = ParameterDirection.Input
                                                    NomeParam = "@I_P02"
                                                    ParamSID = CMDSQLExec.Parameters.AddWithValue(NomeParam, SqlDbType.Int)
                                                    CMDSQLExec.Parameters(NomeParam).Value = 0
                                                    CMDSQLExec.Parameters(NomeParam).Direction = ParameterDirection.Input
                                                    NomeParam = "@O_P03"
                                                    ParamSID = CMDSQLExec.Parameters.AddWithValue(NomeParam, SqlDbType.Int)
                                                    CMDSQLExec.Parameters(NomeParam).Direction = ParameterDirection.Output
                                                    NomeParam = "@O_P04"
                                                    ' The varchar output is given an explicit size of
                                                    ' 255, because SqlClient needs a size for a
                                                    ' variable-length output parameter in order to
                                                    ' receive its value.
                                                    ParamDescrizione = CMDSQLExec.Parameters.Add(NomeParam, SqlDbType.VarChar, 255)
                                                    CMDSQLExec.Parameters(NomeParam).Direction = ParameterDirection.Output
                                                    NomeParam = "@O_P05"
                                                    ParamSID = CMDSQLExec.Parameters.AddWithValue(NomeParam, SqlDbType.Int)
                                                    CMDSQLExec.Parameters(NomeParam).Direction = ParameterDirection.Output
                                                    NomeParam = "@O_P06"
                                                    ParamSID = CMDSQLExec.Parameters.AddWithValue(NomeParam, SqlDbType.Int)
                                                    CMDSQLExec.Parameters(NomeParam).Direction = ParameterDirection.Output
                                                    NomeParam = "@O_P07"
                                                    ParamSID = CMDSQLExec.Parameters.AddWithValue(NomeParam, SqlDbType.Int)
                                                    CMDSQLExec.Parameters(NomeParam).Direction = ParameterDirection.Output
                                                    NomeParam = "@O_P08"
                                                    ParamSID = CMDSQLExec.Parameters.AddWithValue(NomeParam, SqlDbType.DateTime)
                                                    CMDSQLExec.Parameters(NomeParam).Direction = ParameterDirection.Output
                                                    CMDSQLExec.Parameters(NomeParam).Value = DATA_DUMMY
                                                    ' Step 7 covers the execution of LX002. The
                                                    ' conversion of @O_P05 that follows is outside this
                                                    ' Try, so a NULL @O_P05 makes the CType throw, and
                                                    ' the failure is reported by the final Catch as
                                                    ' "0000 - LP: 0007".
                                                    LP = 7
                                                    Try
                                                        CMDSQLExec.ExecuteNonQuery()
                                                    Catch ex As Exception
                                                        Errore = True
                                                        StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                        myPipe.Send(StringaErrore.ToString)
                                                    End Try
                                                    If Errore = False Then
                                                        ' This value is replaced at 283 when the
                                                        ' Configurazione read succeeds. It remains only if
                                                        ' that read fails, and in that case the call ends in
                                                        ' error anyway.
                                                        ConfigurazioneEmulazioneDemo = CType(CMDSQLExec.Parameters("@O_P05").Value, ConfigurazioneLanleRix)
                                                        ' With EmulazioneDemoComeIntero at 0 the value comes
                                                        ' from Configurazione.EmulazioneDemo. A non-zero
                                                        ' value is returned directly as a tinyint literal
                                                        ' instead of being read from the table.
                                                        If EmulazioneDemoComeIntero = 0 Then
                                                            ' Reads EmulazioneDemo from Configurazione without
                                                            ' any filter, so only the first row returned is
                                                            ' used, the same way the InAggiornamento read works.
                                                            SelectString = "Select EmulazioneDemo from Configurazione"
                                                        Else
                                                            SelectString = "select cast (" & EmulazioneDemoComeIntero.ToString & " as tinyint)"
                                                        End If
                                                        CMDSQLExec = New SqlCommand(SelectString, ConnessioneSQLExec)
                                                        CMDSQLExec.Transaction = TransazioneSQLExec
                                                        ' Step 8 covers opening the EmulazioneDemo reader. A
                                                        ' failure here rolls back with ERRORE_001 through
                                                        ' the Else that pairs with the If Errore = False
                                                        ' just after this Try.
                                                        LP = 8
                                                        Try
                                                            myReader = CMDSQLExec.ExecuteReader()
                                                        Catch ex As Exception
                                                            Errore = True
                                                            StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                            myPipe.Send(StringaErrore.ToString)
                                                        End Try
                                                        If Errore = False Then
                                                            With myReader
                                                                If .HasRows Then
                                                                    .Read()
                                                                    ' Step 9 is the only step whose Try wraps a column
                                                                    ' read rather than the creation or execution of a
                                                                    ' command. A NULL or non-tinyint EmulazioneDemo is
                                                                    ' therefore reported as step 0009 and not through
                                                                    ' the final Catch.
                                                                    LP = 9
                                                                    Try
                                                                        ' GetByte requires a tinyint column. Any other type
                                                                        ' throws here and is reported with LP 9.
                                                                        ConfigurazioneEmulazioneDemo = CType(.GetByte(0), ConfigurazioneLanleRix)
                                                                    Catch ex As Exception
                                                                        Errore = True
                                                                        StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                        myPipe.Send(StringaErrore.ToString)
                                                                    End Try
                                                                Else
                                                                    ' An empty Configurazione at this point sets Errore
                                                                    ' without a message. The call returns
                                                                    ' ERR_CreazioneDB with StringaErrore left unassigned
                                                                    ' on this path.
                                                                    Errore = True
                                                                End If
                                                                ' Closed before the Errore test, so when step 9
                                                                ' failed or no row came back, the reader is already
                                                                ' closed when the rollback for that case runs.
                                                                .Close()
                                                            End With
                                                            If Errore = False Then
                                                                ' The system first-level category cannot have
                                                                ' second-level categories created or updated under
                                                                ' it. This returns ERR_DatiIn_ID_TipoProblema1.
                                                                If SIDTipoProblema1 <> GUID_SISTEMA Then
                                                                    AppoggioSqlGuid = GUID_NULLO
                                                                    ' Builds one row of the parent category's effective
                                                                    ' flags, one scalar function per flag, each called
                                                                    ' with GUID_NULLO for its last two arguments. The
                                                                    ' column order is a contract with the ordinal reads
                                                                    ' from 384 to 418: column 0 is SIDOrganizzazione,
                                                                    ' then with/without supplier-and-contract,
                                                                    ' predefined supplier-and-contract, group at
                                                                    ' assignment, group at closing, explicit approval,
                                                                    ' group at approval, hardware objects (three
                                                                    ' columns), workstations (four columns), enterprise
                                                                    ' services (three columns). That makes 18 columns,
                                                                    ' ordinals 0 to 17. Adding, removing or reordering a
                                                                    ' function here without changing the reads shifts
                                                                    ' every flag that follows.
                                                                    SelectString = "select SIDOrganizzazione,"
                                                                    ' Each function receives the selected row's own
                                                                    ' SIDOrganizzazione and SIDTipoProblema1 columns
                                                                    ' rather than the parameters. The values are
                                                                    ' therefore computed only for the single row chosen
                                                                    ' by the WHERE clause at the end of the statement.
                                                                    SelectString = SelectString & "  dbo.FNTipoProblemaAutorizzazionePerUtilizzoSenzaFornitoreEContratto(SIDOrganizzazione,"
                                                                    SelectString = SelectString & "    SIDTipoProblema1,"
                                                                    ' The two trailing arguments of every function are
                                                                    ' GUID_NULLO, embedded as quoted text. This is the
                                                                    ' same value a new category gets in the detail key
                                                                    ' columns of its authorisation rows.
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "',"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "'),"
                                                                    SelectString = SelectString & "  dbo.FNTipoProblemaAutorizzazionePerUtilizzoConFornitoreEContratto(SIDOrganizzazione,"
                                                                    SelectString = SelectString & "    SIDTipoProblema1,"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "',"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "'),"
                                                                    SelectString = SelectString & "  dbo.FNTipoProblemaAutorizzazionePerFornitoreEContrattoPredefinitiSuOggetto(SIDOrganizzazione,"
                                                                    SelectString = SelectString & "    SIDTipoProblema1,"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "',"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "'),"
                                                                    ' The assignment, closing and approval functions
                                                                    ' appear in the same relative order as the cascades
                                                                    ' at 100-101. Their results are applied at 426-429
                                                                    ' without running those cascades again.
                                                                    SelectString = SelectString & "  dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione(SIDOrganizzazione,"
                                                                    SelectString = SelectString & "    SIDTipoProblema1,"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "',"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "'),"
                                                                    SelectString = SelectString & "  dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura(SIDOrganizzazione,"
                                                                    SelectString = SelectString & "    SIDTipoProblema1,"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "',"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "'),"
                                                                    SelectString = SelectString & "  dbo.FNTipoProblemaIlTicketRichiedeApprovazioneEsplicita(SIDOrganizzazione,"
                                                                    SelectString = SelectString & "    SIDTipoProblema1,"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "',"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "'),"
                                                                    SelectString = SelectString & "  dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione(SIDOrganizzazione,"
                                                                    SelectString = SelectString & "    SIDTipoProblema1,"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "',"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "'),"
                                                                    ' The hardware-object functions come before the
                                                                    ' workstation and enterprise-service functions here,
                                                                    ' while this procedure's parameter list orders them
                                                                    ' enterprise, workstation, hardware. The ordinal
                                                                    ' reads follow this select, not the parameter list,
                                                                    ' so new flags must be placed by the select order.
                                                                    SelectString = SelectString & "  dbo.FNTipoProblemaAutorizzazionePerOggettiHardware(SIDOrganizzazione,"
                                                                    SelectString = SelectString & "    SIDTipoProblema1,"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "',"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "'),"
                                                                    SelectString = SelectString & "  dbo.FNTipoProblemaAutorizzazionePerOggettiHardwareConsentiAperturaAllUsers(SIDOrganizzazione,"
                                                                    SelectString = SelectString & "    SIDTipoProblema1,"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "',"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "'),"
                                                                    SelectString = SelectString & "  dbo.FNTipoProblemaAutorizzazionePerOggettiHardwareConsentiAperturaSelfService(SIDOrganizzazione,"
                                                                    SelectString = SelectString & "    SIDTipoProblema1,"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "',"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "'),"
                                                                    ' The four workstation functions occupy ordinals 11
                                                                    ' to 14. The contained-hardware flag sits at ordinal
                                                                    ' 12, between the plain workstation flag and the two
                                                                    ' opening flags.
                                                                    SelectString = SelectString & "  dbo.FNTipoProblemaAutorizzazionePerPostazioni(SIDOrganizzazione,"
                                                                    SelectString = SelectString & "    SIDTipoProblema1,"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "',"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "'),"
                                                                    SelectString = SelectString & "  dbo.FNTipoProblemaAutorizzazionePerPostazioniOggettiHardwareContenuti(SIDOrganizzazione,"
                                                                    SelectString = SelectString & "    SIDTipoProblema1,"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "',"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "'),"
                                                                    SelectString = SelectString & "  dbo.FNTipoProblemaAutorizzazionePerPostazioniConsentiAperturaAllUsers(SIDOrganizzazione,"
                                                                    SelectString = SelectString & "    SIDTipoProblema1,"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "',"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "'),"
                                                                    SelectString = SelectString & "  dbo.FNTipoProblemaAutorizzazionePerPostazioniConsentiAperturaSelfService(SIDOrganizzazione,"
                                                                    SelectString = SelectString & "    SIDTipoProblema1,"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "',"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "'),"
                                                                    ' The three enterprise-service functions close the
                                                                    ' list at ordinals 15 to 17. The last function has
                                                                    ' no trailing comma before FROM, so a column
                                                                    ' appended after it needs a comma added to that last
                                                                    ' function.
                                                                    SelectString = SelectString & "  dbo.FNTipoProblemaAutorizzazionePerServiziEnterprise(SIDOrganizzazione,"
                                                                    SelectString = SelectString & "    SIDTipoProblema1,"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "',"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "'),"
                                                                    SelectString = SelectString & "  dbo.FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaAllUsers(SIDOrganizzazione,"
                                                                    SelectString = SelectString & "    SIDTipoProblema1,"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "',"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "'),"
                                                                    SelectString = SelectString & "  dbo.FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaSelfService(SIDOrganizzazione,"
                                                                    SelectString = SelectString & "    SIDTipoProblema1,"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "',"
                                                                    SelectString = SelectString & "    '" & GUID_NULLO.ToString & "')"
                                                                    ' Only one row is ever read from this result. A
                                                                    ' second row for the same organisation and parent
                                                                    ' would be ignored.
                                                                    SelectString = SelectString & " from TipiProblema1"
                                                                    ' Filtering by both the organisation and the parent
                                                                    ' means a parent id that exists only under another
                                                                    ' organisation is treated as missing, and returns
                                                                    ' ERRORE_010.
                                                                    SelectString = SelectString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                    SelectString = SelectString & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                                                    CMDSQLExec = New SqlCommand(SelectString, ConnessioneSQLExec)
                                                                    CMDSQLExec.Transaction = TransazioneSQLExec
                                                                    ' Step 10 covers only opening the parent reader.
                                                                    ' Errors raised later while reading the row, such as
                                                                    ' a NULL flag, are reported by the final Catch with
                                                                    ' LP 0010.
                                                                    LP = 10
                                                                    Try
                                                                        myReader = CMDSQLExec.ExecuteReader()
                                                                    Catch ex As Exception
                                                                        Errore = True
                                                                        StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                        myPipe.Send(StringaErrore.ToString)
                                                                    End Try
                                                                    If Errore = False Then
                                                                        With myReader
                                                                            ' With no matching parent row, every ...DaTabella
                                                                            ' flag keeps its False default and AppoggioSqlGuid
                                                                            ' stays GUID_NULLO from 296. The test at 422 then
                                                                            ' fails with ERR_TipoProblema1NonCensito, so the
                                                                            ' default flags are never applied.
                                                                            If .HasRows Then
                                                                                .Read()
                                                                                ' Reset to 0 before the first read. Ordinal 0 is the
                                                                                ' GUID and ordinals 1 to 17 are the flags. Contatore
                                                                                ' is incremented seventeen times, so it ends at 17,
                                                                                ' which must match the last column of the select.
                                                                                Contatore = 0
                                                                                ' Reads are by position through Contatore, which is
                                                                                ' incremented between fields. A column inserted in
                                                                                ' the select changes which flag each read lands in.
                                                                                ' A function that returns NULL makes GetBoolean
                                                                                ' throw, which ends in the outer handler with
                                                                                ' ERR_CreazioneDB.
                                                                                AppoggioSqlGuid = .GetGuid(Contatore)
                                                                                Contatore += 1
                                                                                SwUtilizzabileSenzaFornitoreEContrattoDaTabella = .GetBoolean(Contatore)
                                                                                Contatore += 1
                                                                                SwUtilizzabileConFornitoreEContrattoDaTabella = .GetBoolean(Contatore)
                                                                                Contatore += 1
                                                                                SwAutorizzaFornitoreEContrattoPredefinitiSuOggettoDaTabella = .GetBoolean(Contatore)
                                                                                Contatore += 1
                                                                                SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneDaTabella = .GetBoolean(Contatore)
                                                                                Contatore += 1
                                                                                SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraDaTabella = .GetBoolean(Contatore)
                                                                                Contatore += 1
                                                                                SwIlTicketRichiedeApprovazioneEsplicitaDaTabella = .GetBoolean(Contatore)
                                                                                Contatore += 1
                                                                                SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneDaTabella = .GetBoolean(Contatore)
                                                                                Contatore += 1
                                                                                ' Ordinals 8 to 10 are the three hardware-object
                                                                                ' flags, 11 to 14 the four workstation flags, and 15
                                                                                ' to 17 the three enterprise-service flags. Ordinals
                                                                                ' 1 to 7 hold the supplier-and-contract,
                                                                                ' support-group and explicit-approval flags, in the
                                                                                ' order of the select.
                                                                                SwAutorizzatoPerOggettiHardwareDaTabella = .GetBoolean(Contatore)
                                                                                Contatore += 1
                                                                                SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsersDaTabella = .GetBoolean(Contatore)
                                                                                Contatore += 1
                                                                                SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceDaTabella = .GetBoolean(Contatore)
                                                                                Contatore += 1
                                                                                SwAutorizzatoPerPostazioniDaTabella = .GetBoolean(Contatore)
                                                                                Contatore += 1
                                                                                SwAutorizzatoPerPostazioniOggettiHardwareContenutiDaTabella = .GetBoolean(Contatore)
                                                                                Contatore += 1
                                                                                SwAutorizzatoPerPostazioniConsentiAperturaAllUsersDaTabella = .GetBoolean(Contatore)
                                                                                Contatore += 1
                                                                                SwAutorizzatoPerPostazioniConsentiAperturaSelfServiceDaTabella = .GetBoolean(Contatore)
                                                                                Contatore += 1
                                                                                SwAutorizzatoPerServiziEnterpriseDaTabella = .GetBoolean(Contatore)
                                                                                Contatore += 1
                                                                                SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersDaTabella = .GetBoolean(Contatore)
                                                                                Contatore += 1
                                                                                SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceDaTabella = .GetBoolean(Contatore)
                                                                            End If
                                                                            ' Closed before the parent test, so both the insert
                                                                            ' path, the update path and the rollback for a
                                                                            ' missing parent find the connection free.
                                                                            .Close()
                                                                        End With
                                                                        ' From here on, both the insert and the update use
                                                                        ' the flags as limited below. SwDisabled, the
                                                                        ' description and the notes are never compared with
                                                                        ' anything from the parent.
                                                                        If AppoggioSqlGuid = SIDOrganizzazione Then
                                                                            ' These lines limit the child's flags to the
                                                                            ' parent's. A flag the parent reports as False
                                                                            ' forces the child's flag to False. A flag the
                                                                            ' parent reports as True leaves the caller's value
                                                                            ' as it is. For example, parent True and caller
                                                                            ' False stores False; parent False and caller True
                                                                            ' stores False; parent True and caller True stores
                                                                            ' True. No flag can become True through this step.
                                                                            If SwUtilizzabileSenzaFornitoreEContrattoDaTabella = False Then SwUtilizzabileSenzaFornitoreEContratto = False
                                                                            If SwUtilizzabileConFornitoreEContrattoDaTabella = False Then SwUtilizzabileConFornitoreEContratto = False
                                                                            If SwAutorizzaFornitoreEContrattoPredefinitiSuOggettoDaTabella = False Then SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto = False
                                                                            If SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneDaTabella = False Then SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione = False
                                                                            If SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraDaTabella = False Then SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura = False
                                                                            If SwIlTicketRichiedeApprovazioneEsplicitaDaTabella = False Then SwIlTicketRichiedeApprovazioneEsplicita = False
                                                                            If SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneDaTabella = False Then SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione = False
                                                                            ' The hardware, workstation and enterprise-service
                                                                            ' flags are limited one by one. A parent that
                                                                            ' reports SwAutorizzatoPerPostazioni False clears
                                                                            ' only that flag. The workstation opening flags keep
                                                                            ' the caller's values whenever the parent reports
                                                                            ' those particular flags True.
                                                                            If SwAutorizzatoPerOggettiHardwareDaTabella = False Then SwAutorizzatoPerOggettiHardware = False
                                                                            If SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsersDaTabella = False Then SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers = False
                                                                            If SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceDaTabella = False Then SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService = False
                                                                            If SwAutorizzatoPerPostazioniDaTabella = False Then SwAutorizzatoPerPostazioni = False
                                                                            If SwAutorizzatoPerPostazioniOggettiHardwareContenutiDaTabella = False Then SwAutorizzatoPerPostazioniOggettiHardwareContenuti = False
                                                                            If SwAutorizzatoPerPostazioniConsentiAperturaAllUsersDaTabella = False Then SwAutorizzatoPerPostazioniConsentiAperturaAllUsers = False
                                                                            If SwAutorizzatoPerPostazioniConsentiAperturaSelfServiceDaTabella = False Then SwAutorizzatoPerPostazioniConsentiAperturaSelfService = False
                                                                            If SwAutorizzatoPerServiziEnterpriseDaTabella = False Then SwAutorizzatoPerServiziEnterprise = False
                                                                            If SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersDaTabella = False Then SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers = False
                                                                            If SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceDaTabella = False Then SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService = False
                                                                            ' GUID_NULLO as the category id means "create" and
                                                                            ' takes the insert path with a fresh id.
                                                                            ' GUID_SISTEMA is refused with
                                                                            ' ERR_DatiIn_ID_TipoProblema2. Any other id is an
                                                                            ' update of an existing row.
                                                                            If SIDTipoProblema2 = GUID_NULLO Then
                                                                                ' The new id exists only inside this call. The
                                                                                ' parameter is ByVal, so the caller does not receive
                                                                                ' the generated value through it.
                                                                                SIDTipoProblema2 = System.Guid.NewGuid
                                                                                ' The description and notes go in as parameters. The
                                                                                ' GUIDs go in as quoted text, and each flag goes in
                                                                                ' as the digit from ToSqlByte: 1 for True, 0 for
                                                                                ' False.
                                                                                SelectString = "insert into TipiProblema2"
                                                                                ' The column list and the values list are matched by
                                                                                ' position: the nth value fills the nth column. A
                                                                                ' column added to this list needs its value inserted
                                                                                ' at the same position in the values list.
                                                                                SelectString = SelectString & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, DescrizioneTipoProblema2, SwDisabled,"
                                                                                SelectString = SelectString & "   SwUtilizzabileSenzaFornitoreEContratto,"
                                                                                SelectString = SelectString & "   SwUtilizzabileConFornitoreEContratto,"
                                                                                SelectString = SelectString & "   SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto,"
                                                                                SelectString = SelectString & "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione,"
                                                                                SelectString = SelectString & "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura,"
                                                                                SelectString = SelectString & "   SwIlTicketRichiedeApprovazioneEsplicita,"
                                                                                SelectString = SelectString & "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione,"
                                                                                SelectString = SelectString & "   SwAutorizzatoPerOggettiHardware,"
                                                                                SelectString = SelectString & "   SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers,"
                                                                                SelectString = SelectString & "   SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService,"
                                                                                SelectString = SelectString & "   SwAutorizzatoPerPostazioni,"
                                                                                SelectString = SelectString & "   SwAutorizzatoPerPostazioniOggettiHardwareContenuti,"
                                                                                SelectString = SelectString & "   SwAutorizzatoPerPostazioniConsentiAperturaAllUsers,"
                                                                                SelectString = SelectString & "   SwAutorizzatoPerPostazioniConsentiAperturaSelfService,"
                                                                                SelectString = SelectString & "   SwAutorizzatoPerServiziEnterprise,"
                                                                                SelectString = SelectString & "   SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers,"
                                                                                SelectString = SelectString & "   SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService,"
                                                                                ' The notes are bound as a parameter, like the
                                                                                ' description. The procedure declares
                                                                                ' NoteTipoProblema2 with MaxSize -1, so its length
                                                                                ' is not limited here.
                                                                                SelectString = SelectString & "   NoteTipoProblema2,"
                                                                                ' A new row takes the same operator SID and the same
                                                                                ' timestamp for both the creation and the
                                                                                ' modification columns.
                                                                                SelectString = SelectString & "   SIDOperatoreModifica, DataModifica, SIDOperatoreCreazione, DataCreazione)"
                                                                                ' The three keys written here are the same three
                                                                                ' that every authorisation insert below embeds as
                                                                                ' text. Each of those rows therefore points at the
                                                                                ' category row inserted by this statement, within
                                                                                ' the same transaction.
                                                                                SelectString = SelectString & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                SelectString = SelectString & " '" & SIDTipoProblema1.ToString & "',"
                                                                                SelectString = SelectString & " '" & SIDTipoProblema2.ToString & "',"
                                                                                ' The description and the notes are bound as
                                                                                ' parameters instead of being embedded in the text,
                                                                                ' so quotes or other characters in them need no
                                                                                ' escaping.
                                                                                SelectString = SelectString & " @DescrizioneTipoProblema2,"
                                                                                ' SwDisabled is written as passed. Neither the
                                                                                ' cascades nor the parent's flags touch it, so a new
                                                                                ' category can be created already disabled.
                                                                                SelectString = SelectString & SwDisabled.ToSqlByte.ToString & ","
                                                                                SelectString = SelectString & SwUtilizzabileSenzaFornitoreEContratto.ToSqlByte.ToString & ","
                                                                                SelectString = SelectString & SwUtilizzabileConFornitoreEContratto.ToSqlByte.ToString & ","
                                                                                SelectString = SelectString & SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto.ToSqlByte.ToString & ","
                                                                                SelectString = SelectString & SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.ToSqlByte.ToString & ","
                                                                                SelectString = SelectString & SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.ToSqlByte.ToString & ","
                                                                                SelectString = SelectString & SwIlTicketRichiedeApprovazioneEsplicita.ToSqlByte.ToString & ","
                                                                                SelectString = SelectString & SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.ToSqlByte.ToString & ","
                                                                                SelectString = SelectString & SwAutorizzatoPerOggettiHardware.ToSqlByte.ToString & ","
                                                                                SelectString = SelectString & SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers.ToSqlByte.ToString & ","
                                                                                SelectString = SelectString & SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.ToSqlByte.ToString & ","
                                                                                SelectString = SelectString & SwAutorizzatoPerPostazioni.ToSqlByte.ToString & ","
                                                                                SelectString = SelectString & SwAutorizzatoPerPostazioniOggettiHardwareContenuti.ToSqlByte.ToString & ","
                                                                                SelectString = SelectString & SwAutorizzatoPerPostazioniConsentiAperturaAllUsers.ToSqlByte.ToString & ","
                                                                                SelectString = SelectString & SwAutorizzatoPerPostazioniConsentiAperturaSelfService.ToSqlByte.ToString & ","
                                                                                SelectString = SelectString & SwAutorizzatoPerServiziEnterprise.ToSqlByte.ToString & ","
                                                                                SelectString = SelectString & SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.ToSqlByte.ToString & ","
                                                                                SelectString = SelectString & SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.ToSqlByte.ToString & ","
                                                                                SelectString = SelectString & " @NoteTipoProblema2,"
                                                                                ' BinaryToSQLString and TimeToSQLString return text
                                                                                ' that is spliced into the statement with no quotes
                                                                                ' added around it. These helpers must therefore
                                                                                ' return complete SQL literals.
                                                                                SelectString = SelectString & BinaryToSQLString(SIDOperatoreConnesso) & ","
                                                                                SelectString = SelectString & TimeToSQLString(DataOraAttuale) & ","
                                                                                SelectString = SelectString & BinaryToSQLString(SIDOperatoreConnesso) & ","
                                                                                SelectString = SelectString & TimeToSQLString(DataOraAttuale) & ")"
                                                                                CMDSQLExec = New SqlCommand(SelectString, ConnessioneSQLExec)
                                                                                ' AddWithValue infers nvarchar from the .NET String,
                                                                                ' and the parameter length follows the text: at most
                                                                                ' 255 characters for the truncated description. A
                                                                                ' Null SqlString reaches here through ToString as
                                                                                ' the four letters "Null".
                                                                                CMDSQLExec.Parameters.AddWithValue("@DescrizioneTipoProblema2", DescrizioneTipoProblema2.ToString)
                                                                                CMDSQLExec.Parameters.AddWithValue("@NoteTipoProblema2", NoteTipoProblema2.ToString)
                                                                                CMDSQLExec.Transaction = TransazioneSQLExec
                                                                                ' Step 11 covers the insert of the category row. A
                                                                                ' failure here, for example a constraint raised by
                                                                                ' the table, skips all fourteen authorisation
                                                                                ' inserts.
                                                                                LP = 11
                                                                                Try
                                                                                    CMDSQLExec.ExecuteNonQuery()
                                                                                Catch ex As Exception
                                                                                    Errore = True
                                                                                    StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                    myPipe.Send(StringaErrore.ToString)
                                                                                End Try
                                                                                ' A new category gets one row in each authorisation
                                                                                ' table, with GUID_NULLO in every detail key column
                                                                                ' (supplier, contract, coverage, priority, support
                                                                                ' groups, suspension, solution types, hardware,
                                                                                ' workstation, enterprise service). Each insert runs
                                                                                ' only if all earlier ones succeeded. The first
                                                                                ' failure skips the rest, and 819 rolls back the
                                                                                ' category row as well, so a category never remains
                                                                                ' without its full set of rows.
                                                                                If Errore = False Then
                                                                                    ' Step 12: the supplier-and-contract authorisation
                                                                                    ' row, with SIDFornitore and SIDContratto both
                                                                                    ' GUID_NULLO. A failure here is reported as step
                                                                                    ' 0012 and skips the remaining thirteen inserts.
                                                                                    SelectString = "insert into TipiProblema2FornitoriContrattiAutorizzati"
                                                                                    SelectString = SelectString & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDFornitore, SIDContratto,"
                                                                                    ' The authorisation rows carry only the modification
                                                                                    ' operator and date. Unlike the category row they
                                                                                    ' have no creation columns, so the creation time of
                                                                                    ' a category is recorded only on its TipiProblema2
                                                                                    ' row.
                                                                                    SelectString = SelectString & "   SIDOperatoreModifica, DataModifica)"
                                                                                    SelectString = SelectString & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                    SelectString = SelectString & " '" & SIDTipoProblema1.ToString & "',"
                                                                                    SelectString = SelectString & " '" & SIDTipoProblema2.ToString & "',"
                                                                                    SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                    SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                    SelectString = SelectString & BinaryToSQLString(SIDOperatoreConnesso) & ","
                                                                                    SelectString = SelectString & TimeToSQLString(DataOraAttuale) & ")"
                                                                                    CMDSQLExec = New SqlCommand(SelectString, ConnessioneSQLExec)
                                                                                    CMDSQLExec.Transaction = TransazioneSQLExec
                                                                                    LP = 12
                                                                                    Try
                                                                                        CMDSQLExec.ExecuteNonQuery()
                                                                                    Catch ex As Exception
                                                                                        Errore = True
                                                                                        StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                        myPipe.Send(StringaErrore.ToString)
                                                                                    End Try
                                                                                    If Errore = False Then
                                                                                        ' Step 13: the coverage authorisation row, with
                                                                                        ' three detail keys (supplier, contract and
                                                                                        ' SIDCopertura), all GUID_NULLO. A failure skips the
                                                                                        ' remaining twelve inserts.
                                                                                        SelectString = "insert into TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati"
                                                                                        SelectString = SelectString & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDFornitore, SIDContratto, SIDCopertura,"
                                                                                        SelectString = SelectString & "   SIDOperatoreModifica, DataModifica)"
                                                                                        SelectString = SelectString & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                        SelectString = SelectString & " '" & SIDTipoProblema1.ToString & "',"
                                                                                        SelectString = SelectString & " '" & SIDTipoProblema2.ToString & "',"
                                                                                        SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                        SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                        SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                        SelectString = SelectString & BinaryToSQLString(SIDOperatoreConnesso) & ","
                                                                                        SelectString = SelectString & TimeToSQLString(DataOraAttuale) & ")"
                                                                                        CMDSQLExec = New SqlCommand(SelectString, ConnessioneSQLExec)
                                                                                        CMDSQLExec.Transaction = TransazioneSQLExec
                                                                                        LP = 13
                                                                                        Try
                                                                                            CMDSQLExec.ExecuteNonQuery()
                                                                                        Catch ex As Exception
                                                                                            Errore = True
                                                                                            StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                            myPipe.Send(StringaErrore.ToString)
                                                                                        End Try
                                                                                        If Errore = False Then
                                                                                            ' Step 14: the priority authorisation row, keyed by
                                                                                            ' supplier, contract and SIDPriorità, all
                                                                                            ' GUID_NULLO. The table and column names contain an
                                                                                            ' accented letter, so the statement text is sent as
                                                                                            ' a .NET Unicode string. A failure skips the
                                                                                            ' remaining eleven inserts.
                                                                                            SelectString = "insert into TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati"
                                                                                            SelectString = SelectString & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDFornitore, SIDContratto, SIDPriorità,"
                                                                                            SelectString = SelectString & "   SIDOperatoreModifica, DataModifica)"
                                                                                            SelectString = SelectString & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                            SelectString = SelectString & " '" & SIDTipoProblema1.ToString & "',"
                                                                                            SelectString = SelectString & " '" & SIDTipoProblema2.ToString & "',"
                                                                                            SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                            SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                            SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                            SelectString = SelectString & BinaryToSQLString(SIDOperatoreConnesso) & ","
                                                                                            SelectString = SelectString & TimeToSQLString(DataOraAttuale) & ")"
                                                                                            CMDSQLExec = New SqlCommand(SelectString, ConnessioneSQLExec)
                                                                                            CMDSQLExec.Transaction = TransazioneSQLExec
                                                                                            LP = 14
                                                                                            Try
                                                                                                CMDSQLExec.ExecuteNonQuery()
                                                                                            Catch ex As Exception
                                                                                                Errore = True
                                                                                                StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                myPipe.Send(StringaErrore.ToString)
                                                                                            End Try
                                                                                            If Errore = False Then
                                                                                                ' Step 15: the support group allowed at assignment.
                                                                                                ' Its three detail keys (the two support-group type
                                                                                                ' levels and the group itself) are GUID_NULLO. A
                                                                                                ' failure skips the remaining ten inserts.
                                                                                                SelectString = "insert into TipiProblema2GruppiSupportoAutorizzatiAssegnazione"
                                                                                                SelectString = SelectString & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                                                                                                SelectString = SelectString & "   SIDOperatoreModifica, DataModifica)"
                                                                                                SelectString = SelectString & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                SelectString = SelectString & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                SelectString = SelectString & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                                SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                                SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                                SelectString = SelectString & BinaryToSQLString(SIDOperatoreConnesso) & ","
                                                                                                SelectString = SelectString & TimeToSQLString(DataOraAttuale) & ")"
                                                                                                CMDSQLExec = New SqlCommand(SelectString, ConnessioneSQLExec)
                                                                                                CMDSQLExec.Transaction = TransazioneSQLExec
                                                                                                LP = 15
                                                                                                Try
                                                                                                    CMDSQLExec.ExecuteNonQuery()
                                                                                                Catch ex As Exception
                                                                                                    Errore = True
                                                                                                    StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                    myPipe.Send(StringaErrore.ToString)
                                                                                                End Try
                                                                                                If Errore = False Then
                                                                                                    ' Step 16: the same three support-group keys for
                                                                                                    ' closing. The row is inserted even when
                                                                                                    ' SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura
                                                                                                    ' was cleared by the cascade or by the parent. A
                                                                                                    ' failure skips the remaining nine inserts.
                                                                                                    SelectString = "insert into TipiProblema2GruppiSupportoAutorizzatiChiusura"
                                                                                                    SelectString = SelectString & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                                                                                                    SelectString = SelectString & "   SIDOperatoreModifica, DataModifica)"
                                                                                                    SelectString = SelectString & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                    SelectString = SelectString & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                    SelectString = SelectString & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                    SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                                    SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                                    SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                                    SelectString = SelectString & BinaryToSQLString(SIDOperatoreConnesso) & ","
                                                                                                    SelectString = SelectString & TimeToSQLString(DataOraAttuale) & ")"
                                                                                                    CMDSQLExec = New SqlCommand(SelectString, ConnessioneSQLExec)
                                                                                                    CMDSQLExec.Transaction = TransazioneSQLExec
                                                                                                    LP = 16
                                                                                                    Try
                                                                                                        CMDSQLExec.ExecuteNonQuery()
                                                                                                    Catch ex As Exception
                                                                                                        Errore = True
                                                                                                        StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                        myPipe.Send(StringaErrore.ToString)
                                                                                                    End Try
                                                                                                    If Errore = False Then
                                                                                                        ' Step 17: the same three support-group keys for
                                                                                                        ' approval. Like the other support-group rows, it is
                                                                                                        ' written whatever the approval flags hold. A
                                                                                                        ' failure skips the remaining eight inserts.
                                                                                                        SelectString = "insert into TipiProblema2GruppiSupportoAutorizzatiApprovazione"
                                                                                                        SelectString = SelectString & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
                                                                                                        SelectString = SelectString & "   SIDOperatoreModifica, DataModifica)"
                                                                                                        SelectString = SelectString & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                        SelectString = SelectString & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                        SelectString = SelectString & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                        SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                                        SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                                        SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                                        SelectString = SelectString & BinaryToSQLString(SIDOperatoreConnesso) & ","
                                                                                                        SelectString = SelectString & TimeToSQLString(DataOraAttuale) & ")"
                                                                                                        CMDSQLExec = New SqlCommand(SelectString, ConnessioneSQLExec)
                                                                                                        CMDSQLExec.Transaction = TransazioneSQLExec
                                                                                                        LP = 17
                                                                                                        Try
                                                                                                            CMDSQLExec.ExecuteNonQuery()
                                                                                                        Catch ex As Exception
                                                                                                            Errore = True
                                                                                                            StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                            myPipe.Send(StringaErrore.ToString)
                                                                                                        End Try
                                                                                                        If Errore = False Then
                                                                                                            ' Step 18: the suspension authorisation row, with a
                                                                                                            ' single detail key, SIDSospensione. A failure skips
                                                                                                            ' the remaining seven inserts.
                                                                                                            SelectString = "insert into TipiProblema2TipiSospensioneAutorizzati"
                                                                                                            SelectString = SelectString & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDSospensione,"
                                                                                                            SelectString = SelectString & "   SIDOperatoreModifica, DataModifica)"
                                                                                                            SelectString = SelectString & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                            SelectString = SelectString & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                            SelectString = SelectString & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                            SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                                            SelectString = SelectString & BinaryToSQLString(SIDOperatoreConnesso) & ","
                                                                                                            SelectString = SelectString & TimeToSQLString(DataOraAttuale) & ")"
                                                                                                            CMDSQLExec = New SqlCommand(SelectString, ConnessioneSQLExec)
                                                                                                            CMDSQLExec.Transaction = TransazioneSQLExec
                                                                                                            LP = 18
                                                                                                            Try
                                                                                                                CMDSQLExec.ExecuteNonQuery()
                                                                                                            Catch ex As Exception
                                                                                                                Errore = True
                                                                                                                StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                myPipe.Send(StringaErrore.ToString)
                                                                                                            End Try
                                                                                                            If Errore = False Then
                                                                                                                ' Step 19: solution types allowed at closing, with
                                                                                                                ' three solution-type levels all GUID_NULLO. A
                                                                                                                ' failure skips the remaining six inserts.
                                                                                                                SelectString = "insert into TipiProblema2TipiSoluzioneAutorizzatiChiusura"
                                                                                                                SelectString = SelectString & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2,"
                                                                                                                SelectString = SelectString & "   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3,"
                                                                                                                SelectString = SelectString & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                SelectString = SelectString & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                SelectString = SelectString & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                SelectString = SelectString & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                                SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                                                SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                                                SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                                                SelectString = SelectString & BinaryToSQLString(SIDOperatoreConnesso) & ","
                                                                                                                SelectString = SelectString & TimeToSQLString(DataOraAttuale) & ")"
                                                                                                                CMDSQLExec = New SqlCommand(SelectString, ConnessioneSQLExec)
                                                                                                                CMDSQLExec.Transaction = TransazioneSQLExec
                                                                                                                LP = 19
                                                                                                                Try
                                                                                                                    CMDSQLExec.ExecuteNonQuery()
                                                                                                                Catch ex As Exception
                                                                                                                    Errore = True
                                                                                                                    StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                    myPipe.Send(StringaErrore.ToString)
                                                                                                                End Try
                                                                                                                If Errore = False Then
                                                                                                                    ' Step 20: solution types for disapproval, with the
                                                                                                                    ' same three solution-type levels as the closing
                                                                                                                    ' row. A failure skips the remaining five inserts.
                                                                                                                    SelectString = "insert into TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione"
                                                                                                                    SelectString = SelectString & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2,"
                                                                                                                    SelectString = SelectString & "   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3,"
                                                                                                                    SelectString = SelectString & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                    SelectString = SelectString & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                    SelectString = SelectString & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                    SelectString = SelectString & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                                    SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                                                    SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                                                    SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                                                    SelectString = SelectString & BinaryToSQLString(SIDOperatoreConnesso) & ","
                                                                                                                    SelectString = SelectString & TimeToSQLString(DataOraAttuale) & ")"
                                                                                                                    CMDSQLExec = New SqlCommand(SelectString, ConnessioneSQLExec)
                                                                                                                    CMDSQLExec.Transaction = TransazioneSQLExec
                                                                                                                    LP = 20
                                                                                                                    Try
                                                                                                                        CMDSQLExec.ExecuteNonQuery()
                                                                                                                    Catch ex As Exception
                                                                                                                        Errore = True
                                                                                                                        StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                        myPipe.Send(StringaErrore.ToString)
                                                                                                                    End Try
                                                                                                                    If Errore = False Then
                                                                                                                        ' Step 21: the hardware type row, keyed by type,
                                                                                                                        ' producer and model, all GUID_NULLO. None of these
                                                                                                                        ' inserts tests a permission flag, so this row
                                                                                                                        ' exists even when SwAutorizzatoPerOggettiHardware
                                                                                                                        ' is stored as 0. A failure skips the remaining four
                                                                                                                        ' inserts.
                                                                                                                        SelectString = "insert into TipiProblema2TipiHardwareAutorizzati"
                                                                                                                        SelectString = SelectString & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
                                                                                                                        SelectString = SelectString & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                        SelectString = SelectString & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                        SelectString = SelectString & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                        SelectString = SelectString & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                                        SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                                                        SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                                                        SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                                                        SelectString = SelectString & BinaryToSQLString(SIDOperatoreConnesso) & ","
                                                                                                                        SelectString = SelectString & TimeToSQLString(DataOraAttuale) & ")"
                                                                                                                        CMDSQLExec = New SqlCommand(SelectString, ConnessioneSQLExec)
                                                                                                                        CMDSQLExec.Transaction = TransazioneSQLExec
                                                                                                                        LP = 21
                                                                                                                        Try
                                                                                                                            CMDSQLExec.ExecuteNonQuery()
                                                                                                                        Catch ex As Exception
                                                                                                                            Errore = True
                                                                                                                            StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                            myPipe.Send(StringaErrore.ToString)
                                                                                                                        End Try
                                                                                                                        If Errore = False Then
                                                                                                                            ' Step 22: the hardware object row, with a single
                                                                                                                            ' key, SIDHardware. A failure skips the remaining
                                                                                                                            ' three inserts.
                                                                                                                            SelectString = "insert into TipiProblema2OggettiHardwareAutorizzati"
                                                                                                                            SelectString = SelectString & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDHardware,"
                                                                                                                            SelectString = SelectString & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                            SelectString = SelectString & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                            SelectString = SelectString & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                            SelectString = SelectString & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                                            SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                                                            SelectString = SelectString & BinaryToSQLString(SIDOperatoreConnesso) & ","
                                                                                                                            SelectString = SelectString & TimeToSQLString(DataOraAttuale) & ")"
                                                                                                                            CMDSQLExec = New SqlCommand(SelectString, ConnessioneSQLExec)
                                                                                                                            CMDSQLExec.Transaction = TransazioneSQLExec
                                                                                                                            LP = 22
                                                                                                                            Try
                                                                                                                                CMDSQLExec.ExecuteNonQuery()
                                                                                                                            Catch ex As Exception
                                                                                                                                Errore = True
                                                                                                                                StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                                myPipe.Send(StringaErrore.ToString)
                                                                                                                            End Try
                                                                                                                            If Errore = False Then
                                                                                                                                ' Step 23: the workstation type row, keyed by
                                                                                                                                ' SIDTipoPostazione. A failure skips the remaining
                                                                                                                                ' two inserts.
                                                                                                                                SelectString = "insert into TipiProblema2TipiPostazioneAutorizzati"
                                                                                                                                SelectString = SelectString & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoPostazione,"
                                                                                                                                SelectString = SelectString & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                                SelectString = SelectString & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                SelectString = SelectString & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                                SelectString = SelectString & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                                                SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                SelectString = SelectString & BinaryToSQLString(SIDOperatoreConnesso) & ","
                                                                                                                                SelectString = SelectString & TimeToSQLString(DataOraAttuale) & ")"
                                                                                                                                CMDSQLExec = New SqlCommand(SelectString, ConnessioneSQLExec)
                                                                                                                                CMDSQLExec.Transaction = TransazioneSQLExec
                                                                                                                                LP = 23
                                                                                                                                Try
                                                                                                                                    CMDSQLExec.ExecuteNonQuery()
                                                                                                                                Catch ex As Exception
                                                                                                                                    Errore = True
                                                                                                                                    StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                                    myPipe.Send(StringaErrore.ToString)
                                                                                                                                End Try
                                                                                                                                If Errore = False Then
                                                                                                                                    ' Step 24: the workstation row, keyed by
                                                                                                                                    ' SIDPostazione. A failure skips only the
                                                                                                                                    ' enterprise-service insert.
                                                                                                                                    SelectString = "insert into TipiProblema2PostazioniAutorizzate"
                                                                                                                                    SelectString = SelectString & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDPostazione,"
                                                                                                                                    SelectString = SelectString & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                                    SelectString = SelectString & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                    SelectString = SelectString & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                                    SelectString = SelectString & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                                                    SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                    SelectString = SelectString & BinaryToSQLString(SIDOperatoreConnesso) & ","
                                                                                                                                    SelectString = SelectString & TimeToSQLString(DataOraAttuale) & ")"
                                                                                                                                    CMDSQLExec = New SqlCommand(SelectString, ConnessioneSQLExec)
                                                                                                                                    CMDSQLExec.Transaction = TransazioneSQLExec
                                                                                                                                    LP = 24
                                                                                                                                    Try
                                                                                                                                        CMDSQLExec.ExecuteNonQuery()
                                                                                                                                    Catch ex As Exception
                                                                                                                                        Errore = True
                                                                                                                                        StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                                        myPipe.Send(StringaErrore.ToString)
                                                                                                                                    End Try
                                                                                                                                    If Errore = False Then
                                                                                                                                        ' Step 25: the enterprise-service row, keyed by
                                                                                                                                        ' SIDServizioEnterprise. This is the last insert, so
                                                                                                                                        ' its success is what allows the commit below.
                                                                                                                                        SelectString = "insert into TipiProblema2ServiziEnterpriseAutorizzati"
                                                                                                                                        SelectString = SelectString & "   (SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDServizioEnterprise,"
                                                                                                                                        SelectString = SelectString & "   SIDOperatoreModifica, DataModifica)"
                                                                                                                                        SelectString = SelectString & " values ('" & SIDOrganizzazione.ToString & "',"
                                                                                                                                        SelectString = SelectString & " '" & SIDTipoProblema1.ToString & "',"
                                                                                                                                        SelectString = SelectString & " '" & SIDTipoProblema2.ToString & "',"
                                                                                                                                        SelectString = SelectString & " '" & GUID_NULLO.ToString & "',"
                                                                                                                                        SelectString = SelectString & BinaryToSQLString(SIDOperatoreConnesso) & ","
                                                                                                                                        SelectString = SelectString & TimeToSQLString(DataOraAttuale) & ")"
                                                                                                                                        CMDSQLExec = New SqlCommand(SelectString, ConnessioneSQLExec)
                                                                                                                                        CMDSQLExec.Transaction = TransazioneSQLExec
                                                                                                                                        LP = 25
                                                                                                                                        Try
                                                                                                                                            CMDSQLExec.ExecuteNonQuery()
                                                                                                                                        Catch ex As Exception
                                                                                                                                            Errore = True
                                                                                                                                            StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                                                                            myPipe.Send(StringaErrore.ToString)
                                                                                                                                        End Try
                                                                                                                                    End If
                                                                                                                                End If
                                                                                                                            End If
                                                                                                                        End If
                                                                                                                    End If
                                                                                                                End If
                                                                                                            End If
                                                                                                        End If
                                                                                                    End If
                                                                                                End If
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                                ' Creation commits only when the category row and
                                                                                ' all fourteen authorisation rows were written. Any
                                                                                ' failure rolls back all of them and returns
                                                                                ' ERR_CreazioneDB.
                                                                                If Errore = False Then
                                                                                    ' Commit comes before Ritorno is set. If Commit
                                                                                    ' throws, CODICE_005 is never assigned, and the
                                                                                    ' final Catch attempts a rollback and returns
                                                                                    ' ERRORE_001.
                                                                                    TransazioneSQLExec.Commit()
                                                                                    Ritorno = CodiciErrore.CODICE_005_Oggetto_aggiunto_correttamente
                                                                                Else
                                                                                    ' Reached when any of steps 11 to 25 failed.
                                                                                    ' StringaErrore then holds the message of the first
                                                                                    ' failing step, because every later step was
                                                                                    ' skipped.
                                                                                    TransazioneSQLExec.Rollback()
                                                                                    Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                                                                                End If
                                                                            ElseIf SIDTipoProblema2 <> GUID_SISTEMA Then
                                                                                AppoggioSqlGuid = GUID_NULLO
                                                                                ' Existence is checked under all three keys. A
                                                                                ' category id that exists under another parent of
                                                                                ' the same organisation is reported as not found, so
                                                                                ' an update can never move a category to a different
                                                                                ' parent.
                                                                                SelectString = "select SIDOrganizzazione"
                                                                                SelectString = SelectString & " from TipiProblema2"
                                                                                SelectString = SelectString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                SelectString = SelectString & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                                                                SelectString = SelectString & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                                                                CMDSQLExec = New SqlCommand(SelectString, ConnessioneSQLExec)
                                                                                CMDSQLExec.Transaction = TransazioneSQLExec
                                                                                ' Step 26 covers opening the existence reader. A
                                                                                ' failure rolls back with ERRORE_001 and the step
                                                                                ' 0026 message.
                                                                                LP = 26
                                                                                Try
                                                                                    myReader = CMDSQLExec.ExecuteReader()
                                                                                Catch ex As Exception
                                                                                    Errore = True
                                                                                    StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                    myPipe.Send(StringaErrore.ToString)
                                                                                End Try
                                                                                If Errore = False Then
                                                                                    With myReader
                                                                                        If .HasRows Then
                                                                                            .Read()
                                                                                            AppoggioSqlGuid = .GetGuid(0)
                                                                                        End If
                                                                                        ' Closed before the existence test, so the update
                                                                                        ' statement, or the rollback for ERRORE_008, finds
                                                                                        ' the connection free.
                                                                                        .Close()
                                                                                    End With
                                                                                    ' AppoggioSqlGuid was reset at 823, so an empty
                                                                                    ' result leaves it at GUID_NULLO and this test
                                                                                    ' fails. The call then ends with
                                                                                    ' ERR_TipoProblema2NonCensito.
                                                                                    If AppoggioSqlGuid = SIDOrganizzazione Then
                                                                                        ' The update rewrites the description, the notes,
                                                                                        ' SwDisabled, every permission flag and the
                                                                                        ' modification stamp. It leaves the creation
                                                                                        ' operator and date, and all authorisation rows,
                                                                                        ' unchanged.
                                                                                        SelectString = "update TipiProblema2"
                                                                                        SelectString = SelectString & " set DescrizioneTipoProblema2 = @DescrizioneTipoProblema2,"
                                                                                        ' SwDisabled is rewritten on every update. Passing
                                                                                        ' False stores 0 even when the row held 1, and the
                                                                                        ' reverse is also true.
                                                                                        SelectString = SelectString & "   SwDisabled = " & SwDisabled.ToSqlByte.ToString & ","
                                                                                        ' Every permission flag is overwritten with its
                                                                                        ' cascaded and parent-limited value, and there is no
                                                                                        ' partial update. A caller must pass the full set of
                                                                                        ' flags, including those it does not mean to change,
                                                                                        ' or the omitted ones are stored as whatever value
                                                                                        ' was sent.
                                                                                        SelectString = SelectString & "   SwUtilizzabileSenzaFornitoreEContratto = " & SwUtilizzabileSenzaFornitoreEContratto.ToSqlByte.ToString & ","
                                                                                        SelectString = SelectString & "   SwUtilizzabileConFornitoreEContratto = " & SwUtilizzabileConFornitoreEContratto.ToSqlByte.ToString & ","
                                                                                        SelectString = SelectString & "   SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto = " & SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto.ToSqlByte.ToString & ","
                                                                                        SelectString = SelectString & "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione = " & SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione.ToSqlByte.ToString & ","
                                                                                        SelectString = SelectString & "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura = " & SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura.ToSqlByte.ToString & ","
                                                                                        SelectString = SelectString & "   SwIlTicketRichiedeApprovazioneEsplicita = " & SwIlTicketRichiedeApprovazioneEsplicita.ToSqlByte.ToString & ","
                                                                                        SelectString = SelectString & "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione = " & SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione.ToSqlByte.ToString & ","
                                                                                        SelectString = SelectString & "   SwAutorizzatoPerOggettiHardware = " & SwAutorizzatoPerOggettiHardware.ToSqlByte.ToString & ","
                                                                                        SelectString = SelectString & "   SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers = " & SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers.ToSqlByte.ToString & ","
                                                                                        SelectString = SelectString & "   SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService = " & SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService.ToSqlByte.ToString & ","
                                                                                        SelectString = SelectString & "   SwAutorizzatoPerPostazioni = " & SwAutorizzatoPerPostazioni.ToSqlByte.ToString & ","
                                                                                        SelectString = SelectString & "   SwAutorizzatoPerPostazioniOggettiHardwareContenuti = " & SwAutorizzatoPerPostazioniOggettiHardwareContenuti.ToSqlByte.ToString & ","
                                                                                        SelectString = SelectString & "   SwAutorizzatoPerPostazioniConsentiAperturaAllUsers = " & SwAutorizzatoPerPostazioniConsentiAperturaAllUsers.ToSqlByte.ToString & ","
                                                                                        SelectString = SelectString & "   SwAutorizzatoPerPostazioniConsentiAperturaSelfService = " & SwAutorizzatoPerPostazioniConsentiAperturaSelfService.ToSqlByte.ToString & ","
                                                                                        SelectString = SelectString & "   SwAutorizzatoPerServiziEnterprise = " & SwAutorizzatoPerServiziEnterprise.ToSqlByte.ToString & ","
                                                                                        SelectString = SelectString & "   SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers = " & SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers.ToSqlByte.ToString & ","
                                                                                        SelectString = SelectString & "   SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService = " & SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService.ToSqlByte.ToString & ","
                                                                                        SelectString = SelectString & "   NoteTipoProblema2 = @NoteTipoProblema2,"
                                                                                        ' Only the modification operator and date are
                                                                                        ' refreshed. The operator is the login SID read at
                                                                                        ' the start, or the fixed fallback when that read
                                                                                        ' threw.
                                                                                        SelectString = SelectString & "   SIDOperatoreModifica = " & BinaryToSQLString(SIDOperatoreConnesso) & ","
                                                                                        SelectString = SelectString & "   DataModifica = " & TimeToSQLString(DataOraAttuale)
                                                                                        ' Uses the same three-key filter as the existence
                                                                                        ' check, so the row updated here is the one just
                                                                                        ' found.
                                                                                        SelectString = SelectString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                                                                        SelectString = SelectString & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                                                                        SelectString = SelectString & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                                                                        CMDSQLExec = New SqlCommand(SelectString, ConnessioneSQLExec)
                                                                                        CMDSQLExec.Parameters.AddWithValue("@DescrizioneTipoProblema2", DescrizioneTipoProblema2.ToString)
                                                                                        CMDSQLExec.Parameters.AddWithValue("@NoteTipoProblema2", NoteTipoProblema2.ToString)
                                                                                        CMDSQLExec.Transaction = TransazioneSQLExec
                                                                                        ' Step 27 covers the update statement. Its
                                                                                        ' description and notes parameters belong to this
                                                                                        ' new command object, so they do not clash with
                                                                                        ' those of the insert path.
                                                                                        LP = 27
                                                                                        Try
                                                                                            CMDSQLExec.ExecuteNonQuery()
                                                                                        Catch ex As Exception
                                                                                            Errore = True
                                                                                            StringaErrore = "[" & TipoProcedura.ToString & " - " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
                                                                                            myPipe.Send(StringaErrore.ToString)
                                                                                        End Try
                                                                                        If Errore = False Then
                                                                                            ' The affected row count is not read. The existence
                                                                                            ' check at 822-847 runs in the same transaction with
                                                                                            ' the same three-key filter.
                                                                                            TransazioneSQLExec.Commit()
                                                                                            ' Commit comes before Ritorno is set. A Commit that
                                                                                            ' throws leaves CODICE_002 unassigned, and the final
                                                                                            ' Catch returns ERRORE_001.
                                                                                            Ritorno = CodiciErrore.CODICE_002_Oggetto_modificato_correttamente
                                                                                        Else
                                                                                            ' Reached only when the update statement itself
                                                                                            ' failed. StringaErrore then holds the step 0027
                                                                                            ' message.
                                                                                            TransazioneSQLExec.Rollback()
                                                                                            Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                                                                                        End If
                                                                                    Else
                                                                                        TransazioneSQLExec.Rollback()
                                                                                        ' The category to update does not exist under this
                                                                                        ' organisation and parent.
                                                                                        Ritorno = CodiciErrore.ERRORE_008_L_oggetto_non_è_stato_trovato
                                                                                    End If
                                                                                Else
                                                                                    ' Reached when step 26 failed to open the existence
                                                                                    ' query, before any update was attempted.
                                                                                    TransazioneSQLExec.Rollback()
                                                                                    Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                                                                                End If
                                                                            Else
                                                                                ' The GUID_SISTEMA test on the category id runs only
                                                                                ' after the parent gate. A call with both an unknown
                                                                                ' parent and GUID_SISTEMA as the category id
                                                                                ' therefore returns ERRORE_010, not ERRORE_007.
                                                                                TransazioneSQLExec.Rollback()
                                                                                ' GUID_SISTEMA was passed as the category id. It
                                                                                ' cannot be created or updated here.
                                                                                Ritorno = CodiciErrore.ERRORE_007_Impossibile_modificare_o_eliminare_un_oggetto_di_sistema
                                                                            End If
                                                                        Else
                                                                            TransazioneSQLExec.Rollback()
                                                                            ' The parent category is not registered for this
                                                                            ' organisation.
                                                                            Ritorno = CodiciErrore.ERRORE_010_L_oggetto_padre_non_esiste
                                                                        End If
                                                                    Else
                                                                        ' Reached when step 10 failed to open the parent
                                                                        ' query. No parent flags were loaded and no category
                                                                        ' row was touched.
                                                                        TransazioneSQLExec.Rollback()
                                                                        Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                                                                    End If
                                                                Else
                                                                    ' Returned when the parent id is GUID_SISTEMA. This
                                                                    ' test runs after LX002 and the EmulazioneDemo read,
                                                                    ' so those steps still run for such a call.
                                                                    TransazioneSQLExec.Rollback()
                                                                    Ritorno = CodiciErrore.ERRORE_026_Impossibile_utilizzare_oggetti_di_sistema
                                                                End If
                                                            Else
                                                                ' Reached either when step 9 failed or when the
                                                                ' EmulazioneDemo query returned no row. Only the
                                                                ' step 9 case sets StringaErrore.
                                                                TransazioneSQLExec.Rollback()
                                                                Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                                                            End If
                                                        Else
                                                            ' Reached when step 8 failed to open the
                                                            ' EmulazioneDemo query.
                                                            TransazioneSQLExec.Rollback()
                                                            Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                                                        End If
                                                    Else
                                                        ' Reached when step 7, the execution of LX002,
                                                        ' failed.
                                                        TransazioneSQLExec.Rollback()
                                                        Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                                                    End If
                                                Else
                                                    ' Reached when step 6 failed while building the
                                                    ' LX002 command.
                                                    TransazioneSQLExec.Rollback()
                                                    Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                                                End If
                                            Else
                                                ' HomeServer is tested only after the organisation
                                                ' has been found. An unknown organisation therefore
                                                ' never gets this code, whatever the server.
                                                TransazioneSQLExec.Rollback()
                                                ' Returned when the organisation has a HomeServer
                                                ' that differs from the server running this call.
                                                Ritorno = CodiciErrore.ERRORE_006_Organizzazione_di_sola_lettura
                                            End If
                                        Else
                                            TransazioneSQLExec.Rollback()
                                            ' Returned both for an unknown organisation and for
                                            ' GUID_NULLO passed as the organisation.
                                            Ritorno = CodiciErrore.ERRORE_005_Organizzazione_inesistente
                                        End If
                                    Else
                                        ' Reached when step 5 failed to open the organisation
                                        ' query.
                                        TransazioneSQLExec.Rollback()
                                        Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                                    End If
                                Else
                                    TransazioneSQLExec.Rollback()
                                    ' The configuration is marked as being updated, or has no row
                                    ' at all. The call makes no change.
                                    Ritorno = CodiciErrore.ERRORE_004_Database_in_fase_di_aggiornamento
                                End If
                            Else
                                ' Reached when step 4 failed to open the Configurazione query.
                                TransazioneSQLExec.Rollback()
                                Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                            End If
                        Else
                            TransazioneSQLExec.Rollback()
                            ' The LX001 check at 166 failed. Nothing after it has run.
                            Ritorno = CodiciErrore.ERRORE_003_La_demo_è_scaduta
                        End If
                    Else
                        ' Reached when step 3, the execution of LX001, failed. ChiaveVerifica was
                        ' never read in that case.
                        TransazioneSQLExec.Rollback()
                        Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                    End If
                Else
                    ' Reached when step 2 failed while building the LX001 command.
                    TransazioneSQLExec.Rollback()
                    Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                End If
            Else
                ' Reached when step 1 failed, the first query of the call. The transaction was
                ' already open, so it is rolled back even though nothing had been written yet.
                TransazioneSQLExec.Rollback()
                Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
            End If
        Catch ex As Exception
            ' The "0000 - LP:" form tells an unexpected exception apart from the per-step
            ' messages. LP still shows the last step that was started. For example, a failed
            ' conversion at 165 appears as "0000 - LP: 0003".
            StringaErrore = "[" & TipoProcedura.ToString & " - 0000 - LP: " & Right("0000" & LP.ToString, 4) & "] - " & ex.Message
            myPipe.Send(StringaErrore.ToString)
            ' The reader is closed before the rollback, so the rollback does not run with a result
            ' set still pending on the context connection.
            If Not myReader Is Nothing AndAlso Not myReader.IsClosed Then myReader.Close()
            ' The transaction is Nothing when the failure happened before BeginTransaction, for
            ' example while opening the connection. In that case there is nothing to roll back.
            If Not IsNothing(TransazioneSQLExec) Then TransazioneSQLExec.Rollback()
            ' The same ERRORE_001 returned for a reported step failure is returned here. Callers
            ' must read StringaErrore to learn which step was involved and whether the failure was
            ' handled by a step or fell through to this handler.
            Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
        Finally
            ' Finally runs on every exit, including the early Exit Sub and both success paths. By
            ' then the transaction has normally been committed or rolled back, so closing the
            ' connection ends its use for this call.
            If Not ConnessioneSQLExec Is Nothing Then
                ConnessioneSQLExec.Close()
            End If
        End Try
    End Sub

End Class
