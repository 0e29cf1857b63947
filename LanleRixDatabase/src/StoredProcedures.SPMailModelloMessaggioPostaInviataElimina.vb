' Two SQL CLR stored procedures delete mail configuration rows inside one transaction on the
' caller's context connection: one removes message-template rows that match six key columns, the
' other removes sent-mail rows chosen by a message category. Both run the same chain of steps:
' read the server name, call LX001 with values derived from today's day and month and from the
' procedure's enum value, compare its output with a year-derived value, and read the
' InAggiornamento flag from Configurazione. Only when every step passes do they run the delete and
' commit. Each step sets LP so that error text names the failing step, and every failure rolls
' back and leaves a negative code in Ritorno.
Option Strict On
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server
Imports LanleRix.Database.Funzioni_di_conversione

Partial Public Class StoredProcedures

#Region " Costanti "

#End Region ' Costanti

  ''' <summary>
  ''' Deletes the ConfigurazioneMailModelliMessaggio rows whose TipoEvento, TipoOggetto, TipoInvio,
  ''' SIDOrganizzazione, SIDFornitore and SIDContratto all equal the arguments. Ritorno is 23 for a
  ''' rights test, 6 after a commit, -3 when the LX001 output does not match, -4 when an update is
  ''' in progress or Configurazione has no row, -8 when no row matches, and -1 for any other
  ''' failure. StringaErrore carries the error text or, on success, the query text.
  ''' </summary>
  <SqlProcedure()> _
  Public Shared Sub SPMailModelloMessaggioElimina(ByRef Ritorno As SqlInt32, _
                                                  ByRef StringaErrore As SqlString, _
                                                  ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
                                                  ByVal TipoEvento As SqlByte, _
                                                  ByVal TipoOggetto As SqlByte, _
                                                  ByVal TipoInvio As SqlByte, _
                                                  ByVal SIDOrganizzazione As SqlGuid, _
                                                  ByVal SIDFornitore As SqlGuid, _
                                                  ByVal SIDContratto As SqlGuid)
    ' The enum value goes to LX001 as @I_P03, and its name prefixes every error message.
    Dim NomeStoredProcedure As TipoProcedura = TipoProcedura.SPMailModelloMessaggioElimina
    Dim SQLString As String
    Dim SQLTran As SqlTransaction
    Dim SQLStringValori As String
    Dim SQLCmd As SqlCommand = Nothing
    Dim SQLCnn As SqlConnection = Nothing

    Dim Data As Date

    Dim SQLParam1 As SqlParameter
    Dim SQLParam2 As SqlParameter
    Dim SQLParam3 As SqlParameter

    Dim SQLReader As SqlDataReader = Nothing
    Dim NomeParametro As String
    Dim SQLOutParameter As SqlParameter
    Dim Parametro1 As Integer
    Dim Parametro2 As Integer
    ' LP records the step reached (1 server name, 2 LX001 setup, 3 LX001 run, 4 configuration
    ' read, 5 count, 6 delete), so both the per-step messages and the outer handler can report
    ' where the failure happened.
    Dim LP As Short = 0 ' Local Progress
    Dim AggiornamentoInCorso As Boolean = True
    Dim ValoreRitorno As Integer
    Dim SIDCurrent As String = ""
    Dim PD As SqlPipe = SqlContext.Pipe
    Dim Errore As Boolean


    Dim w_NumeroRecord As Integer
    Try
      '-----------------------------------------------------------------------------------------------------------------
      ' inizializzazione variabili standard  LX00
      '-----------------------------------------------------------------------------------------------------------------
      If SwTestaDirittiEsecuzione = True Then
        ' The rights test returns before any connection is opened, so nothing is read or changed;
        ' the caller only sees 23 in Ritorno and an empty StringaErrore.
        StringaErrore = "" ' serve per il test dei diritti
        Ritorno = 23
        Exit Sub
      End If

      ' estrazione data/ora corrente
      Data = Date.Now
      ' Both inputs depend only on the current day and month. For example, on 15 March Parametro1
      ' is (15 * MOLTIPLICATORE) Mod DIVISORE1 and Parametro2 is (3 * MOLTIPLICATORE) Mod
      ' DIVISORE2. The same Data is reused for the year check after LX001, so all three values
      ' come from one timestamp.
      Parametro1 = (DatePart(DateInterval.Day, Data) * MOLTIPLICATORE) Mod DIVISORE1
      Parametro2 = (DatePart(DateInterval.Month, Data) * MOLTIPLICATORE) Mod DIVISORE2

      ' The context connection runs in the calling session inside SQL Server; the Finally block
      ' closes it on every path.
      SQLCnn = New SqlConnection("context connection=true")
      SQLCnn.Open()
      ' Every later command is bound to this transaction, so the delete only becomes permanent
      ' through the single Commit, after all checks have passed.
      SQLTran = SQLCnn.BeginTransaction

      SQLString = "select @@servername"
      '-----------------------------------------------------------------
      SQLCmd = New SqlCommand(SQLString, SQLCnn)
      ' inizio transazione
      SQLCmd.Transaction = SQLTran

      LP = 1
      Errore = False
      Try
        ' A failure here is caught locally: Errore stops the chain, and the message is sent
        ' through the pipe as "[SPMailModelloMessaggioElimina - 0001] - ...", with Right padding
        ' the step number to four digits.
        SQLReader = SQLCmd.ExecuteReader
      Catch ex As Exception
        Errore = True
        StringaErrore = "[" & NomeStoredProcedure.ToString & " - " & Right("0000" & CStr(LP), 4) & "] - " & ex.Message
        PD.Send(StringaErrore.ToString)
      End Try
      If Errore = False Then
        With SQLReader
          If .HasRows Then
            .Read()
            SIDCurrent = UCase(Trim(.GetString(0)))
          End If
        End With
        ' The reader is closed before the next command runs on the same connection.
        SQLReader.Close()
        LP = 2
        Errore = False
        Try
          ' LX001 is run as a stored procedure with three Int inputs and one Int output, and its
          ' result gates every step after it.
          SQLCmd = New SqlCommand("LX001", SQLCnn)
          SQLCmd.CommandType = CommandType.StoredProcedure
          '-----------------------------------------------------------------------------------------------------------------
          ' inizio transazione
          SQLCmd.Transaction = SQLTran
        Catch ex As Exception
          Errore = True
          StringaErrore = "[" & NomeStoredProcedure.ToString & " - " & Right("0000" & CStr(LP), 4) & "] - " & ex.Message
          PD.Send(StringaErrore.ToString)
        End Try
        If Errore = False Then
          NomeParametro = "@I_P01"
          ' Parameter names must match those LX001 declares: @I_P01 takes the day-based value and
          ' @I_P02 the month-based value.
          SQLParam2 = SQLCmd.Parameters.Add(NomeParametro, SqlDbType.Int)
          SQLParam2.Value = Parametro1
          SQLParam2.Direction = ParameterDirection.Input
          NomeParametro = "@I_P02"
          SQLParam3 = SQLCmd.Parameters.Add(NomeParametro, SqlDbType.Int)
          SQLParam3.Value = Parametro2
          SQLParam3.Direction = ParameterDirection.Input

          ' aggiunge il parametro di input
          NomeParametro = "@I_P03"
          SQLParam1 = SQLCmd.Parameters.Add(NomeParametro, SqlDbType.Int)
          SQLParam1.Value = NomeStoredProcedure
          SQLParam1.Direction = ParameterDirection.Input

          '-----------------------------------------------------------------------------------------------------------------
          ' aggiunge il parametro di output
          NomeParametro = "@O_P04"
          ' @O_P04 is written by LX001 and read back only after ExecuteNonQuery returns.
          SQLOutParameter = SQLCmd.Parameters.Add(NomeParametro, SqlDbType.Int)
          SQLOutParameter.Direction = ParameterDirection.Output

          'lancia l'operazione
          LP = 3
          Errore = False
          Try
            SQLCmd.ExecuteNonQuery()
          Catch ex As Exception
            Errore = True
            StringaErrore = "[" & NomeStoredProcedure.ToString & " - " & Right("0000" & CStr(LP), 4) & "] - " & ex.Message
            PD.Send(StringaErrore.ToString)
          End Try
          If Errore = False Then
            '-----------------------------------------------------------------------------------------------------------------
            ' rilegge il parametro di output
            ValoreRitorno = CInt(SQLOutParameter.Value)
            ' The output must equal (current year * MOLTIPLICATORE) Mod DIVISORECORRETTO; any
            ' other value rolls back with -3. If the output comes back NULL, CInt throws and the
            ' outer handler returns -1.
            If ValoreRitorno = ((DatePart(DateInterval.Year, Data) * MOLTIPLICATORE) Mod (DIVISORECORRETTO)) Then
              '-----------------------------------------------------------------------------------------------------------------
              ' Lettura configurazione
              '-----------------------------------------------------------------------------------------------------------------
              SQLString = "select InAggiornamento from Configurazione"
              SQLCmd = New SqlCommand(SQLString, SQLCnn)
              ' inizio transazione
              SQLCmd.Transaction = SQLTran
              LP = 4
              Errore = False
              Try
                SQLReader = SQLCmd.ExecuteReader
              Catch ex As Exception
                Errore = True
                StringaErrore = "[" & NomeStoredProcedure.ToString & " - " & Right("0000" & CStr(LP), 4) & "] - " & ex.Message
                PD.Send(StringaErrore.ToString)
              End Try
              If Errore = False Then
                With SQLReader
                  If .HasRows Then
                    .Read()
                    ' GetBoolean throws on a NULL InAggiornamento, and that ends in the outer
                    ' handler with -1.
                    AggiornamentoInCorso = .GetBoolean(0)
                  Else
                    ' preso un pò a cazzo. in qualche modo devo decidere :-)
                    AggiornamentoInCorso = True
                  End If
                End With
                SQLReader.Close()
                ' Work goes on only when the flag is False; True, or an empty Configurazione,
                ' rolls back with -4.
                If Not AggiornamentoInCorso Then
                  ' Key values are joined into the text as literals, the three SqlByte values as
                  ' numbers and the GUIDs in quotes; for example, TipoEvento 2 gives " where
                  ' TipoEvento = 2". The delete below repeats the same six conditions, so a change
                  ' to one must be made to the other.
                  SQLString = "select count(*)"
                  SQLString += " from ConfigurazioneMailModelliMessaggio"
                  SQLString += " where TipoEvento = " & TipoEvento.ToString
                  SQLString += "   and TipoOggetto = " & TipoOggetto.ToString
                  SQLString += "   and TipoInvio = " & TipoInvio.ToString
                  SQLString += "   and SIDOrganizzazione = " & "'" & SIDOrganizzazione.ToString & "'"
                  SQLString += "   and SIDFornitore = " & "'" & SIDFornitore.ToString & "'"
                  SQLString += "   and SIDContratto = " & "'" & SIDContratto.ToString & "'"

                  ' segnala query da eseguire
                  SQLStringValori = SQLString

                  SQLCmd = New SqlCommand(SQLString, SQLCnn)
                  ' inizio transazione
                  SQLCmd.Transaction = SQLTran
                  LP = 5
                  Errore = False
                  Try
                    SQLReader = SQLCmd.ExecuteReader
                  Catch ex As Exception
                    Errore = True
                    StringaErrore = "[" & NomeStoredProcedure.ToString & " - " & Right("0000" & CStr(LP), 4) & "] - " & ex.Message
                    PD.Send(StringaErrore.ToString)
                  End Try
                  If Errore = False Then
                    With SQLReader
                      If .HasRows Then
                        .Read()
                        ' count(*) always returns one row here; if it did not, w_NumeroRecord
                        ' would keep its default 0 and lead to -8.
                        w_NumeroRecord = .GetInt32(0)
                      End If
                    End With
                    SQLReader.Close()
                    SQLReader = Nothing
                    ' With no matching row nothing is deleted and the transaction rolls back with
                    ' -8, so a "not found" result is distinct from a failure (-1).
                    If w_NumeroRecord > 0 Then
                      '-----------------------------------------------------------------------------------------------------------------
                      ' Eliminazione record su ConfigurazioneMailModelliMessaggio
                      '-----------------------------------------------------------------------------------------------------------------
                      SQLString = "delete from ConfigurazioneMailModelliMessaggio"
                      SQLString += " where TipoEvento = " & TipoEvento.ToString
                      SQLString += "   and TipoOggetto = " & TipoOggetto.ToString
                      SQLString += "   and TipoInvio = " & TipoInvio.ToString
                      SQLString += "   and SIDOrganizzazione = " & "'" & SIDOrganizzazione.ToString & "'"
                      SQLString += "   and SIDFornitore = " & "'" & SIDFornitore.ToString & "'"
                      SQLString += "   and SIDContratto = " & "'" & SIDContratto.ToString & "'"

                      SQLCmd = New SqlCommand(SQLString, SQLCnn)
                      ' inizio transazione
                      SQLCmd.Transaction = SQLTran
                      LP = 6
                      Errore = False
                      Try
                        SQLCmd.ExecuteNonQuery()
                      Catch ex As Exception
                        Errore = True
                        StringaErrore = "[" & NomeStoredProcedure.ToString & " - " & Right("0000" & CStr(LP), 4) & "] - " & ex.Message
                        PD.Send(StringaErrore.ToString)
                      End Try
                      If Errore = False Then
                        ' messaggio per log
                        StringaErrore = SQLStringValori
                        ' On success both StringaErrore and the pipe carry the count query text
                        ' rather than the delete text; the two share the same where clause.
                        PD.Send(SQLStringValori)

                        ' The commit happens only after the log message is sent; Ritorno 6 marks
                        ' success.
                        SQLTran.Commit()
                        Ritorno = 6
                      Else
                        SQLTran.Rollback()
                        Ritorno = -1
                      End If
                    Else
                      SQLTran.Rollback()
                      Ritorno = -8
                    End If
                  Else
                    SQLTran.Rollback()
                    Ritorno = -1
                  End If
                Else
                  SQLTran.Rollback()
                  Ritorno = -4
                End If
              Else
                SQLTran.Rollback()
                Ritorno = -1
              End If
            Else
              SQLTran.Rollback()
              Ritorno = -3
            End If
          Else
            SQLTran.Rollback()
            Ritorno = -1
          End If
        Else
          SQLTran.Rollback()
          Ritorno = -1
        End If
      Else
        SQLTran.Rollback()
        Ritorno = -1
      End If
    Catch ex As Exception
      ' Catches whatever the per-step handlers do not, such as a failure in Open or
      ' BeginTransaction or a type error on a read value. The text adds " - 0000 - LP: ", so a
      ' failure at step 4 reads "[SPMailModelloMessaggioElimina - 0000 - LP: 0004] - ...".
      StringaErrore = "[" & NomeStoredProcedure.ToString & " - " & "0000" & " - LP: " & Right("0000" & CStr(LP), 4) & "] - " & ex.Message
      PD.Send(StringaErrore.ToString)
      ' The reader is closed before the rollback so that the connection has no open reader when
      ' the rollback is issued. SQLTran is still Nothing if the failure came before
      ' BeginTransaction.
      If Not SQLReader Is Nothing AndAlso Not SQLReader.IsClosed Then SQLReader.Close()
      If Not (SQLTran Is Nothing) Then SQLTran.Rollback()
      Ritorno = -1
    Finally
      ' Closing here releases the context connection after a commit, after each handled failure
      ' and after the outer handler.
      If Not (SQLCnn Is Nothing) Then SQLCnn.Close()
    End Try
  End Sub

  ''' <summary>
  ''' Deletes rows from ConfigurazioneMailPostaInviata chosen by TipoMessaggiDaEliminare, after the
  ''' same server-name, LX001 and configuration checks as SPMailModelloMessaggioElimina. Ritorno is
  ''' 23 for a rights test, 6 after a commit, -3 on an LX001 mismatch, -4 when an update is in
  ''' progress, and -1 otherwise. There is no "not found" code, because deleting zero rows still
  ''' commits.
  ''' </summary>
  <SqlProcedure()> _
  Public Shared Sub SPMailPostaInviataElimina(ByRef Ritorno As SqlInt32, _
                                              ByRef StringaErrore As SqlString, _
                                              ByVal SwTestaDirittiEsecuzione As SqlBoolean, _
                                              ByVal TipoMessaggiDaEliminare As SqlByte)
    Dim NomeStoredProcedure As TipoProcedura = TipoProcedura.SPMailPostaInviataElimina
    Dim SQLString As String
    Dim SQLTran As SqlTransaction
    Dim SQLCmd As SqlCommand = Nothing
    Dim SQLCnn As SqlConnection = Nothing

    Dim Data As Date

    Dim SQLParam1 As SqlParameter
    Dim SQLParam2 As SqlParameter
    Dim SQLParam3 As SqlParameter

    Dim SQLReader As SqlDataReader = Nothing
    Dim NomeParametro As String
    Dim SQLOutParameter As SqlParameter
    Dim Parametro1 As Integer
    Dim Parametro2 As Integer
    ' Steps here run from 1 to 5, and step 5 is the delete itself.
    Dim LP As Short = 0 ' Local Progress
    Dim AggiornamentoInCorso As Boolean = True
    Dim ValoreRitorno As Integer
    Dim SIDCurrent As String = ""
    Dim PD As SqlPipe = SqlContext.Pipe
    Dim Errore As Boolean
    Dim MySID() As Byte = New Byte(0 To 85) {}
    Dim ClausolaWhere As String


    Try
      '-----------------------------------------------------------------------------------------------------------------
      ' inizializzazione variabili standard  LX00
      '-----------------------------------------------------------------------------------------------------------------
      If SwTestaDirittiEsecuzione = True Then
        ' As in the template delete, the rights test returns 23 before any connection is opened.
        StringaErrore = "" ' serve per il test dei diritti
        Ritorno = 23
        Exit Sub
      End If

      ' estrazione data/ora corrente
      Data = Date.Now
      ' These are the same day- and month-derived inputs for LX001 as in
      ' SPMailModelloMessaggioElimina.
      Parametro1 = (DatePart(DateInterval.Day, Data) * MOLTIPLICATORE) Mod DIVISORE1
      Parametro2 = (DatePart(DateInterval.Month, Data) * MOLTIPLICATORE) Mod DIVISORE2

      SQLCnn = New SqlConnection("context connection=true")
      SQLCnn.Open()
      SQLTran = SQLCnn.BeginTransaction

      ' Column 0 is the server name and column 1 is the SID of the original login of the session.
      SQLString = "select @@servername, suser_sid(original_login())"
      '-----------------------------------------------------------------
      SQLCmd = New SqlCommand(SQLString, SQLCnn)
      ' inizio transazione
      SQLCmd.Transaction = SQLTran

      LP = 1
      Errore = False
      Try
        SQLReader = SQLCmd.ExecuteReader
      Catch ex As Exception
        Errore = True
        StringaErrore = "[" & NomeStoredProcedure.ToString & " - " & Right("0000" & CStr(LP), 4) & "] - " & ex.Message
        PD.Send(StringaErrore.ToString)
      End Try
      If Errore = False Then
        With SQLReader
          If .HasRows Then
            .Read()
            SIDCurrent = .GetString(0).Trim.ToUpper
            ' If column 1 cannot be cast to Byte(), for example when it is NULL, the fixed value
            ' from StringToBinary is used instead, so this read never stops the chain.
            Try
              MySID = CType(.GetValue(1), Byte())
            Catch ex As Exception
              MySID = StringToBinary("0x010100000000000512000000")
            End Try
          End If
        End With
        SQLReader.Close()
        LP = 2
        Errore = False
        Try
          ' LX001 gets the same parameter set as in the template delete; only @I_P03 differs,
          ' through the enum value.
          SQLCmd = New SqlCommand("LX001", SQLCnn)
          SQLCmd.CommandType = CommandType.StoredProcedure
          '-----------------------------------------------------------------------------------------------------------------
          ' inizio transazione
          SQLCmd.Transaction = SQLTran
        Catch ex As Exception
          Errore = True
          StringaErrore = "[" & NomeStoredProcedure.ToString & " - " & Right("0000" & CStr(LP), 4) & "] - " & ex.Message
          PD.Send(StringaErrore.ToString)
        End Try
        If Errore = False Then
          NomeParametro = "@I_P01"
          SQLParam2 = SQLCmd.Parameters.Add(NomeParametro, SqlDbType.Int)
          SQLParam2.Value = Parametro1
          SQLParam2.Direction = ParameterDirection.Input
          NomeParametro = "@I_P02"
          SQLParam3 = SQLCmd.Parameters.Add(NomeParametro, SqlDbType.Int)
          SQLParam3.Value = Parametro2
          SQLParam3.Direction = ParameterDirection.Input

          ' aggiunge il parametro di input
          NomeParametro = "@I_P03"
          SQLParam1 = SQLCmd.Parameters.Add(NomeParametro, SqlDbType.Int)
          SQLParam1.Value = NomeStoredProcedure
          SQLParam1.Direction = ParameterDirection.Input

          '-----------------------------------------------------------------------------------------------------------------
          ' aggiunge il parametro di output
          NomeParametro = "@O_P04"
          SQLOutParameter = SQLCmd.Parameters.Add(NomeParametro, SqlDbType.Int)
          SQLOutParameter.Direction = ParameterDirection.Output

          'lancia l'operazione
          LP = 3
          Errore = False
          Try
            SQLCmd.ExecuteNonQuery()
          Catch ex As Exception
            Errore = True
            StringaErrore = "[" & NomeStoredProcedure.ToString & " - " & Right("0000" & CStr(LP), 4) & "] - " & ex.Message
            PD.Send(StringaErrore.ToString)
          End Try
          If Errore = False Then
            '-----------------------------------------------------------------------------------------------------------------
            ' rilegge il parametro di output
            ValoreRitorno = CInt(SQLOutParameter.Value)
            ' The output is checked against the year-derived value from the same Data; a mismatch
            ' rolls back with -3.
            If ValoreRitorno = ((DatePart(DateInterval.Year, Data) * MOLTIPLICATORE) Mod (DIVISORECORRETTO)) Then
              '-----------------------------------------------------------------------------------------------------------------
              ' Lettura configurazione
              '-----------------------------------------------------------------------------------------------------------------
              SQLString = "select InAggiornamento from Configurazione"
              SQLCmd = New SqlCommand(SQLString, SQLCnn)
              ' inizio transazione
              SQLCmd.Transaction = SQLTran
              LP = 4
              Errore = False
              Try
                SQLReader = SQLCmd.ExecuteReader
              Catch ex As Exception
                Errore = True
                StringaErrore = "[" & NomeStoredProcedure.ToString & " - " & Right("0000" & CStr(LP), 4) & "] - " & ex.Message
                PD.Send(StringaErrore.ToString)
              End Try
              If Errore = False Then
                With SQLReader
                  If .HasRows Then
                    .Read()
                    ' A NULL flag makes GetBoolean throw, which ends in the outer handler with -1.
                    AggiornamentoInCorso = .GetBoolean(0)
                  Else
                    ' preso un pò a cazzo. in qualche modo devo decidere :-)
                    AggiornamentoInCorso = True
                  End If
                End With
                SQLReader.Close()
                ' The delete runs only when Configurazione reports no update in progress;
                ' otherwise the transaction rolls back with -4.
                If Not AggiornamentoInCorso Then
                  '-----------------------------------------------------------------------------------------------------------------
                  ' Eliminazione record su ConfigurazioneMailPostaInviata
                  '-----------------------------------------------------------------------------------------------------------------
                  SQLString = "delete from ConfigurazioneMailPostaInviata"
                  ' A value that matches no case gets a where clause that matches no row, so
                  ' nothing is deleted.
                  Select Case CByte(TipoMessaggiDaEliminare)
                    ' A NULL TipoMessaggiDaEliminare throws on CByte and ends in the outer handler
                    ' with -1. TUTTI_I_MESSAGGI leaves the statement without a where clause, so
                    ' every row in the table is deleted.
                    Case TipoMessaggioPostaInviata.TUTTI_I_MESSAGGI
                      ClausolaWhere = ""
                    Case TipoMessaggioPostaInviata.MESSAGGI_INVIATI
                      ' SwMessaggioInviato is compared with 1 and 0, so only rows with exactly
                      ' those values are picked by these two cases.
                      ClausolaWhere = " where SwMessaggioInviato = 1"
                    Case TipoMessaggioPostaInviata.MESSAGGI_NON_INVIATI
                      ClausolaWhere = " where SwMessaggioInviato = 0"
                    Case TipoMessaggioPostaInviata.MESSAGGI_NON_INVIATI_CON_ERRORE
                      ' Rows whose StringaErrore is NULL do not match, because NULL <> '' is not
                      ' true in SQL; only unsent rows with non-blank error text are removed.
                      ClausolaWhere = " where SwMessaggioInviato = 0 and ltrim(rtrim(StringaErrore)) <> ''"
                    Case Else
                      ClausolaWhere = " where 1 = 0"
                  End Select
                  SQLString += ClausolaWhere
                  SQLCmd = New SqlCommand(SQLString, SQLCnn)
                  ' inizio transazione
                  SQLCmd.Transaction = SQLTran
                  LP = 5
                  Errore = False
                  Try
                    ' The number of rows deleted is not checked, so removing zero rows still
                    ' commits with 6.
                    SQLCmd.ExecuteNonQuery()
                  Catch ex As Exception
                    Errore = True
                    StringaErrore = "[" & NomeStoredProcedure.ToString & " - " & Right("0000" & CStr(LP), 4) & "] - " & ex.Message
                    PD.Send(StringaErrore.ToString)
                  End Try
                  If Errore = False Then
                    ' Commit is reached only after every check and the delete have succeeded.
                    SQLTran.Commit()
                    Ritorno = 6
                  Else
                    SQLTran.Rollback()
                    Ritorno = -1
                  End If
                Else
                  SQLTran.Rollback()
                  Ritorno = -4
                End If
              Else
                SQLTran.Rollback()
                Ritorno = -1
              End If
            Else
              SQLTran.Rollback()
              Ritorno = -3
            End If
          Else
            SQLTran.Rollback()
            Ritorno = -1
          End If
        Else
          SQLTran.Rollback()
          Ritorno = -1
        End If
      Else
        SQLTran.Rollback()
        Ritorno = -1
      End If
    Catch ex As Exception
      ' The outer handler works as in the template delete: a failure at step 2, for example, reads
      ' "[SPMailPostaInviataElimina - 0000 - LP: 0002] - ...", followed by the rollback and -1.
      StringaErrore = "[" & NomeStoredProcedure.ToString & " - " & "0000" & " - LP: " & Right("0000" & CStr(LP), 4) & "] - " & ex.Message
      PD.Send(StringaErrore.ToString)
      If Not SQLReader Is Nothing AndAlso Not SQLReader.IsClosed Then SQLReader.Close()
      If Not (SQLTran Is Nothing) Then SQLTran.Rollback()
      Ritorno = -1
    Finally
      ' The connection is closed here on every path, including the early rights-test exit, where
      ' SQLCnn is still Nothing and is skipped.
      If Not (SQLCnn Is Nothing) Then SQLCnn.Close()
    End Try
  End Sub

End Class
