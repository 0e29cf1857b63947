' Creates or updates one priority row in ContrattiTipiPriorità for an organization, supplier and
' contract, as a SQL CLR stored procedure. Every step runs on the context connection inside a
' single transaction. It reads the server name and caller SID, then calls LX001 with day- and
' month-derived values and checks its output against a year-derived value. It then requires the
' Configurazione flag to be false and checks the organization's home server, the supplier and the
' contract before it inserts or updates. Success commits with Ritorno 1 (insert) or 2 (update);
' every other outcome rolls back with a negative code.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server
Imports LanleRix.Database.Funzioni_di_conversione
Imports LanleRix.Database.AAA_Funzioni_Visual_Basic

Partial Public Class StoredProcedures

  ''' <summary>
  ''' Ritorno and StringaErrore are the only values handed back to the caller. StringaErrore is
  ''' assigned only on the rights-test shortcut and when a step throws, so on validation failures
  ''' such as -3 or -47 only Ritorno carries the outcome.
  ''' </summary>
  <Microsoft.SqlServer.Server.SqlProcedure()> _
  Public Shared Sub SPPrioritàCreaOModifica(<Out()> ByRef Ritorno As SqlTypes.SqlInt32, _
                        <Out()> ByRef StringaErrore As SqlTypes.SqlString, _
                        ByVal SwTestaDirittiEsecuzione As SqlTypes.SqlBoolean, _
                        ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                        ByVal SIDFornitore As SqlTypes.SqlGuid, _
                        ByVal SIDContratto As SqlTypes.SqlGuid, _
                        ByVal SIDPriorità As SqlTypes.SqlGuid, _
                        ByVal DescrizionePriorità As SqlTypes.SqlString, _
                        ByVal SwDisabled As SqlTypes.SqlBoolean, _
                        ByVal MinutiResponse As SqlTypes.SqlInt16, _
                        ByVal MinutiStartProcessing As SqlTypes.SqlInt16, _
                        ByVal MinutiFix As SqlTypes.SqlInt16)

    Dim Conn As SqlConnection
    Dim Rec As SqlDataReader
    Dim DBTransaction As SqlTransaction
    Dim Comm As SqlCommand
    Dim Parametro2 As SqlParameter
    Dim ComandoSQL As String
    Dim OraOdierna As DateTime
    Dim ValoreLong As Integer
    Dim NomeOperatore As String

    ' TipoProced has two roles: its enum name prefixes every error message, and its numeric value
    ' is passed to LX001 as @I_P03.
    Dim TipoProced As TipoProcedura = TipoProcedura.SPPrioritàCreaOModifica
    ' NumLinea is a step counter set just before each database step, so an error message names the
    ' step that failed; Right("0000" & 7, 4) gives "0007".
    Dim NumLinea As Short = 0
    Dim NomeServerCorrente As String
    ' ReDim LogonName(85) gives an 86-byte buffer (indices 0 to 85), but it is replaced wholesale
    ' by the SID read from the server or by the fallback constant.
    Dim LogonName As Byte()
    ' SwAccessoInAggiornamento starts as True, which means writes are blocked; only a
    ' Configurazione row holding false opens the path to the writes.
    Dim SwAccessoInAggiornamento As Boolean
    Dim GUIDOrganizzazione As Guid
    Dim VP1 As Integer
    Dim VP2 As Integer
    Dim ParmVP1 As SqlParameter
    Dim ParmVP2 As SqlParameter
    Dim ParmVP3 As SqlParameter

    ' These defaults matter because NomeServerCorrente stays empty when the organization has no
    ' row, and NomeOperatore stays empty when the first query returns nothing.
    NomeServerCorrente = "" : ReDim LogonName(85)
    SwAccessoInAggiornamento = True
    NomeOperatore = ""

    ' Canale di messaggistica verso l'esterno
    Dim pipe As SqlPipe = SqlContext.Pipe
    ' SwErr is shared by every step: once a step sets it, each later block is skipped and the
    ' matching Else rolls back with Ritorno -1.
    Dim SwErr As Boolean
    Comm = Nothing
    Rec = Nothing

    Try
      ' When only execution rights are being tested, the procedure returns 23 at once, before any
      ' connection or transaction exists; Finally then finds Conn still Nothing.
      If SwTestaDirittiEsecuzione = True Then
        StringaErrore = ""
        Ritorno = 23

        Exit Sub
      End If

      ' The time is captured once, so the LX001 inputs, the year check and DataModifica all use
      ' the same instant.
      OraOdierna = Date.Now
      ' VP1 and VP2 depend only on the current day and month, folded through the shared constants;
      ' they are the LX001 inputs whose output is checked later.
      VP1 = (DatePart(DateInterval.Day, OraOdierna) * MOLTIPLICATORE) Mod DIVISORE1
      VP2 = (DatePart(DateInterval.Month, OraOdierna) * MOLTIPLICATORE) Mod DIVISORE2

      ' At most 255 characters of the description reach the insert or update; a shorter value
      ' passes through unchanged.
      DescrizionePriorità = Left(DescrizionePriorità, 255)
      ' The context connection runs in the caller's session. Because a local transaction is begun
      ' on it, each command built below must have its Transaction set, or SqlClient refuses to
      ' execute it.
      Conn = New SqlConnection("context connection=true") : Conn.Open()
      DBTransaction = Conn.BeginTransaction()

      ' One row gives the server name (column 0) and the SID of the original login (column 1). The
      ' SID later becomes SIDOperatoreModifica.
      ComandoSQL = "select @@servername, suser_sid(original_login())"
      Comm = New SqlCommand(ComandoSQL, Conn) : Comm.Transaction = DBTransaction
      '
      NumLinea = 1
      ' Each step uses this pattern: catch locally, set SwErr, build the tagged message and send
      ' it through the pipe. Control then falls to the matching Else, which rolls back.
      Try
        Rec = Comm.ExecuteReader()
      Catch ExcErrLettAccesso As Exception
        SwErr = True
        StringaErrore = "[" & TipoProced.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ExcErrLettAccesso.Message
        pipe.Send(StringaErrore.ToString)
      End Try
      '
      If SwErr = False Then
        With Rec
          If .HasRows Then
            .Read()
            ' NomeOperatore actually holds the upper-cased, trimmed server name, which is later
            ' compared with the organization's HomeServer.
            NomeOperatore = UCase(Trim(.GetString(0)))    ' org. Server, ora FORNITORE
            Try
              ' If suser_sid yields NULL, the value is DBNull and the cast throws, so the fixed
              ' binary constant is used instead.
              LogonName = CType(.GetValue(1), Byte())
            Catch ExcConvLogonName1 As Exception
              LogonName = StringToBinary("0x010100000000000512000000")
            End Try
          End If
          ' The reader must be closed before the next command runs, because the context connection
          ' allows only one open reader at a time.
          .Close()
        End With
        '
        NumLinea = 2
        Try
          ' LX001 is executed as a stored procedure on the same transaction. Its result gates
          ' everything that follows.
          Comm = New SqlCommand("LX001", Conn)
          Comm.CommandType = System.Data.CommandType.StoredProcedure
          Comm.Transaction = DBTransaction
          '
        Catch ExcErrAperturaSPAccesso As Exception
          SwErr = True
          StringaErrore = "[" & TipoProced.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ExcErrAperturaSPAccesso.Message
          pipe.Send(StringaErrore.ToString)
        End Try
        '
        If SwErr = False Then
          ' There are three integer inputs (VP1, VP2, the procedure type) and one integer output,
          ' @O_P04, read back after execution.
          ComandoSQL = "@I_P01" : ParmVP1 = Comm.Parameters.Add(ComandoSQL, SqlDbType.Int) : ParmVP1.Value = VP1 : ParmVP1.Direction = ParameterDirection.Input
          ComandoSQL = "@I_P02" : ParmVP2 = Comm.Parameters.Add(ComandoSQL, SqlDbType.Int) : ParmVP2.Value = VP2 : ParmVP2.Direction = ParameterDirection.Input
          ComandoSQL = "@I_P03" : Parametro2 = Comm.Parameters.Add(ComandoSQL, SqlDbType.Int) : Parametro2.Value = TipoProced : Parametro2.Direction = ParameterDirection.Input
          ComandoSQL = "@O_P04" : ParmVP3 = Comm.Parameters.Add(ComandoSQL, SqlDbType.Int) : ParmVP3.Direction = ParameterDirection.Output
          '
          NumLinea = 3
          Try
            Comm.ExecuteNonQuery()
            '
          Catch ExcErrEsecuzioneSPAccesso As Exception
            SwErr = True
            StringaErrore = "[" & TipoProced.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ExcErrEsecuzioneSPAccesso.Message
            pipe.Send(StringaErrore.ToString)
          End Try
          '
          If SwErr = False Then
            ' The output is accepted only if it equals the year of OraOdierna run through
            ' MOLTIPLICATORE and DIVISORECORRETTO; any other value ends with Ritorno -3.
            ValoreLong = CType(ParmVP3.Value, Integer)
            '
            If ValoreLong = (DatePart(DateInterval.Year, OraOdierna) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then
              '
              ' Correzione x SQL2005
              ComandoSQL = "select InAggiornamento from Configurazione"
              ' Only the first row of Configurazione is read. A NULL InAggiornamento makes
              ' GetBoolean throw, which lands in the outer Catch with -1.
              Comm = New SqlCommand(ComandoSQL, Conn) : Comm.Transaction = DBTransaction
              NumLinea = 4

              Try
                Rec = Comm.ExecuteReader()
              Catch ExcErrLettConfig As Exception
                SwErr = True
                StringaErrore = "[" & TipoProced.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ExcErrLettConfig.Message
                pipe.Send(StringaErrore.ToString)
              End Try
              '
              If SwErr = False Then
                With Rec
                  If .HasRows Then
                    .Read()
                    SwAccessoInAggiornamento = .GetBoolean(0)
                  Else
                    ' A missing configuration row counts as "in update", so the procedure ends
                    ' with -4.
                    SwAccessoInAggiornamento = True
                  End If
                  .Close()
                End With
                '
                ' Test Accesso in Aggiornamento
                '
                If SwAccessoInAggiornamento = False Then
                  ' Before each lookup GUIDOrganizzazione is reset to GUID_NULLO. A query that
                  ' returns no row leaves it null, so the equality test that follows fails without
                  ' a separate check.
                  GUIDOrganizzazione = GUID_NULLO
                  ComandoSQL = "select SIDOrganizzazione, HomeServer"
                  ComandoSQL &= " from Organizzazioni"
                  ComandoSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                  Comm = New SqlCommand(ComandoSQL, Conn) : Comm.Transaction = DBTransaction
                  NumLinea = 5

                  Try
                    Rec = Comm.ExecuteReader()
                  Catch ExcErrLettOrg As Exception
                    SwErr = True
                    StringaErrore = "[" & TipoProced.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ExcErrLettOrg.Message
                    pipe.Send(StringaErrore.ToString)
                  End Try
                  '
                  If SwErr = False Then
                    With Rec
                      If .HasRows Then
                        .Read()
                        ' A NULL HomeServer would make GetString throw, ending in the outer Catch
                        ' with Ritorno -1.
                        GUIDOrganizzazione = .GetGuid(0)
                        NomeServerCorrente = UCase(Trim(.GetString(1)))    ' org. Server, ora FORNITORE
                      End If
                      .Close()
                    End With
                    '
                    If GUIDOrganizzazione = SIDOrganizzazione And SIDOrganizzazione <> GUID_NULLO Then    ' Controllo Competenza
                      ' The organization must exist and must not be the null GUID (otherwise -5).
                      ' Its HomeServer must then match this server after trim and upper-casing, or
                      ' be blank (otherwise -6). For example, HomeServer "srv1 " becomes "SRV1"
                      ' and matches @@servername "srv1".
                      If NomeServerCorrente = NomeOperatore Or Trim(NomeServerCorrente) = "" Then
                        '
                        ' Controllo Organizzazione - Fornitore
                        '
                        GUIDOrganizzazione = GUID_NULLO
                        ' The supplier must belong to the organization; no matching row gives
                        ' Ritorno -47.
                        ComandoSQL = "select SIDOrganizzazione"
                        ComandoSQL &= " from Fornitori"
                        ComandoSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        ComandoSQL &= "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
                        Comm = New SqlCommand(ComandoSQL, Conn) : Comm.Transaction = DBTransaction
                        NumLinea = 6

                        Try
                          Rec = Comm.ExecuteReader()
                        Catch ExcErrLettFornitori As Exception
                          SwErr = True
                          StringaErrore = "[" & TipoProced.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ExcErrLettFornitori.Message
                          pipe.Send(StringaErrore.ToString)
                        End Try
                        '
                        If SwErr = False Then
                          With Rec
                            If .HasRows Then
                              .Read()
                              GUIDOrganizzazione = .GetGuid(0)
                            End If
                            .Close()
                          End With
                          '
                          If GUIDOrganizzazione = SIDOrganizzazione Then
                            '
                            ' Controllo Organizzazione - Fornitore - Contratto
                            '
                            GUIDOrganizzazione = GUID_NULLO
                            ' The contract must belong to that organization and supplier; no
                            ' matching row gives Ritorno -10.
                            ComandoSQL = "select SIDOrganizzazione"
                            ComandoSQL &= " from Contratti"
                            ComandoSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            ComandoSQL &= "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
                            ComandoSQL &= "   and SIDContratto = '" & SIDContratto.ToString & "'"
                            Comm = New SqlCommand(ComandoSQL, Conn) : Comm.Transaction = DBTransaction
                            NumLinea = 7

                            Try
                              Rec = Comm.ExecuteReader()
                            Catch ExcErrLettContratti As Exception
                              SwErr = True
                              StringaErrore = "[" & TipoProced.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ExcErrLettContratti.Message
                              pipe.Send(StringaErrore.ToString)
                            End Try
                            '
                            If SwErr = False Then
                              With Rec
                                If .HasRows Then
                                  .Read()
                                  GUIDOrganizzazione = .GetGuid(0)
                                End If
                                .Close()
                              End With
                              '
                              If GUIDOrganizzazione = SIDOrganizzazione Then
                                ' A null SIDPriorità selects the insert path. The new GUID stays
                                ' local because the parameter is ByVal, so the caller learns only
                                ' Ritorno 1.
                                If SIDPriorità = GUID_NULLO Then

                                  ' NUOVA Priorita

                                  SIDPriorità = Guid.NewGuid()

                                  ' The insert stores the priority under its three parent keys
                                  ' plus audit columns. The operator is the login SID rendered by
                                  ' BinaryToSQLString, and the time is OraOdierna rendered by
                                  ' TimeToSQLString.
                                  ComandoSQL = "insert into ContrattiTipiPriorità"
                                  ComandoSQL &= "  (SIDOrganizzazione, SIDFornitore, SIDContratto, SIDPriorità, DescrizionePriorità, SwDisabled,"
                                  ComandoSQL &= "  MinutiResponse, MinutiStartProcessing, MinutiFix,"
                                  ComandoSQL &= "  SIDOperatoreModifica, DataModifica)"
                                  ComandoSQL &= " values ('" & SIDOrganizzazione.ToString & "',"
                                  ComandoSQL &= " '" & SIDFornitore.ToString & "',"
                                  ComandoSQL &= " '" & SIDContratto.ToString & "',"
                                  ComandoSQL &= " '" & SIDPriorità.ToString & "',"
                                  ComandoSQL &= " '" & FormattaStringaPerQuerySQL(DescrizionePriorità.ToString) & "',"
                                  ' ToSqlByte turns the boolean into the 0/1 value written to
                                  ' SwDisabled; the same conversion is used in the update.
                                  ComandoSQL &= SwDisabled.ToSqlByte.ToString & ","
                                  ComandoSQL &= MinutiResponse.ToString & ","
                                  ComandoSQL &= MinutiStartProcessing.ToString & ","
                                  ComandoSQL &= MinutiFix.ToString & ","
                                  ComandoSQL &= BinaryToSQLString(LogonName) & ","
                                  ComandoSQL &= TimeToSQLString(OraOdierna) & ")"
                                  Comm = New SqlCommand(ComandoSQL, Conn) : Comm.Transaction = DBTransaction
                                  NumLinea = 8

                                  Try
                                    Comm.ExecuteNonQuery()
                                  Catch ExcErrAggPriorità As Exception
                                    SwErr = True
                                    StringaErrore = "[" & TipoProced.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ExcErrAggPriorità.Message
                                    pipe.Send(StringaErrore.ToString)
                                  End Try
                                  '
                                  If SwErr = False Then
                                    '
                                    DBTransaction.Commit() : Ritorno = 1
                                  Else
                                    ' A failed insert rolls back the whole transaction, so none of
                                    ' the earlier reads leave state behind.
                                    DBTransaction.Rollback() : Ritorno = -1
                                  End If
                                Else

                                  ' Modifica Priorità esistente

                                  GUIDOrganizzazione = GUID_NULLO
                                  ' Before updating, the priority must already exist under the
                                  ' same organization, supplier and contract. A missing row gives
                                  ' -8 rather than -1, so callers can tell "not found" from an
                                  ' execution error.
                                  ComandoSQL = "select SIDOrganizzazione"
                                  ComandoSQL &= " from ContrattiTipiPriorità"
                                  ComandoSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                  ComandoSQL &= "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
                                  ComandoSQL &= "   and SIDContratto = '" & SIDContratto.ToString & "'"
                                  ComandoSQL &= "   and SIDPriorità = '" & SIDPriorità.ToString & "'"
                                  Comm = New SqlCommand(ComandoSQL, Conn) : Comm.Transaction = DBTransaction
                                  NumLinea = 9

                                  Try
                                    Rec = Comm.ExecuteReader()
                                  Catch ExcErrLettPriorità As Exception
                                    SwErr = True
                                    StringaErrore = "[" & TipoProced.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ExcErrLettPriorità.Message
                                    pipe.Send(StringaErrore.ToString)
                                  End Try
                                  '
                                  If SwErr = False Then
                                    With Rec
                                      If .HasRows Then
                                        .Read()
                                        GUIDOrganizzazione = .GetGuid(0)
                                      End If
                                      .Close()
                                    End With
                                    '
                                    If GUIDOrganizzazione = SIDOrganizzazione Then
                                      ' The update rewrites every editable column and the two
                                      ' audit columns. The four key columns appear only in the
                                      ' WHERE clause, so a priority cannot be moved to another
                                      ' contract.
                                      ComandoSQL = "update ContrattiTipiPriorità"
                                      ComandoSQL &= " set DescrizionePriorità = '" & FormattaStringaPerQuerySQL(DescrizionePriorità.ToString) & "',"
                                      ComandoSQL &= "   SwDisabled = " & SwDisabled.ToSqlByte.ToString & ","
                                      ComandoSQL &= "   MinutiResponse = " & MinutiResponse.ToString & ","
                                      ComandoSQL &= "   MinutiStartProcessing = " & MinutiStartProcessing.ToString & ","
                                      ComandoSQL &= "   MinutiFix = " & MinutiFix.ToString & ","
                                      ComandoSQL &= "   SIDOperatoreModifica = " & BinaryToSQLString(LogonName) & ","
                                      ComandoSQL &= "   DataModifica = " & TimeToSQLString(OraOdierna)
                                      ComandoSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                      ComandoSQL &= "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
                                      ComandoSQL &= "   and SIDContratto = '" & SIDContratto.ToString & "'"
                                      ComandoSQL &= "   and SIDPriorità = '" & SIDPriorità.ToString & "'"
                                      Comm = New SqlCommand(ComandoSQL, Conn) : Comm.Transaction = DBTransaction

                                      NumLinea = 10

                                      Try
                                        Comm.ExecuteNonQuery()
                                      Catch ExcErrAggPriorità As Exception
                                        SwErr = True
                                        StringaErrore = "[" & TipoProced.ToString & " - " & Right("0000" & NumLinea.ToString, 4) & "] - " & ExcErrAggPriorità.Message
                                        pipe.Send(StringaErrore.ToString)
                                      End Try
                                      '
                                      If SwErr = False Then
                                        '
                                        DBTransaction.Commit() : Ritorno = 2
                                      Else
                                        ' Ritorno -1 here means the update statement itself threw;
                                        ' its message has already been sent through the pipe.
                                        DBTransaction.Rollback() : Ritorno = -1
                                      End If
                                      '
                                    Else
                                      DBTransaction.Rollback() : Ritorno = -8
                                    End If
                                  Else
                                    ' Reaching this branch means the existence check threw, as
                                    ' opposed to returning no row (-8).
                                    DBTransaction.Rollback() : Ritorno = -1
                                  End If
                                  '
                                End If
                                '
                              Else
                                ' Errore Accesso Dati
                                DBTransaction.Rollback() : Ritorno = -10
                              End If
                            Else
                              DBTransaction.Rollback() : Ritorno = -1
                            End If
                          Else
                            DBTransaction.Rollback() : Ritorno = -47
                          End If
                        Else
                          DBTransaction.Rollback() : Ritorno = -1
                        End If
                      Else
                        DBTransaction.Rollback() : Ritorno = -6
                      End If
                    Else
                      DBTransaction.Rollback() : Ritorno = -5
                    End If
                  Else
                    DBTransaction.Rollback() : Ritorno = -1
                  End If
                Else
                  ' -4 means Configurazione reports the database as being updated, or has no row;
                  ' nothing was written.
                  DBTransaction.Rollback() : Ritorno = -4
                End If
                '
              Else
                DBTransaction.Rollback() : Ritorno = -1
              End If
            Else
              ' A mismatch between LX001's output and the expected year value rejects the call
              ' before any table is read.
              DBTransaction.Rollback() : Ritorno = -3
            End If
          Else
            DBTransaction.Rollback() : Ritorno = -1
          End If
          '
        Else
          DBTransaction.Rollback() : Ritorno = -1
        End If
        '
      Else
        ' The first query failed, so no reader was left open and only the rollback is needed.
        DBTransaction.Rollback() : Ritorno = -1
      End If

    Catch ExcErr0 As Exception
      ' Errors not caught by a step land here. The "0000 - LP:" prefix marks them apart from step
      ' errors, while NumLinea still shows the last step reached.
      StringaErrore = "[" & TipoProced.ToString & " - 0000 - LP: " & Right("0000" & NumLinea.ToString, 4) & "] - " & ExcErr0.Message
      pipe.Send(StringaErrore.ToString)
      ' An open reader is closed first, because the connection cannot roll back while a reader is
      ' still active on it.
      If Not Rec Is Nothing AndAlso Not Rec.IsClosed Then Rec.Close()
      ' The transaction is Nothing when the failure happened before BeginTransaction, such as
      ' while opening the connection, so there is nothing to roll back.
      If Not DBTransaction Is Nothing Then
        DBTransaction.Rollback()
      End If
      Ritorno = -1
    Finally
      ' The connection is closed on every path: success, each rollback branch and the outer Catch.
      ' Conn is still Nothing only after the rights-test shortcut or a failure before it was
      ' created.
      If Not Conn Is Nothing Then
        Conn.Close()
      End If
    End Try
    '
  End Sub

End Class
