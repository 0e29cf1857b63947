' Two SQL Server CLR stored procedures let a connector append a numbered line to its log and
' change its TCP port, each inside one transaction on the in-process context connection. Both run
' the same gates in order: an early exit that only confirms execution rights, a read of the
' caller's SID, a call to LX001 whose output mask must match a year-derived value, and a check of
' Configurazione.InAggiornamento. Only then do they touch AggiornamentoConnettori. Each step sets
' PassoSQL before it runs, so any error text sent through SqlPipe carries the failing step number.
' A failed step sets SwErrore, and the nested Else branches roll back and choose the CodiciErrore
' value returned in Ritorno.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures

    ''' <summary>
    ''' Appends one log line for a connector. The next line number comes from
    ''' AggiornamentoConnettori.UltimaRigaLog, which is written back incremented, and the line is
    ''' inserted into AggiornamentoLog with the caller's SID. The update and the insert commit
    ''' together or not at all. Example: if UltimaRigaLog holds 41, the counter becomes 42 and the
    ''' new row gets NumeroRiga 42. If no counter row matches the GUID and server name, nothing is
    ''' written and Ritorno is ERRORE_143.
    ''' </summary>
    <SqlProcedure()> _
    Public Shared Sub SPConnettoreLogAggiungiLinea(<Out()> ByRef Ritorno As SqlInt32, <Out()> ByRef StringaErrore As SqlString, ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
                                                   ByVal GUIDConnettore As SqlGuid, ByVal NomeServerConnettore As SqlString, ByVal CodiceRiga As SqlByte, ByVal RigaLog As SqlString, _
                                                   ByVal TipoOggetto As SqlByte, ByVal NomeOggetto As SqlString)


        ' =================================================
        ' NOME SP: SPConnettoreLogAggiungiLinea
        ' =================================================

        Dim TipoProc As TipoProcedura = TipoProcedura.SPConnettoreLogAggiungiLinea

        ' Comm is replaced at every step. Each new command gets Tr assigned because SqlClient
        ' refuses to run a command on a connection with a pending local transaction unless the
        ' command is enlisted in it.
        Dim Comm As SqlCommand

        Dim Conn As SqlConnection
        Dim Tr As SqlTransaction


        Dim OraComando As DateTime

        ' These four parameters are bound to LX001. ParSettimana carries the month mask, not a
        ' week value.
        Dim ParGiorno As SqlParameter
        Dim ParSettimana As SqlParameter
        Dim ParTipoProc As SqlParameter
        Dim ParMask As SqlParameter


        Dim MioErrore As String
        Dim NomeCampo As String


        Dim MascheraGiorno As Integer
        Dim MascheraMese As Integer
        Dim ValoreMaschera As Integer
        Dim StringaSQL As String
        Dim SwErrore As Boolean
        ' Linea receives the caller's SID bytes, which end up in the SIDOperatore column. The
        ' array allocated at start is kept only if the SID query returns no row.
        Dim Linea As Byte()
        Dim SwConfigurazioneInAggiornamento As Boolean
        ' UltimaRiga is a Long because the counter is read with GetInt64, so UltimaRigaLog must be
        ' a bigint column.
        Dim UltimaRiga As Long
        Dim Pipe As SqlPipe
        Dim PassoSQL As Short

        ' SwRigaInsertLog turns True when no counter row exists for the connector. On that path
        ' nothing is inserted and the procedure reports the connector as not registered.
        Dim SwRigaInsertLog As Boolean

        PassoSQL = 0
        MioErrore = ""
        ' SwConfigurazioneInAggiornamento starts True, so any path that does not read a False
        ' value from Configurazione is treated as "database being updated".
        SwConfigurazioneInAggiornamento = True

        SwRigaInsertLog = False
        ReDim Linea(85)
        ' Pipe sends error text back to the calling session as messages. SqlContext.Pipe is only
        ' available while the code runs as a CLR procedure inside SQL Server.
        Pipe = SqlContext.Pipe
        Comm = Nothing
        Dim Dr As SqlDataReader = Nothing
        StringaSQL = ""
        NomeCampo = ""

        Try

            ' ------------------------------
            ' VERIFICA SE L'UTENTE CHIAMANTE
            ' ALTRI SPs HA DIRITTI DI ESECUZIONE
            ' ------------------------------
            If SwTestaDirittiEsecuzione = True Then
                ' When the caller only asks whether it may execute the procedure, it returns
                ' CODICE_023 before any connection is opened. Conn stays Nothing, so the Finally
                ' block has nothing to dispose.
                StringaErrore = ""
                Ritorno = CodiciErrore.CODICE_023_Diritti_esecuzione_verificati_correttamente
                Exit Sub
            End If

            ' OraComando is captured once. The day and month masks, the year check and the
            ' DataRiga value all then use the same instant, even if the call runs across midnight.
            OraComando = System.DateTime.Now()

            ' Each mask is a date part times MOLTIPLICATORE, reduced modulo its own divisor. On
            ' the 15th, @I_P01 receives (15 * MOLTIPLICATORE) Mod DIVISORE1.
            MascheraGiorno = (DatePart(DateInterval.Day, OraComando) * MOLTIPLICATORE) Mod DIVISORE1
            MascheraMese = (DatePart(DateInterval.Month, OraComando) * MOLTIPLICATORE) Mod DIVISORE2


            ' -----------------------------
            ' NORMALIZZAZIONE   VARIABILI
            ' -----------------------------

            NomeServerConnettore = Strings.Left(Strings.UCase(Trim(NomeServerConnettore.ToString)), 100)
            ' RigaLog is rebuilt from its string form before being bound as the @RigaLog parameter
            ' of the insert.
            RigaLog = RigaLog.ToString()

            ' ==============================
            ' APERTURA CONNESSIONE AL DB
            ' ==============================
            Conn = New SqlConnection("context connection=true")
            ' The context connection reuses the caller's session. A single transaction covers the
            ' SID read, the LX001 call, the counter update and the log insert, so a failure
            ' anywhere leaves the counter unchanged.
            Conn.Open()
            Tr = Conn.BeginTransaction()


            ' ---------------------------------------------------------
            ' LEGGO IL SID DELL'UTENTE CHE VUOLE ESEGUIRE 
            ' LA SP
            ' ---------------------------------------------------------

            StringaSQL = "select suser_sid(original_login())"

            ' original_login() returns the login that opened the session even after an EXECUTE AS
            ' context switch. The SID recorded with the log line is therefore the one that started
            ' the call chain.
            Comm = New SqlCommand(StringaSQL, Conn)
            Comm.Transaction = Tr
            PassoSQL = 1

            Try
                ' Only execution errors are caught here. SwErrore makes every following block
                ' skip, and the outermost Else rolls back with ERRORE_001.
                Dr = Comm.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                ' The step number is left-padded to four digits. PassoSQL 1 gives Right("00001",
                ' 4) = "0001", producing text such as "[SPConnettoreLogAggiungiLinea - 0001] -
                ' message".
                StringaErrore = "[" & TipoProc.ToString & " - " & Strings.Right("0000" & PassoSQL.ToString, 4) & "] - " & ex.Message
                Pipe.Send(StringaErrore.ToString)
            End Try

            If SwErrore = False Then

                With Dr

                    If .HasRows = True Then

                        .Read()

                        Try
                            ' When suser_sid returns NULL, GetValue yields DBNull, and assigning
                            ' that to a Byte array throws. The Catch then substitutes a fixed
                            ' value built by StringToBinary, so the insert always has a SID to
                            ' write.
                            Linea = .GetValue(0)
                        Catch ex As Exception
                            Linea = StringToBinary("0x010100000000000512000000")
                        End Try

                    End If

                    ' The reader must be closed before the next command runs. The context
                    ' connection does not support multiple active result sets, so an open reader
                    ' would make the LX001 call fail.
                    .Close()

                End With

                ' --------------------------------------------
                ' Controllo della chiave di licenza
                ' --------------------------------------------
                PassoSQL = 2
                Try
                    ' LX001 is called as a stored procedure on the same connection and
                    ' transaction. If building the command fails, the outer Else branch returns
                    ' ERRORE_001.
                    Comm = New SqlCommand("LX001", Conn)
                    Comm.CommandType = CommandType.StoredProcedure
                    Comm.Transaction = Tr
                Catch ex As Exception
                    SwErrore = True
                    StringaErrore = "[" & TipoProc.ToString & " - " & Strings.Right("0000" & PassoSQL.ToString(), 4) & "] - " & ex.Message
                    Pipe.Send(StringaErrore.ToString)
                End Try

                If SwErrore = False Then

                    ' =================================================================
                    ' SPECIFICO I PARAMETRI DI INPUT E OUTPUT PER L'ESECUZIONE NELLA SP
                    ' =================================================================

                    NomeCampo = "@I_P01"
                    With Comm.Parameters
                        ' Parameter names must match those declared by LX001. Only @O_P04 is read
                        ' back.
                        ParGiorno = .Add(NomeCampo, SqlDbType.Int)
                        ParGiorno.Value = MascheraGiorno
                        ParGiorno.Direction = ParameterDirection.Input
                    End With

                    NomeCampo = "@I_P02"
                    With Comm.Parameters
                        ParSettimana = .Add(NomeCampo, SqlDbType.Int)
                        ParSettimana.Value = MascheraMese
                        ParSettimana.Direction = ParameterDirection.Input
                    End With

                    NomeCampo = "@I_P03"
                    With Comm.Parameters
                        ParTipoProc = .Add(NomeCampo, SqlDbType.Int)
                        ' The procedure's own TipoProcedura value is passed, so LX001 receives
                        ' which procedure is asking.
                        ParTipoProc.Value = TipoProc
                        ParTipoProc.Direction = ParameterDirection.Input
                    End With

                    NomeCampo = "@O_P04"
                    With Comm.Parameters
                        ' @O_P04 is output-only. Its value is available only after ExecuteNonQuery
                        ' returns.
                        ParMask = .Add(NomeCampo, SqlDbType.Int)
                        ParMask.Direction = ParameterDirection.Output
                    End With


                    ' ---------------------------------
                    ' ESECUZIONE DELLA SP DI VERIFICA 
                    ' DELLA CHIAVE DI LICENZA
                    ' ---------------------------------

                    PassoSQL = 3
                    Try
                        Comm.ExecuteNonQuery()
                    Catch ex As Exception
                        SwErrore = True
                        StringaErrore = "[" & TipoProc.ToString & " - " & Strings.Right("0000" & PassoSQL.ToString, 4) & "] - " & ex.Message
                        Pipe.Send(StringaErrore.ToString)
                    End Try

                    If SwErrore = False Then

                        ' The returned mask must equal (year * MOLTIPLICATORE) Mod
                        ' DIVISORECORRETTO for the same OraComando; any other value yields
                        ' ERRORE_003. If LX001 leaves the output NULL, the CType conversion throws
                        ' and the outer Catch reports step 0003.
                        ValoreMaschera = CType(ParMask.Value, Integer)

                        ' -----------------------------------------
                        ' Controllo se ValoreMaschera è corretto 
                        ' e se chiave di licenza è autentica 
                        ' -----------------------------------------
                        If ValoreMaschera = _
                           ((DatePart(DateInterval.Year, OraComando) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then


                            ' ==============================================
                            ' SE SIAMO QUI SIAMO SEICURI CHE L'ADDETTO HA
                            ' TUTTI I PERMESSI PER POTER ESEGUIRE LA 
                            ' PROCEDURA
                            ' ==============================================

                            StringaSQL = "select InAggiornamento from Configurazione"

                            ' Configurazione is read inside the same transaction, so the flag is
                            ' checked on the session that will do the writes.
                            Comm = New SqlCommand(StringaSQL, Conn)
                            Comm.Transaction = Tr
                            PassoSQL = 4

                            Try
                                Dr = Comm.ExecuteReader
                            Catch ex As Exception
                                SwErrore = True
                                StringaErrore = "[" & TipoProc.ToString & " - " & Strings.Right("0000" & PassoSQL.ToString, 4) & "] - " & ex.Message
                                Pipe.Send(StringaErrore.ToString)
                            End Try

                            If SwErrore = False Then

                                With Dr

                                    ' --------------------------------------------
                                    ' VERIFICO SE LA CONFIGURAZIONE E' IN
                                    ' AGGIORNAMENTO, SE LO E' NON POSSO ESEGUIRE
                                    ' UNA DELETE O UNA INSERT/UPDATE, ALTRIMENTI
                                    ' SI ARRIVA AL DEADLOCK SUL DB
                                    ' --------------------------------------------
                                    If .HasRows = True Then

                                        .Read()

                                        ' Only the first row's InAggiornamento value is used. A
                                        ' NULL value makes GetBoolean throw, and the outer Catch
                                        ' handles it.
                                        SwConfigurazioneInAggiornamento = .GetBoolean(0)

                                    Else
                                        ' An empty Configurazione table blocks the operation
                                        ' exactly as an update in progress would, returning
                                        ' ERRORE_004.
                                        SwConfigurazioneInAggiornamento = True
                                    End If

                                    .Close()

                                End With

                                If SwConfigurazioneInAggiornamento = False Then


                                    ' updlock keeps the counter row locked until the commit, so a
                                    ' second call for the same connector waits and reads the
                                    ' counter this call writes.
                                    stringaSQL = "select UltimaRigaLog"
                                    stringaSQL = stringaSQL & " from AggiornamentoConnettori with (updlock)"
                                    ' The GUID is placed in the text as its canonical string form.
                                    ' The server name is passed as a parameter that is already
                                    ' trimmed, upper-cased and cut to 100 characters.
                                    stringaSQL = stringaSQL & " where GUIDConnettore = '" & GUIDConnettore.ToString & "'"
                                    stringaSQL = stringaSQL & "   and upper(NomeServerConnettore) = @NomeServerConnettore"

                                    Comm = New SqlCommand(StringaSQL, Conn)
                                    Comm.Transaction = Tr
                                    Comm.Parameters.AddWithValue("@NomeServerConnettore", NomeServerConnettore.ToString)
                                    PassoSQL = 5

                                    Try
                                        ' A row found here stays locked until Commit or Rollback.
                                        ' The increment that follows is based on a value no other
                                        ' caller can change meanwhile.
                                        Dr = Comm.ExecuteReader
                                    Catch ex As Exception
                                        SwErrore = True
                                        StringaErrore = "[" & TipoProc.ToString & " - " & Strings.Right("0000" & PassoSQL.ToString, 4) & "] - " & ex.Message
                                        Pipe.Send(StringaErrore.ToString)
                                    End Try

                                    If SwErrore = False Then

                                        With Dr

                                            If .HasRows = True Then

                                                .Read()

                                                ' Only the first matching row is used. A NULL
                                                ' UltimaRigaLog makes GetInt64 throw, which ends in
                                                ' the outer Catch with "LP: 0005".
                                                UltimaRiga = .GetInt64(0)

                                            Else
                                                ' No counter row means the connector is not
                                                ' registered; the Else branch rolls back and returns
                                                ' ERRORE_143.
                                                SwRigaInsertLog = True
                                            End If

                                            .Close()

                                        End With

                                        If SwRigaInsertLog = False Then

                                            UltimaRiga = UltimaRiga + 1

                                            StringaSQL = "update AggiornamentoConnettori"
                                            ' The new counter value is written into the statement
                                            ' as digits; only the server name is a bound
                                            ' parameter.
                                            StringaSQL = StringaSQL & " set UltimaRigaLog = " & UltimaRiga
                                            StringaSQL = StringaSQL & " where GUIDConnettore = '" & GUIDConnettore.ToString & "'"
                                            ' This filter trims and upper-cases both sides, while
                                            ' the preceding select compares only
                                            ' upper(NomeServerConnettore).
                                            StringaSQL = StringaSQL & "   and upper(ltrim(rtrim(NomeServerConnettore))) = upper(ltrim(rtrim(@NomeServerConnettore)))"

                                            Comm = New SqlCommand(StringaSQL, Conn)
                                            Comm.Transaction = Tr
                                            Comm.Parameters.AddWithValue("@NomeServerConnettore", NomeServerConnettore.ToString)
                                            PassoSQL = 6

                                            Try
                                                ' The select above already found and locked the row,
                                                ' so this update targets it. An update matching no
                                                ' rows would not raise an error here.
                                                Comm.ExecuteNonQuery()
                                            Catch ex As Exception
                                                SwErrore = True
                                                StringaErrore = "[" & TipoProc.ToString & " - " & Strings.Right("0000" & PassoSQL.ToString, 4) & "] - " & ex.Message
                                                Pipe.Send(StringaErrore.ToString)
                                            End Try

                                            If SwErrore = False Then

                                                ' The column list and the values list must stay in
                                                ' the same order. GUID, line number, CodiceRiga and
                                                ' TipoOggetto go in as literals, DataRiga comes from
                                                ' TimeToSQLString(OraComando), SIDOperatore from
                                                ' BinaryToSQLString(Linea), and the three text
                                                ' fields are parameters.
                                                StringaSQL = "insert into AggiornamentoLog"
                                                StringaSQL = StringaSQL & " (GUIDConnettore, NomeServerConnettore, NumeroRiga, DataRiga,"
                                                StringaSQL = StringaSQL & "   CodiceRiga, RigaLog, TipoOggetto, NomeOggetto, SIDOperatore)"
                                                StringaSQL = StringaSQL & " values ('" & GUIDConnettore.ToString & "',"
                                                StringaSQL = StringaSQL & " @NomeServerConnettore,"
                                                StringaSQL = StringaSQL & UltimaRiga.ToString & ","
                                                StringaSQL = StringaSQL & TimeToSQLString(OraComando) & ","
                                                StringaSQL = StringaSQL & CodiceRiga.ToString & ","
                                                StringaSQL = StringaSQL & " @RigaLog,"
                                                StringaSQL = StringaSQL & TipoOggetto.ToString & ","
                                                StringaSQL = StringaSQL & " @NomeOggetto,"
                                                StringaSQL = StringaSQL & BinaryToSQLString(Linea) & ")"

                                                Comm = New SqlCommand(StringaSQL, Conn)
                                                Comm.Transaction = Tr
                                                Comm.Parameters.AddWithValue("@NomeServerConnettore", NomeServerConnettore.ToString.Trim)
                                                Comm.Parameters.AddWithValue("@RigaLog", RigaLog.ToString)
                                                Comm.Parameters.AddWithValue("@NomeOggetto", NomeOggetto.ToString)
                                                PassoSQL = 7

                                                Try
                                                    Comm.ExecuteNonQuery()
                                                Catch ex As Exception
                                                    SwErrore = True
                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Strings.Right("0000" & PassoSQL.ToString, 4) & "] - " & ex.Message
                                                    Pipe.Send(StringaErrore.ToString)
                                                End Try

                                                If SwErrore = False Then
                                                    ' Commit is reached only when every step succeeded.
                                                    ' It also releases the updlock taken on the counter
                                                    ' row, unblocking any waiting call for the same
                                                    ' connector.
                                                    Tr.Commit()
                                                    Ritorno = CodiciErrore.CODICE_021_Comando_eseguito_correttamente
                                                Else
                                                    ' A failed insert rolls back the counter update too,
                                                    ' so the next call reuses the same line number.
                                                    Tr.Rollback()
                                                    Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                                                End If

                                            Else
                                                Tr.Rollback()
                                                Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                                            End If

                                        Else

                                            Tr.Rollback()

                                            Ritorno = CodiciErrore.ERRORE_143_Il_connettore_non_è_registrato_nel_database

                                        End If

                                    Else
                                        Tr.Rollback()
                                        Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                                    End If

                                Else
                                    Tr.Rollback()

                                    Ritorno = CodiciErrore.ERRORE_004_Database_in_fase_di_aggiornamento

                                End If

                            Else
                                Tr.Rollback()
                                Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                            End If

                        Else
                            Tr.Rollback()
                            Ritorno = CodiciErrore.ERRORE_003_La_demo_è_scaduta
                        End If

                    Else
                        Tr.Rollback()
                        Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                    End If

                Else
                    Tr.Rollback()
                    Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                End If

            Else
                Tr.Rollback()
                Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
            End If


        Catch ex As Exception

            ' Unexpected exceptions are reported with "0000" plus the last step reached. A failure
            ' while reading the counter after step 5 gives "[SPConnettoreLogAggiungiLinea - 0000 -
            ' LP: 0005] - message".
            StringaErrore = "[" & TipoProc.ToString & " - 0000 - LP: " & Strings.Right("0000" & PassoSQL.ToString, 4) & "] - " & ex.Message
            Pipe.Send(StringaErrore.ToString)

            ' The open reader is closed before the rollback so the connection is free to run it.
            If Not Dr Is Nothing AndAlso Not Dr.IsClosed Then Dr.Close()
            ' Tr is still Nothing when the failure happened before BeginTransaction, for example
            ' when Open throws.
            If Tr Is Nothing = False Then
                Tr.Rollback()
            End If

            Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando

        Finally
            If Not Conn Is Nothing Then
                ' Dispose closes the context connection on every path that opened it, whether the
                ' transaction was committed or rolled back.
                Conn.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Sets PortaTCP for a registered connector after the same rights, license mask and
    ''' update-state gates. A port outside 0 to 65535 returns ERRORE_140 and an unknown GUID and
    ''' server pair returns ERRORE_143, each without writing. A successful update commits and
    ''' returns CODICE_002.
    ''' </summary>
    <SqlProcedure()> _
    Public Shared Sub SPConnettoreModificaPorta(<Out()> ByRef Ritorno As SqlInt32, <Out()> ByRef StringaErrore As SqlString, ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
                                                ByVal GUIDConnettore As SqlGuid, ByVal NomeServerConnettore As SqlString, ByVal PortaTCP As SqlInt32)


        ' =================================================
        ' NOME SP: SPConnettoreModificaPorta
        ' =================================================

        Dim TipoProc As TipoProcedura = TipoProcedura.SPConnettoreModificaPorta

        Dim Comm As SqlCommand

        Dim Conn As SqlConnection
        Dim Tr As SqlTransaction


        Dim OraComando As DateTime

        Dim ParGiorno As SqlParameter
        Dim ParSettimana As SqlParameter
        Dim ParTipoProc As SqlParameter
        Dim ParMask As SqlParameter


        ' NomeServerConfigurato stays empty when no connector row matches, so the comparison with
        ' the requested name fails and ERRORE_143 is returned.
        Dim NomeServerConfigurato As String
        Dim NomeCampo As String


        Dim MascheraGiorno As Integer
        Dim MascheraMese As Integer
        Dim ValoreMaschera As Integer
        Dim StringaSQL As String
        Dim SwErrore As Boolean
        Dim Linea(85) As Byte
        Dim SwConfigurazioneInAggiornamento As Boolean
        Dim NomeServerLetto As String
        Dim Pipe As SqlPipe
        Dim PassoSQL As Short

        PassoSQL = 0
        NomeServerConfigurato = ""
        SwConfigurazioneInAggiornamento = True


        NomeServerLetto = ""
        Pipe = SqlContext.Pipe
        Comm = Nothing
        Dim Dr As SqlDataReader = Nothing
        StringaSQL = ""
        NomeCampo = ""

        Try

            ' ------------------------------
            ' VERIFICA SE L'UTENTE CHIAMANTE
            ' ALTRI SPs HA DIRITTI DI ESECUZIONE
            ' ------------------------------
            If SwTestaDirittiEsecuzione = True Then
                StringaErrore = ""
                Ritorno = CodiciErrore.CODICE_023_Diritti_esecuzione_verificati_correttamente
                Exit Sub
            End If

            ' The name is trimmed, upper-cased and cut to 100 characters before any comparison, so
            ' "  srv01 " is looked up as "SRV01".
            NomeServerConnettore = Strings.Left(Strings.UCase(Trim(NomeServerConnettore.ToString)), 100)

            OraComando = System.DateTime.Now()

            MascheraGiorno = (DatePart(DateInterval.Day, OraComando) * MOLTIPLICATORE) Mod DIVISORE1
            MascheraMese = (DatePart(DateInterval.Month, OraComando) * MOLTIPLICATORE) Mod DIVISORE2


            ' ==============================
            ' APERTURA CONNESSIONE AL DB
            ' ==============================
            Conn = New SqlConnection("context connection=true")
            Conn.Open()
            Tr = Conn.BeginTransaction()


            ' ---------------------------------------------------------
            ' LEGGO IL NOME DEL SERVER E IL SID DELL'UTENTE CHE VUOLE
            ' ESEGUIRE LA SP
            ' ---------------------------------------------------------

            StringaSQL = "select @@servername, suser_sid(original_login())"

            Comm = New SqlCommand(StringaSQL, Conn)
            Comm.Transaction = Tr
            PassoSQL = 1

            Try
                Dr = Comm.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                StringaErrore = "[" & TipoProc.ToString & " - " & Strings.Right("0000" & PassoSQL.ToString, 4) & "] - " & ex.Message
                Pipe.Send(StringaErrore.ToString)
            End Try

            If SwErrore = False Then

                With Dr

                    If .HasRows = True Then

                        .Read()

                        NomeServerLetto = Strings.UCase(Trim(.GetString(0)))

                        Try
                            ' The SID is in column 1 here because column 0 holds @@servername. A
                            ' NULL SID falls back to the same fixed value as in the log procedure.
                            Linea = .GetValue(1)
                        Catch ex As Exception
                            Linea = StringToBinary("0x010100000000000512000000")
                        End Try

                    End If

                    .Close()

                End With

                ' --------------------------------------------
                ' Controllo della chiave di licenza
                ' --------------------------------------------
                PassoSQL = 2
                Try
                    Comm = New SqlCommand("LX001", Conn)
                    Comm.CommandType = CommandType.StoredProcedure
                    Comm.Transaction = Tr
                Catch ex As Exception
                    SwErrore = True
                    StringaErrore = "[" & TipoProc.ToString & " - " & Strings.Right("0000" & PassoSQL.ToString, 4) & "] - " & ex.Message
                    Pipe.Send(StringaErrore.ToString)
                End Try

                If SwErrore = False Then

                    ' =================================================================
                    ' SPECIFICO I PARAMETRI DI INPUT E OUTPUT PER L'ESECUZIONE NELLA SP
                    ' =================================================================

                    NomeCampo = "@I_P01"
                    With Comm.Parameters
                        ParGiorno = .Add(NomeCampo, SqlDbType.Int)
                        ParGiorno.Value = MascheraGiorno
                        ParGiorno.Direction = ParameterDirection.Input
                    End With

                    NomeCampo = "@I_P02"
                    With Comm.Parameters
                        ParSettimana = .Add(NomeCampo, SqlDbType.Int)
                        ParSettimana.Value = MascheraMese
                        ParSettimana.Direction = ParameterDirection.Input
                    End With

                    NomeCampo = "@I_P03"
                    With Comm.Parameters
                        ParTipoProc = .Add(NomeCampo, SqlDbType.Int)
                        ParTipoProc.Value = TipoProc
                        ParTipoProc.Direction = ParameterDirection.Input
                    End With

                    NomeCampo = "@O_P04"
                    With Comm.Parameters
                        ParMask = .Add(NomeCampo, SqlDbType.Int)
                        ParMask.Direction = ParameterDirection.Output
                    End With


                    ' ---------------------------------
                    ' ESECUZIONE DELLA SP DI VERIFICA 
                    ' DELLA CHIAVE DI LICENZA
                    ' ---------------------------------

                    PassoSQL = 3
                    Try
                        Comm.ExecuteNonQuery()
                    Catch ex As Exception
                        SwErrore = True
                        StringaErrore = "[" & TipoProc.ToString & " - " & Strings.Right("0000" & PassoSQL.ToString, 4) & "] - " & ex.Message
                        Pipe.Send(StringaErrore.ToString)
                    End Try

                    If SwErrore = False Then

                        ' The mask check is identical to the one in SPConnettoreLogAggiungiLinea.
                        ' A mismatch returns ERRORE_003 without reading Configurazione.
                        ValoreMaschera = CType(ParMask.Value, Integer)

                        ' -----------------------------------------
                        ' Controllo se ValoreMaschera è corretto 
                        ' e se chiave di licenza è autentica 
                        ' -----------------------------------------
                        If ValoreMaschera = _
                           ((DatePart(DateInterval.Year, OraComando) * MOLTIPLICATORE) Mod DIVISORECORRETTO) Then


                            ' ==============================================
                            ' SE SIAMO QUI SIAMO SEICURI CHE L'ADDETTO HA
                            ' TUTTI I PERMESSI PER POTER ESEGUIRE LA 
                            ' PROCEDURA
                            ' ==============================================

                            StringaSQL = "select InAggiornamento from Configurazione"

                            Comm = New SqlCommand(StringaSQL, Conn)
                            Comm.Transaction = Tr
                            PassoSQL = 4

                            Try
                                Dr = Comm.ExecuteReader
                            Catch ex As Exception
                                SwErrore = True
                                StringaErrore = "[" & TipoProc.ToString & " - " & Strings.Right("0000" & PassoSQL.ToString, 4) & "] - " & ex.Message
                                Pipe.Send(StringaErrore.ToString)
                            End Try

                            If SwErrore = False Then

                                With Dr

                                    ' --------------------------------------------
                                    ' VERIFICO SE LA CONFIGURAZIONE E' IN
                                    ' AGGIORNAMENTO, SE LO E' NON POSSO ESEGUIRE
                                    ' UNA DELETE O UNA INSERT/UPDATE, ALTRIMENTI
                                    ' SI ARRIVA AL DEADLOCK SUL DB
                                    ' --------------------------------------------
                                    If .HasRows = True Then

                                        .Read()

                                        ' Only the first row counts. An empty table leaves the
                                        ' flag at True and the request is refused with ERRORE_004.
                                        SwConfigurazioneInAggiornamento = .GetBoolean(0)

                                    Else
                                        SwConfigurazioneInAggiornamento = True
                                    End If

                                    .Close()

                                End With

                                If SwConfigurazioneInAggiornamento = False Then

                                    ' PortaTCP is a SqlInt32, so each comparison yields a
                                    ' SqlBoolean and And combines them. A NULL port gives a Null
                                    ' result, which If treats as false, so it is rejected with
                                    ' ERRORE_140. Example: 8080 passes, while 70000 and -1 are
                                    ' refused.
                                    If (PortaTCP >= 0) And (PortaTCP <= 65535) Then

                                        ' ------------------------------------------------
                                        ' Verifica che il Connettore sia configurato
                                        ' nel DB
                                        ' ------------------------------------------------

                                        NomeServerConfigurato = ""

                                        ' This select takes no updlock. It only confirms the
                                        ' connector is registered before the update.
                                        StringaSQL = "select NomeServerConnettore"
                                        StringaSQL = StringaSQL & " from AggiornamentoConnettori"
                                        StringaSQL = StringaSQL & " where GUIDConnettore = '" & GUIDConnettore.ToString & "'"
                                        StringaSQL = StringaSQL & "   and upper(NomeServerConnettore) = @NomeServerConnettore"

                                        Comm = New SqlCommand(StringaSQL, Conn)
                                        Comm.Transaction = Tr
                                        Comm.Parameters.AddWithValue("@NomeServerConnettore", NomeServerConnettore.ToString)
                                        PassoSQL = 5

                                        Try
                                            Dr = Comm.ExecuteReader
                                        Catch ex As Exception
                                            SwErrore = True
                                            StringaErrore = "[" & TipoProc.ToString & " - " & Strings.Right("0000" & PassoSQL.ToString, 4) & "] - " & ex.Message
                                            Pipe.Send(StringaErrore.ToString)
                                        End Try

                                        If SwErrore = False Then

                                            With Dr

                                                If .HasRows = True Then

                                                    .Read()

                                                    ' The stored name is trimmed and upper-cased so it
                                                    ' can be compared with the normalized input.
                                                    NomeServerConfigurato = Strings.UCase(Trim(.GetString(0)))

                                                End If

                                                .Close()

                                            End With

                                            ' The names are equal only when a row was found;
                                            ' otherwise NomeServerConfigurato is still empty and
                                            ' the branch returns ERRORE_143.
                                            If NomeServerConfigurato = NomeServerConnettore Then

                                                StringaSQL = "update AggiornamentoConnettori"
                                                ' The port is written as digits from
                                                ' SqlInt32.ToString. The range check above
                                                ' guarantees it is between 0 and 65535.
                                                StringaSQL = StringaSQL & " set PortaTCP = " & PortaTCP.ToString
                                                StringaSQL = StringaSQL & " where GUIDConnettore = '" & GUIDConnettore.ToString & "'"
                                                StringaSQL = StringaSQL & "   and upper(NomeServerConnettore) = @NomeServerConnettore"

                                                Comm = New SqlCommand(StringaSQL, Conn)
                                                Comm.Transaction = Tr
                                                Comm.Parameters.AddWithValue("@NomeServerConnettore", NomeServerConnettore.ToString)
                                                PassoSQL = 6

                                                Try
                                                    ' Every row matching the GUID and the upper-cased
                                                    ' name receives the new port.
                                                    Comm.ExecuteNonQuery()
                                                Catch ex As Exception
                                                    SwErrore = True
                                                    StringaErrore = "[" & TipoProc.ToString & " - " & Strings.Right("0000" & PassoSQL.ToString, 4) & "] - " & ex.Message
                                                    Pipe.Send(StringaErrore.ToString)
                                                End Try

                                                If SwErrore = False Then
                                                    ' Commit makes the new port visible to other
                                                    ' sessions; any earlier failure has already rolled
                                                    ' back.
                                                    Tr.Commit()
                                                    Ritorno = CodiciErrore.CODICE_002_Oggetto_modificato_correttamente
                                                Else
                                                    Tr.Rollback()
                                                    Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                                                End If

                                            Else

                                                Tr.Rollback()

                                                Ritorno = CodiciErrore.ERRORE_143_Il_connettore_non_è_registrato_nel_database

                                            End If

                                        Else
                                            Tr.Rollback()
                                            Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                                        End If

                                    Else
                                        Tr.Rollback()
                                        Ritorno = CodiciErrore.ERRORE_140_Valore_della_porta_TCP_errato

                                    End If

                                Else
                                    Tr.Rollback()

                                    Ritorno = CodiciErrore.ERRORE_004_Database_in_fase_di_aggiornamento

                                End If

                            Else
                                Tr.Rollback()
                                Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                            End If

                        Else
                            Tr.Rollback()
                            Ritorno = CodiciErrore.ERRORE_003_La_demo_è_scaduta
                        End If

                    Else
                        Tr.Rollback()
                        Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                    End If

                Else
                    Tr.Rollback()
                    Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                End If

            Else
                Tr.Rollback()
                Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
            End If


        Catch ex As Exception

            ' The same outer handler as in the log procedure reports the last step reached, closes
            ' any open reader, rolls back if a transaction exists and returns ERRORE_001.
            StringaErrore = "[" & TipoProc.ToString & " - 0000 - LP: " & Strings.Right("0000" & PassoSQL.ToString, 4) & "] - " & ex.Message
            Pipe.Send(StringaErrore.ToString)

            If Not Dr Is Nothing AndAlso Not Dr.IsClosed Then Dr.Close()
            If Tr Is Nothing = False Then
                Tr.Rollback()
            End If

            Ritorno = CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando

        Finally
            ' Disposal runs after every path, including the early rights check where Conn is still
            ' Nothing.
            If Not Conn Is Nothing Then
                Conn.Dispose()
            End If
        End Try

    End Sub

End Class
