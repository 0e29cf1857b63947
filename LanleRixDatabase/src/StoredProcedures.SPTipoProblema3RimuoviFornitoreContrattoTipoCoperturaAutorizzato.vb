' Defines a SQL Server CLR stored procedure that deletes one authorized supplier/contract/coverage
' row for a third-level problem type, using a single transaction on the caller's context
' connection. Control moves through a chain of gates: the execution-rights probe, a date-derived
' check against the LX001 procedure, the maintenance flag in Configurazione, the organization and
' home-server checks, existence checks on the problem type, the contract coverage and the
' authorization, and finally the delete. Each failed gate rolls the transaction back and sets its
' own negative Ritorno. A SQL error sets TRNSFALLITA, builds a message tagged with the current
' LivelloProtezione and sends it through SqlContext.Pipe. The delete is committed only when a
' count of problem types whose default supplier, contract and coverage pass
' FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato is the same before and after it.
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures

  ''' <summary>
  ''' The SqlProcedure attribute exposes this Shared Sub as a CLR stored procedure, and the two Out
  ''' ByRef parameters become OUTPUT parameters. Ritorno carries the result code (6 on commit, 23
  ''' for the rights probe, negative otherwise). StringaErrore carries the text of the last error
  ''' sent to the pipe.
  ''' </summary>
  <Microsoft.SqlServer.Server.SqlProcedure()> _
  Public Shared Sub SPTipoProblema3RimuoviFornitoreContrattoTipoCoperturaAutorizzato(<System.Runtime.InteropServices.Out()> ByRef Ritorno As System.Data.SqlTypes.SqlInt32, <System.Runtime.InteropServices.Out()> ByRef StringaErrore As System.Data.SqlTypes.SqlString, ByVal SwTestaDirittiEsecuzione As System.Data.SqlTypes.SqlBoolean, ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema1 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema2 As System.Data.SqlTypes.SqlGuid, ByVal SIDTipoProblema3 As System.Data.SqlTypes.SqlGuid, ByVal SIDFornitore As System.Data.SqlTypes.SqlGuid, ByVal SIDContratto As System.Data.SqlTypes.SqlGuid, ByVal SIDCopertura As System.Data.SqlTypes.SqlGuid)
    ' This enum member is the tag at the start of every error message, and the same member is also
    ' passed to LX001 as @I_P03.
    Dim ThisPrdName As TipoProcedura = TipoProcedura.SPTipoProblema3RimuoviFornitoreContrattoTipoCoperturaAutorizzato


    ' Starts False by VB default. Any inner Catch sets it, and every later step tests it, so after
    ' one failed command the remaining steps are skipped and the matching Else rolls back with -1.
    Dim TRNSFALLITA As Boolean
    ' Holds the one local transaction that every command below joins, so the reads and the delete
    ' see the same data. Each normal path ends in exactly one Commit or Rollback.
    Dim trnCRSR As SqlClient.SqlTransaction = Nothing

    ' Reused for every step: a fresh SqlCommand is assigned before each query, so parameters never
    ' carry over from one query to the next.
    Dim cmdCRSR As SqlClient.SqlCommand = Nothing
    ' Each reader is closed inside its With block before the next command runs, because one
    ' connection can have only one open data reader at a time.
    Dim rdrCRSR As SqlClient.SqlDataReader = Nothing
    Dim cnnCRSR As SqlClient.SqlConnection = Nothing
    ' The pipe sends error text back to the calling client as informational messages, alongside
    ' the StringaErrore output.
    Dim pipe As SqlPipe = SqlContext.Pipe

    Dim txtSQL As String

    ' Read once, so the day, month and year used by the LX001 gate all come from the same instant,
    ' even if the call runs across midnight.
    Dim DataSistema As Date
    ' Receives the organization's HomeServer, upper-cased and trimmed so it can be compared with
    ' s_ComputerName.
    Dim NomeDB As String
    ' The step number embedded in error messages. It is set before each guarded call so that both
    ' the inner messages and the outer Catch report where the failure happened.
    Dim LivelloProtezione As Short

    Dim sTMP As String
    ' Defaults to True, and a missing Configurazione row also leaves it True, so the procedure
    ' proceeds only when the flag is read as False.
    Dim bAggiornamento As Boolean

    ' Reset to GUID_NULLO before each lookup. If a query returns no row, it keeps GUID_NULLO and
    ' fails the comparison that follows.
    Dim objTMPGuid As Guid

    Dim s_ComputerName As String
    Dim b_sid(85) As Byte

    ' The count of matching problem types before the delete; it is compared with
    ' MyCopertureCancellate after the delete.
    Dim MyCopertureDaCancellare As Integer = 0
    Dim MyCopertureCancellate As Integer = 0

    Dim pMese As Integer
    Dim pGiorno As Integer

    Dim errExcp As Exception

    ' Zero until the connection work starts, so an exception before step 1 is reported with LP
    ' 0000.
    LivelloProtezione = 0

    bAggiornamento = True
    NomeDB = ""
    s_ComputerName = ""


    'inizio-inserire qui eventuali variabili locali

    Dim MyCount As Integer
    '-fine-inserire qui eventuali variabili locali

    Try
      ' A rights probe returns 23 with an empty error string and never opens the connection.
      ' Finally still runs, but cnnCRSR is Nothing, so nothing is closed.
      If SwTestaDirittiEsecuzione = True Then
        StringaErrore = ""
        Ritorno = 23
        Exit Sub
      End If

      'inizio-    connessione al db dei dati

      'inizio - leggo data sistema
      DataSistema = System.DateTime.Now
      'fine - leggo data sistema

      pGiorno = (DatePart(DateInterval.Day, DataSistema) * MOLTIPLICATORE) Mod DIVISORE1
      ' Both values scale a calendar part and reduce it modulo a constant. For the 15th, pGiorno
      ' is (15 × MOLTIPLICATORE) Mod DIVISORE1, which lies between 0 and DIVISORE1 − 1 for
      ' positive operands.
      pMese = (DatePart(DateInterval.Month, DataSistema) * MOLTIPLICATORE) Mod DIVISORE2
 
      ' A context connection runs inside the session that called the procedure, so no server name
      ' or credentials are needed and the work happens under the caller's login.
      cnnCRSR = New SqlClient.SqlConnection("context connection=true")
      cnnCRSR.Open()


      'inizio apro una transazione per le operazioni di scrittura
      trnCRSR = cnnCRSR.BeginTransaction()
      'fine apro una transazione per leggere lo stato di aggiornamento

      'inizio-    connessione al db dei dati
      txtSQL = "select @@servername, suser_sid(original_login())"
      ' Reads the server name and the SID of the original login in one round trip. Every command
      ' must have Transaction set, because SqlClient refuses to run a command on a connection with
      ' a pending local transaction unless the command is enlisted in it.
      cmdCRSR = New SqlClient.SqlCommand(txtSQL, cnnCRSR)
      cmdCRSR.Transaction = trnCRSR
      LivelloProtezione = 1
      Try
        rdrCRSR = cmdCRSR.ExecuteReader()
      Catch errExcp
        TRNSFALLITA = True
        ' The level is left-padded to four digits: at level 1, Right("00001", 4) gives "0001",
        ' producing "[SPTipoProblema3… - 0001] - message".
        StringaErrore = "[" & ThisPrdName.ToString() & " - " & Right("0000" & LivelloProtezione.ToString(), 4) & "] - " & errExcp.Message
        pipe.Send(StringaErrore.ToString())
      End Try
      If TRNSFALLITA = False Then
        With rdrCRSR
          'inizio-leggo output della stored

          If .HasRows Then
            .Read()
            ' Normalized to upper case without spaces so it can match NomeDB, which is normalized
            ' the same way.
            s_ComputerName = UCase(Trim(.GetString(0)))
            Try
              ' If the second column cannot be assigned to the byte array, for example because
              ' SUSER_SID returned NULL, the fixed fallback value below is used instead.
              b_sid = .GetValue(1)
            Catch
              b_sid = StringToBinary("0x010100000000000512000000")
            End Try
          End If
          ' Closing here frees the connection for the LX001 command; HasRows being False still
          ' reaches this Close.
          .Close()
          'fine-leggo output della stored
        End With

        ' Protection level 2 covers only building the LX001 command. Its execution is tagged as
        ' level 3.
        LivelloProtezione = 2
        Try
          cmdCRSR = New SqlClient.SqlCommand("LX001", cnnCRSR)
          cmdCRSR.CommandType = CommandType.StoredProcedure
          cmdCRSR.Transaction = trnCRSR
        Catch errExcp
          TRNSFALLITA = True
          StringaErrore = "[" & ThisPrdName.ToString() & " - " & Right("0000" & LivelloProtezione.ToString(), 4) & "] - " & errExcp.Message
          pipe.Send(StringaErrore.ToString())
        End Try

        If TRNSFALLITA = False Then

          'inizio - dichiarazione variabili "normali"
          Dim cmpD1 As SqlClient.SqlParameter
          Dim cmpD2 As SqlClient.SqlParameter
          Dim cmpD3 As SqlClient.SqlParameter

          'fine - dichiarazione variabili "normali"


          'inizio - dichiarazione parametri in input e creazione e valorizzazione della SqlCommand
          sTMP = "@I_P01"
          ' The first two inputs carry the day and month values computed above, and the third
          ' carries the procedure's own enum value, so LX001 receives both the date parts and the
          ' caller's identity.
          cmpD1 = cmdCRSR.Parameters.Add(sTMP, SqlDbType.Int)
          cmpD1.Value = pGiorno
          cmpD1.Direction = ParameterDirection.Input

          sTMP = "@I_P02"
          cmpD2 = cmdCRSR.Parameters.Add(sTMP, SqlDbType.Int)
          cmpD2.Value = pMese
          cmpD2.Direction = ParameterDirection.Input

          sTMP = "@I_P03"
          cmpD3 = cmdCRSR.Parameters.Add(sTMP, SqlDbType.Int)
          cmpD3.Value = TipoProcedura.SPTipoProblema3RimuoviFornitoreContrattoTipoCoperturaAutorizzato
          cmpD3.Direction = ParameterDirection.Input
          'fine - dichiarazione parametri in input e creazione e valorizzazione della SqlCommand

          'inizio - dichiarazione parametri in output e creazione e valorizzazione della SqlCommand
          sTMP = "@O_P04"
          ' This is the only output parameter. Its value becomes available after ExecuteNonQuery
          ' and is checked against a year-derived value.
          Dim cmpD4 = cmdCRSR.Parameters.Add(sTMP, SqlDbType.Int)
          cmpD4.Direction = ParameterDirection.Output
          'fine - dichiarazione parametri in output e creazione e valorizzazione della SqlCommand

          LivelloProtezione = 3
          Try
            ' LX001 runs inside the same transaction, so anything it writes is undone by any later
            ' Rollback.
            cmdCRSR.ExecuteNonQuery()
          Catch errExcp
            TRNSFALLITA = True
            StringaErrore = "[" & ThisPrdName.ToString() & " - " & Right("0000" & LivelloProtezione.ToString(), 4) & "] - " & errExcp.Message
            pipe.Send(StringaErrore.ToString())
          End Try

          ' CInt(cmpD4.Value) throws if LX001 leaves the output as DBNull, which sends control to
          ' the outer Catch with -1. If the value differs from (year × MOLTIPLICATORE) Mod
          ' DIVISORECORRETTO, the procedure rolls back with -3.
          If TRNSFALLITA = False Then

            'inizio - lettura parametri passati dalla store "remota"
            MyCount = CInt(cmpD4.Value)

            'fine - lettura parametri passati dalla store "remota"

            'inizio - codice della store

            If MyCount = (DatePart(DateInterval.Year, DataSistema) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then


              'controllo se sono in aggiornamento
              txtSQL = "select InAggiornamento from Configurazione"
              ' Reads the maintenance flag from Configurazione. Only the first row is read, and
              ' while the flag is True the procedure stops with -4.
              cmdCRSR = New SqlClient.SqlCommand(txtSQL, cnnCRSR)
              cmdCRSR.Transaction = trnCRSR

              LivelloProtezione = 4
              Try
                rdrCRSR = cmdCRSR.ExecuteReader()
              Catch errExcp
                TRNSFALLITA = True
                StringaErrore = "[" & ThisPrdName.ToString() & " - " & Right("0000" & LivelloProtezione.ToString(), 4) & "] - " & errExcp.Message
                pipe.Send(StringaErrore.ToString())
              End Try
              If TRNSFALLITA = False Then
                With rdrCRSR
                  If .HasRows = True Then
                    .Read()
                    ' GetBoolean throws on a NULL InAggiornamento, which ends in the outer Catch
                    ' with -1.
                    bAggiornamento = .GetBoolean(0)
                  Else
                    bAggiornamento = True
                  End If
                  .Close()
                End With
                If bAggiornamento = False Then
                  ' The organization lookup is reached only when the database is not in
                  ' maintenance, and it is keyed by the SIDOrganizzazione input.
                  objTMPGuid = GUID_NULLO
                  txtSQL = "select SIDOrganizzazione, HomeServer"
                  txtSQL = txtSQL & " from Organizzazioni"
                  txtSQL = txtSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                  cmdCRSR = New SqlClient.SqlCommand(txtSQL, cnnCRSR)
                  cmdCRSR.Transaction = trnCRSR
                  ' AddWithValue infers the SQL type from the SqlGuid value, so the inputs reach
                  ' the query as parameters and are never concatenated into the text.
                  cmdCRSR.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                  LivelloProtezione = 5
                  Try
                    rdrCRSR = cmdCRSR.ExecuteReader()
                  Catch errExcp
                    TRNSFALLITA = True
                    StringaErrore = "[" & ThisPrdName.ToString() & " - " & Right("0000" & LivelloProtezione.ToString(), 4) & "] - " & errExcp.Message
                    pipe.Send(StringaErrore.ToString())
                  End Try
                  If TRNSFALLITA = False Then
                    With rdrCRSR
                      If .HasRows Then
                        .Read()
                        ' If the organization exists, its key is copied into objTMPGuid; otherwise
                        ' objTMPGuid stays GUID_NULLO and the check below fails.
                        objTMPGuid = .GetGuid(0)
                        NomeDB = UCase(Trim(.GetString(1)))
                      End If
                      .Close()
                      'fine-leggo output della stored
                    End With
                    ' The organization must exist and must not be GUID_NULLO. A GUID_NULLO input
                    ' is rejected even though it equals the reset value of objTMPGuid, and a
                    ' failure here returns -5.
                    If objTMPGuid = SIDOrganizzazione And SIDOrganizzazione <> GUID_NULLO Then
                      ' The work continues only on the organization's home server, or when no
                      ' HomeServer is set; otherwise the procedure returns -6.
                      If NomeDB = s_ComputerName Or Trim(NomeDB) = "" Then
                        ' Problem types whose first level is GUID_SISTEMA cannot be changed here;
                        ' they return -7.
                        If SIDTipoProblema1 <> GUID_SISTEMA Then
                          objTMPGuid = GUID_NULLO
                          txtSQL = "select SIDOrganizzazione"
                          txtSQL = txtSQL & " from TipiProblema3"
                          txtSQL = txtSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                          txtSQL = txtSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                          txtSQL = txtSQL & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                          txtSQL = txtSQL & "   and SIDTipoProblema3 = @SIDTipoProblema3"
                          cmdCRSR = New SqlClient.SqlCommand(txtSQL, cnnCRSR)
                          cmdCRSR.Transaction = trnCRSR
                          ' The full three-level key must exist in TipiProblema3 for this
                          ' organization. If it is absent, the procedure returns -181.
                          cmdCRSR.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                          cmdCRSR.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                          cmdCRSR.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                          cmdCRSR.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                          LivelloProtezione = 6
                          Try
                            rdrCRSR = cmdCRSR.ExecuteReader()
                          Catch errExcp
                            TRNSFALLITA = True
                            StringaErrore = "[" & ThisPrdName.ToString() & " - " & Right("0000" & LivelloProtezione.ToString(), 4) & "] - " & errExcp.Message
                            pipe.Send(StringaErrore.ToString())
                          End Try
                          If TRNSFALLITA = False Then
                            With rdrCRSR
                              If .HasRows Then
                                .Read()
                                objTMPGuid = .GetGuid(0)
                              End If
                              .Close()
                            End With
                            ' objTMPGuid matches only when the problem-type row was found, because
                            ' it was reset to GUID_NULLO before the query.
                            If objTMPGuid = SIDOrganizzazione Then
                              objTMPGuid = GUID_NULLO
                              txtSQL = "select SIDOrganizzazione"
                              txtSQL = txtSQL & " from ContrattiTipiCopertura"
                              txtSQL = txtSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                              txtSQL = txtSQL & "   and SIDFornitore = @SIDFornitore"
                              txtSQL = txtSQL & "   and SIDContratto = @SIDContratto"
                              txtSQL = txtSQL & "   and SIDCopertura = @SIDCopertura"
                              cmdCRSR = New SqlClient.SqlCommand(txtSQL, cnnCRSR)
                              cmdCRSR.Transaction = trnCRSR
                              ' Checks that the supplier, contract and coverage exist as a
                              ' contract coverage for the organization.
                              cmdCRSR.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                              cmdCRSR.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                              cmdCRSR.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                              cmdCRSR.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)
                              LivelloProtezione = 7
                              Try
                                rdrCRSR = cmdCRSR.ExecuteReader()
                              Catch errExcp
                                TRNSFALLITA = True
                                StringaErrore = "[" & ThisPrdName.ToString() & " - " & Right("0000" & LivelloProtezione.ToString(), 4) & "] - " & errExcp.Message
                                pipe.Send(StringaErrore.ToString())
                              End Try
                              If TRNSFALLITA = False Then
                                With rdrCRSR
                                  If .HasRows Then
                                    .Read()
                                    objTMPGuid = .GetGuid(0)
                                  End If
                                  .Close()
                                End With
                                ' A GUID_NULLO coverage skips the contract-coverage requirement.
                                ' Otherwise a missing row returns -50.
                                If objTMPGuid = SIDOrganizzazione Or SIDCopertura = GUID_NULLO Then
                                  'verifico se ho una copertura autorizzata
                                  objTMPGuid = GUID_NULLO
                                  txtSQL = "select SIDOrganizzazione"
                                  txtSQL = txtSQL & " from TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati"
                                  txtSQL = txtSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                                  txtSQL = txtSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                  txtSQL = txtSQL & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                  txtSQL = txtSQL & "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                  txtSQL = txtSQL & "   and SIDFornitore = @SIDFornitore"
                                  txtSQL = txtSQL & "   and SIDContratto = @SIDContratto"
                                  txtSQL = txtSQL & "   and SIDCopertura = @SIDCopertura"
                                  cmdCRSR = New SqlClient.SqlCommand(txtSQL, cnnCRSR)
                                  cmdCRSR.Transaction = trnCRSR
                                  ' Looks up the exact authorization row across all seven keys. If
                                  ' there is nothing to delete, the procedure returns -183.
                                  cmdCRSR.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                  cmdCRSR.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                  cmdCRSR.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                                  cmdCRSR.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                                  cmdCRSR.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                                  cmdCRSR.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                                  cmdCRSR.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)
                                  LivelloProtezione = 8
                                  Try
                                    rdrCRSR = cmdCRSR.ExecuteReader()
                                  Catch errExcp
                                    TRNSFALLITA = True
                                    StringaErrore = "[" & ThisPrdName.ToString() & " - " & Right("0000" & LivelloProtezione.ToString(), 4) & "] - " & errExcp.Message
                                    pipe.Send(StringaErrore.ToString())
                                  End Try
                                  If TRNSFALLITA = False Then
                                    With rdrCRSR
                                      If .HasRows Then
                                        .Read()
                                        objTMPGuid = .GetGuid(0)
                                      End If
                                      .Close()
                                    End With
                                    If objTMPGuid <> GUID_NULLO Then
                                      'conto le coperture autorizzate
                                      txtSQL = "select count(*)"
                                      ' This first count covers the organization's rows with this
                                      ' three-level key whose switch is 0 and whose default
                                      ' supplier, contract and coverage make the database function
                                      ' return 1. It is taken before the delete so it can be
                                      ' compared with the same count afterwards.
                                      txtSQL = txtSQL & " from TipiProblema3"
                                      txtSQL = txtSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                                      txtSQL = txtSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                      txtSQL = txtSQL & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                      txtSQL = txtSQL & "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                      txtSQL = txtSQL & "   and SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata = 0"
                                      txtSQL = txtSQL & "   and dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato(SIDOrganizzazione,"
                                      txtSQL = txtSQL & "             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                      txtSQL = txtSQL & "             SIDFornitoreSupportoPredefinitoAperturaChiamata,"
                                      txtSQL = txtSQL & "             SIDContrattoPredefinitoAperturaChiamata,"
                                      txtSQL = txtSQL & "             SIDCoperturaPredefinitoAperturaChiamata) = 1"
                                      cmdCRSR = New SqlClient.SqlCommand(txtSQL, cnnCRSR)
                                      cmdCRSR.Transaction = trnCRSR
                                      cmdCRSR.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                      cmdCRSR.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                      cmdCRSR.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                                      cmdCRSR.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                                      LivelloProtezione = 9
                                      Try
                                        rdrCRSR = cmdCRSR.ExecuteReader()
                                      Catch errExcp
                                        TRNSFALLITA = True
                                        StringaErrore = "[" & ThisPrdName.ToString() & " - " & Right("0000" & LivelloProtezione.ToString(), 4) & "] - " & errExcp.Message
                                        pipe.Send(StringaErrore.ToString())
                                      End Try
                                      If TRNSFALLITA = False Then
                                        With rdrCRSR
                                          If .HasRows Then
                                            .Read()
                                            ' COUNT(*) without GROUP BY always returns one row, so
                                            ' HasRows is True and the count is read even when it
                                            ' is 0.
                                            MyCopertureDaCancellare = .GetInt32(0)
                                          End If
                                          .Close()
                                        End With
                                        'devo cancellare una copertura su 1
                                        txtSQL = "delete from TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati"
                                        ' Removes every authorization row that matches all seven
                                        ' keys. The number of affected rows is not checked; the
                                        ' decision to commit rests on the recount.
                                        txtSQL = txtSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                                        txtSQL = txtSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                        txtSQL = txtSQL & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                        txtSQL = txtSQL & "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                        txtSQL = txtSQL & "   and SIDFornitore = @SIDFornitore"
                                        txtSQL = txtSQL & "   and SIDContratto = @SIDContratto"
                                        txtSQL = txtSQL & "   and SIDCopertura = @SIDCopertura"

                                        cmdCRSR = New SqlClient.SqlCommand(txtSQL, cnnCRSR)
                                        cmdCRSR.Transaction = trnCRSR
                                        cmdCRSR.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                        cmdCRSR.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                        cmdCRSR.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                                        cmdCRSR.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                                        cmdCRSR.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
                                        cmdCRSR.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                                        cmdCRSR.Parameters.AddWithValue("@SIDCopertura", SIDCopertura)
                                        LivelloProtezione = 10
                                        Try
                                          ' The delete runs in the open transaction, so it stays
                                          ' undone until the Commit below, and any Rollback
                                          ' discards it.
                                          cmdCRSR.ExecuteNonQuery()
                                        Catch errExcp
                                          TRNSFALLITA = True
                                          StringaErrore = "[" & ThisPrdName.ToString() & " - " & Right("0000" & LivelloProtezione.ToString(), 4) & "] - " & errExcp.Message
                                          pipe.Send(StringaErrore.ToString())
                                        End Try
                                        If TRNSFALLITA = False Then
                                          'leggo il conta delle coperture cancellate
                                          txtSQL = "select count(*)"
                                          ' The same count is repeated after the delete. Because
                                          ' it runs in the same transaction, it sees the row as
                                          ' already gone.
                                          txtSQL = txtSQL & " from TipiProblema3"
                                          txtSQL = txtSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                                          txtSQL = txtSQL & "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                          txtSQL = txtSQL & "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                          txtSQL = txtSQL & "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                          txtSQL = txtSQL & "   and SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata = 0"
                                          txtSQL = txtSQL & "   and dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato(SIDOrganizzazione,"
                                          txtSQL = txtSQL & "             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                          txtSQL = txtSQL & "             SIDFornitoreSupportoPredefinitoAperturaChiamata,"
                                          txtSQL = txtSQL & "             SIDContrattoPredefinitoAperturaChiamata,"
                                          txtSQL = txtSQL & "             SIDCoperturaPredefinitoAperturaChiamata) = 1"
                                          cmdCRSR = New SqlClient.SqlCommand(txtSQL, cnnCRSR)
                                          cmdCRSR.Transaction = trnCRSR
                                          cmdCRSR.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                          cmdCRSR.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                          cmdCRSR.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                                          cmdCRSR.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                                          LivelloProtezione = 11
                                          Try
                                            rdrCRSR = cmdCRSR.ExecuteReader()
                                          Catch errExcp
                                            TRNSFALLITA = True
                                            StringaErrore = "[" & ThisPrdName.ToString() & " - " & Right("0000" & LivelloProtezione.ToString(), 4) & "] - " & errExcp.Message
                                            pipe.Send(StringaErrore.ToString())
                                          End Try
                                          If TRNSFALLITA = False Then
                                            With rdrCRSR
                                              If .HasRows Then
                                                .Read()
                                                MyCopertureCancellate = .GetInt32(0)
                                              End If
                                              .Close()
                                            End With
                                            ' If the delete changes the count, the transaction is
                                            ' rolled back. For example, 1 before and 0 after means
                                            ' a problem type's default no longer passes the
                                            ' function, so the result is -389; 1 and 1, or 0 and
                                            ' 0, commit and return 6.
                                            If MyCopertureDaCancellare = MyCopertureCancellate Then
                                              ' This is the only Commit in the procedure, and it
                                              ' is reached only after every gate and both counts
                                              ' have succeeded.
                                              trnCRSR.Commit()
                                              Ritorno = 6
                                            Else
                                              trnCRSR.Rollback()
                                              Ritorno = -389
                                            End If
                                          Else
                                            trnCRSR.Rollback()
                                            Ritorno = -1
                                          End If
                                        Else
                                          trnCRSR.Rollback()
                                          Ritorno = -1
                                        End If
                                      Else
                                        trnCRSR.Rollback()
                                        Ritorno = -1
                                      End If
                                    Else
                                      trnCRSR.Rollback()
                                      Ritorno = -183
                                    End If
                                  Else
                                    trnCRSR.Rollback()
                                    Ritorno = -1
                                  End If
                                Else
                                  trnCRSR.Rollback()
                                  Ritorno = -50
                                End If
                              Else
                                trnCRSR.Rollback()
                                Ritorno = -1
                              End If
                            Else
                              trnCRSR.Rollback()
                              Ritorno = -181
                            End If
                          Else
                            trnCRSR.Rollback()
                            Ritorno = -1
                          End If
                        Else
                          trnCRSR.Rollback()
                          Ritorno = -7
                        End If
                      Else
                        trnCRSR.Rollback()
                        Ritorno = -6
                      End If
                    Else
                      trnCRSR.Rollback()
                      Ritorno = -5
                    End If
                  Else
                    trnCRSR.Rollback()
                    Ritorno = -1
                  End If
                Else
                  ' il database è in aggiornamento
                  trnCRSR.Rollback()
                  Ritorno = -4
                End If
              Else
                trnCRSR.Rollback()
                Ritorno = -1
              End If
            Else
              trnCRSR.Rollback()
              Ritorno = -3
            End If
          Else
            trnCRSR.Rollback()
            Ritorno = -1
          End If
        Else
          trnCRSR.Rollback()
          Ritorno = -1
        End If
      Else
        trnCRSR.Rollback()
        Ritorno = -1
      End If
    Catch errExcp
      ' For unexpected exceptions, the level is written after "LP:". At level 10 the text is
      ' "[SPTipoProblema3… - 0000 - LP: 0010] - message".
      StringaErrore = "[" & ThisPrdName.ToString() & " - " & "0000" & " - LP: " & Right("0000" & LivelloProtezione.ToString(), 4) & "] - " & errExcp.Message
      pipe.Send(StringaErrore.ToString())
      ' Closes a reader left open by the step that threw, before the rollback is attempted.
      If Not rdrCRSR Is Nothing AndAlso Not rdrCRSR.IsClosed Then rdrCRSR.Close()
      ' trnCRSR is still Nothing when the failure happens before BeginTransaction, for example if
      ' Open throws, so there is nothing to roll back.
      If trnCRSR IsNot Nothing Then
        trnCRSR.Rollback()
      End If
      Ritorno = -1

    Finally
      ' Runs on every exit, including the early Exit Sub and the outer Catch, so the context
      ' connection is always closed once it has been created.
      If cnnCRSR IsNot Nothing Then
        cnnCRSR.Close()
      End If
    End Try
  End Sub

End Class
