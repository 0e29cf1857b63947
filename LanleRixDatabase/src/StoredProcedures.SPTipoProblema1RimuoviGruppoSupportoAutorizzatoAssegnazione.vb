' Removes one row from TipiProblema1GruppiSupportoAutorizzatiAssegnazione, which links a
' first-level problem type to a support group, inside a single transaction on the caller's context
' connection. Before deleting, it runs a chain of gates: the LX001 stored procedure's output must
' match a year-derived value, Configurazione must not be flagged as updating, and the
' organization, problem type, support group and link must exist and belong to the local server.
' Each gate that fails rolls back and writes a distinct negative code to Ritorno. After the delete
' it counts TipiProblema3 rows accepted by FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione,
' and commits only if the count matches the one taken before the delete.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server

Partial Public Class StoredProcedures

<Microsoft.SqlServer.Server.SqlProcedure()> _
Public Shared Sub SPTipoProblema1RimuoviGruppoSupportoAutorizzatoAssegnazione(<Out()> ByRef Ritorno As SqlInt32, <Out()> ByRef StringaErrore As SqlString, ByVal SwTestaDirittiEsecuzione As SqlBoolean, ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoProblema1 As SqlGuid, ByVal SIDTipoGruppoSupporto1 As SqlGuid, ByVal SIDTipoGruppoSupporto2 As SqlGuid, ByVal SIDGruppoSupporto As SqlGuid)
    ' Shared failure flag. Each guarded database call sets it in its Catch, and the If after that
    ' call sends control to the matching Else branch, which rolls back with -1. No later step runs
    ' once it is True.
    Dim SwRollbackNecessario As Boolean
    Dim mySqlTransaction As SqlTransaction = Nothing
    ' Used twice: as the text prefix of every error message, and as the integer value of @I_P03
    ' passed to LX001.
    Dim TipoProceduraCorrente As TipoProcedura = TipoProcedura.SPTipoProblema1RimuoviGruppoSupportoAutorizzatoAssegnazione
    Dim mySqlCommand As SqlCommand
    Dim mySqlConnection As SqlConnection = Nothing
    Dim DataProcedura As DateTime
    Dim HomeServer As String
    Dim ProtezioneInScrittura, ParamI_P01, ParamI_P02 As SqlParameter
    Dim SwInAggiornamento As Boolean
    Dim NomeParametro As String
    ' Two TipiProblema3 counts taken before and after the delete. The commit decision compares
    ' them.
    Dim NumeroTipiProblema3AbilitatoGruppiNecessario, NumeroTipiProblema3AbilitatoGruppi As Integer
    Dim ParamO_P04 As SqlParameter
    Dim Parametro1, Parametro2 As Integer
    ' Stage marker, raised from 1 to 11 just before each database step, so an error message shows
    ' which step failed.
    Dim LivelloProfondità As Short = 0
    HomeServer = ""
    SwInAggiornamento = True
    Dim ValoreRitornato As Integer
    Dim SIDServerLocale As String
    Dim SIDAccount(85) As Byte
    SIDServerLocale = ""
    Dim SIDOrganizzazioneMemorizzato As Guid
    ' Pipe back to the calling session. Every caught exception message is sent through it as well
    ' as stored in StringaErrore.
    Dim CartaServizi As SqlPipe = SqlContext.Pipe
    mySqlCommand = Nothing
    Dim stringaSql As String
    Dim myDataReader As SqlDataReader = Nothing
    ' Both counts start at zero, so they stay equal if neither count query is reached.
    NumeroTipiProblema3AbilitatoGruppi = 0
    NumeroTipiProblema3AbilitatoGruppiNecessario = 0

    Try
      ' A True probe flag returns 23 with an empty error string before any connection or
      ' transaction is opened. Callers can use this to test whether they may execute the procedure
      ' without changing any data.
      If SwTestaDirittiEsecuzione = True Then
        StringaErrore = ""
        Ritorno = 23
        Exit Sub
      End If
      DataProcedura = Now
      ' On day 15 the value is (15 * MOLTIPLICATORE) Mod DIVISORE1. It is always below DIVISORE1
      ' when that divisor is positive.
      Parametro1 = (DatePart(DateInterval.Day, DataProcedura) * MOLTIPLICATORE) Mod DIVISORE1
      Parametro2 = (DatePart(DateInterval.Month, DataProcedura) * MOLTIPLICATORE) Mod DIVISORE2
      ' "context connection=true" runs on the connection of the SQL Server session that invoked
      ' this CLR procedure, so the transaction below is part of that session.
      mySqlConnection = New SqlClient.SqlConnection("context connection=true")
      mySqlConnection.Open()
      ' Every later command is enlisted in this transaction, so the delete at step 10 is undone by
      ' any rollback branch.
      mySqlTransaction = mySqlConnection.BeginTransaction
      stringaSql = "select @@servername, suser_sid(original_login())"
      mySqlCommand = New SqlCommand(stringaSql, mySqlConnection)
      mySqlCommand.Transaction = mySqlTransaction
      LivelloProfondità = 1
      Try
        myDataReader = mySqlCommand.ExecuteReader
      Catch ex As Exception
        SwRollbackNecessario = True
        ' For stage 1 the prefix reads
        ' "[SPTipoProblema1RimuoviGruppoSupportoAutorizzatoAssegnazione - 0001] - ", because
        ' Right("0000" & "1", 4) pads the stage number to four digits.
        StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & LivelloProfondità.ToString, 4) & "] - " & ex.Message
        CartaServizi.Send(StringaErrore.ToString)
      End Try
      If SwRollbackNecessario = False Then
        With myDataReader
          If .HasRows = True Then
            .Read()
            SIDServerLocale = UCase(Trim(.GetString(0)))
            Try
              SIDAccount = CType(.GetValue(1), Byte())
            Catch ex As Exception
              ' If the second column cannot be cast to a byte array, for example because it is
              ' DBNull, a fixed binary value from the conversion helper is used instead, so the
              ' procedure carries on.
              SIDAccount = Funzioni_di_conversione.StringToBinary("0x010100000000000512000000")
            End Try
          End If
          ' Each reader is closed before the next command runs, because the context connection
          ' allows only one open reader at a time.
          .Close()
        End With
        LivelloProfondità = 2
        Try
          ' From here the command object is rebuilt as a stored-procedure call. Its constructor is
          ' wrapped in its own Try so a failure still rolls back through the flag.
          mySqlCommand = New SqlCommand("LX001", mySqlConnection)
          mySqlCommand.CommandType = CommandType.StoredProcedure
          mySqlCommand.Transaction = mySqlTransaction
        Catch ex As Exception
          SwRollbackNecessario = True
          StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & LivelloProfondità.ToString, 4) & "] - " & ex.Message
          CartaServizi.Send(StringaErrore.ToString)
        End Try
        If SwRollbackNecessario = False Then
          NomeParametro = "@I_P01"
          ParamI_P01 = mySqlCommand.Parameters.Add(NomeParametro, SqlDbType.Int)
          ParamI_P01.Value = Parametro1
          ParamI_P01.Direction = ParameterDirection.Input
          NomeParametro = "@I_P02"
          ParamI_P02 = mySqlCommand.Parameters.Add(NomeParametro, SqlDbType.Int)
          ParamI_P02.Value = Parametro2
          ParamI_P02.Direction = ParameterDirection.Input
          NomeParametro = "@I_P03"
          ' The enum value is passed as its integer, which lets LX001 know which procedure is
          ' calling.
          ProtezioneInScrittura = mySqlCommand.Parameters.Add(NomeParametro, SqlDbType.Int)
          ProtezioneInScrittura.Value = TipoProceduraCorrente
          ProtezioneInScrittura.Direction = ParameterDirection.Input
          NomeParametro = "@O_P04"
          ParamO_P04 = mySqlCommand.Parameters.Add(NomeParametro, SqlDbType.Int)
          ParamO_P04.Direction = ParameterDirection.Output
          LivelloProfondità = 3
          Try
            mySqlCommand.ExecuteNonQuery()
          Catch ex As Exception
            SwRollbackNecessario = True
            StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & LivelloProfondità.ToString, 4) & "] - " & ex.Message
            CartaServizi.Send(StringaErrore.ToString)
          End Try
          If SwRollbackNecessario = False Then
            ValoreRitornato = CInt(ParamO_P04.Value)
            ' The run continues only when LX001 returns (year * MOLTIPLICATORE) Mod
            ' DIVISORECORRETTO for the same DataProcedura. Any other value rolls back with -3.
            If ValoreRitornato = (DatePart(DateInterval.Year, DataProcedura) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then
              stringaSql = "select InAggiornamento from Configurazione"
              mySqlCommand = New SqlCommand(stringaSql, mySqlConnection)
              mySqlCommand.Transaction = mySqlTransaction
              LivelloProfondità = 4
              Try
                myDataReader = mySqlCommand.ExecuteReader()
              Catch ex As Exception
                SwRollbackNecessario = True
                StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & LivelloProfondità.ToString, 4) & "] - " & ex.Message
                CartaServizi.Send(StringaErrore.ToString)
              End Try
              If SwRollbackNecessario = False Then
                With myDataReader
                  If .HasRows = True Then
                    .Read()
                    SwInAggiornamento = .GetBoolean(0)
                  Else
                    ' An empty Configurazione table counts as updating, so the procedure stops
                    ' with -4 rather than continuing.
                    SwInAggiornamento = True
                  End If
                  .Close()
                End With
                If Not SwInAggiornamento Then
                  ' leggo l'organizzazione
                  SIDOrganizzazioneMemorizzato = AAA_Funzioni_Visual_Basic.GUID_NULLO
                  stringaSql = "select SIDOrganizzazione, HomeServer"
                  stringaSql = stringaSql + " from Organizzazioni"
                  stringaSql = stringaSql + " where SIDOrganizzazione = @SIDOrganizzazione"
                  mySqlCommand = New SqlCommand(stringaSql, mySqlConnection)
                  mySqlCommand.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                  mySqlCommand.Transaction = mySqlTransaction
                  LivelloProfondità = 5
                  Try
                    myDataReader = mySqlCommand.ExecuteReader()
                  Catch ex As Exception
                    SwRollbackNecessario = True
                    StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & LivelloProfondità.ToString, 4) & "] - " & ex.Message
                    CartaServizi.Send(StringaErrore.ToString)
                  End Try
                  If SwRollbackNecessario = False Then
                    With myDataReader
                      If .HasRows = True Then
                        .Read()
                        SIDOrganizzazioneMemorizzato = .GetGuid(0)
                        ' HomeServer is read with GetString, and no DBNull check is made on it.
                        HomeServer = UCase(Trim(.GetString(1)))
                      End If
                      .Close()
                    End With
                    ' Passes only when the organization row was found and the caller did not pass
                    ' the null GUID. A missing organization leaves the null GUID stored, which
                    ' fails the first test and gives -5.
                    If CType(SIDOrganizzazioneMemorizzato, SqlGuid) = SIDOrganizzazione And SIDOrganizzazione <> CType(AAA_Funzioni_Visual_Basic.GUID_NULLO, SqlGuid) Then
                      ' The organization must be homed on this instance (for example both
                      ' "SRV01"), or have a blank HomeServer. Otherwise the result is -6.
                      If HomeServer = SIDServerLocale Or Trim(HomeServer) = "" Then
                        ' The GUID_SISTEMA problem type is excluded from this operation and
                        ' returns -7.
                        If SIDTipoProblema1 <> CType(AAA_Funzioni_Visual_Basic.GUID_SISTEMA, SqlGuid) Then
                          SIDOrganizzazioneMemorizzato = AAA_Funzioni_Visual_Basic.GUID_NULLO
                          ' Checks that the first-level problem type exists under this
                          ' organization. No matching row gives -179.
                          stringaSql = "select SIDOrganizzazione"
                          stringaSql = stringaSql + " from TipiProblema1"
                          stringaSql = stringaSql + " where SIDOrganizzazione = @SIDOrganizzazione"
                          stringaSql = stringaSql + "   and SIDTipoProblema1 = @SIDTipoProblema1"
                          mySqlCommand = New SqlCommand(stringaSql, mySqlConnection)
                          mySqlCommand.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                          mySqlCommand.Parameters.Add("@SIDTipoProblema1", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema1
                          mySqlCommand.Transaction = mySqlTransaction
                          LivelloProfondità = 6
                          Try
                            myDataReader = mySqlCommand.ExecuteReader()
                          Catch ex As Exception
                            SwRollbackNecessario = True
                            StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & LivelloProfondità.ToString, 4) & "] - " & ex.Message
                            CartaServizi.Send(StringaErrore.ToString)
                          End Try
                          If SwRollbackNecessario = False Then
                            With myDataReader
                              If .HasRows = True Then
                                .Read()
                                SIDOrganizzazioneMemorizzato = .GetGuid(0)
                              End If
                              .Close()
                            End With
                            If CType(SIDOrganizzazioneMemorizzato, SqlGuid) = SIDOrganizzazione Then
                              ' leggo il gruppo supporto
                              SIDOrganizzazioneMemorizzato = AAA_Funzioni_Visual_Basic.GUID_NULLO
                              ' Checks that the support group exists under the given pair of group
                              ' types.
                              stringaSql = "select SIDOrganizzazione"
                              stringaSql = stringaSql + " from GruppiSupporto"
                              stringaSql = stringaSql + " where SIDOrganizzazione = @SIDOrganizzazione"
                              stringaSql = stringaSql + "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                              stringaSql = stringaSql + "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                              stringaSql = stringaSql + "   and SIDGruppoSupporto = @SIDGruppoSupporto"
                              mySqlCommand = New SqlCommand(stringaSql, mySqlConnection)
                              mySqlCommand.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                              mySqlCommand.Parameters.Add("@SIDTipoGruppoSupporto1", SqlDbType.UniqueIdentifier).Value = SIDTipoGruppoSupporto1
                              mySqlCommand.Parameters.Add("@SIDTipoGruppoSupporto2", SqlDbType.UniqueIdentifier).Value = SIDTipoGruppoSupporto2
                              mySqlCommand.Parameters.Add("@SIDGruppoSupporto", SqlDbType.UniqueIdentifier).Value = SIDGruppoSupporto
                              mySqlCommand.Transaction = mySqlTransaction
                              LivelloProfondità = 7
                              Try
                                myDataReader = mySqlCommand.ExecuteReader()
                              Catch ex As Exception
                                SwRollbackNecessario = True
                                StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & LivelloProfondità.ToString, 4) & "] - " & ex.Message
                                CartaServizi.Send(StringaErrore.ToString)
                              End Try
                              If SwRollbackNecessario = False Then
                                With myDataReader
                                  If .HasRows = True Then
                                    .Read()
                                    SIDOrganizzazioneMemorizzato = .GetGuid(0)
                                  End If
                                  .Close()
                                End With
                                ' A null SIDGruppoSupporto bypasses the group-existence result.
                                ' Any other group that was not found gives -51.
                                If CType(SIDOrganizzazioneMemorizzato, SqlGuid) = SIDOrganizzazione Or SIDGruppoSupporto = CType(AAA_Funzioni_Visual_Basic.GUID_NULLO, SqlGuid) Then
                                  SIDOrganizzazioneMemorizzato = AAA_Funzioni_Visual_Basic.GUID_NULLO
                                  ' Looks up the exact link row about to be deleted. If it is
                                  ' absent, nothing is deleted and the result is -183.
                                  stringaSql = "select SIDOrganizzazione"
                                  stringaSql = stringaSql + " from TipiProblema1GruppiSupportoAutorizzatiAssegnazione"
                                  stringaSql = stringaSql + " where SIDOrganizzazione = @SIDOrganizzazione"
                                  stringaSql = stringaSql + "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                  stringaSql = stringaSql + "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                                  stringaSql = stringaSql + "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                                  stringaSql = stringaSql + "   and SIDGruppoSupporto = @SIDGruppoSupporto"
                                  mySqlCommand = New SqlCommand(stringaSql, mySqlConnection)
                                  mySqlCommand.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                                  mySqlCommand.Parameters.Add("@SIDTipoProblema1", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema1
                                  mySqlCommand.Parameters.Add("@SIDTipoGruppoSupporto1", SqlDbType.UniqueIdentifier).Value = SIDTipoGruppoSupporto1
                                  mySqlCommand.Parameters.Add("@SIDTipoGruppoSupporto2", SqlDbType.UniqueIdentifier).Value = SIDTipoGruppoSupporto2
                                  mySqlCommand.Parameters.Add("@SIDGruppoSupporto", SqlDbType.UniqueIdentifier).Value = SIDGruppoSupporto
                                  mySqlCommand.Transaction = mySqlTransaction
                                  LivelloProfondità = 8
                                  Try
                                    myDataReader = mySqlCommand.ExecuteReader()
                                  Catch ex As Exception
                                    SwRollbackNecessario = True
                                    StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & LivelloProfondità.ToString, 4) & "] - " & ex.Message
                                    CartaServizi.Send(StringaErrore.ToString)
                                  End Try
                                  If SwRollbackNecessario = False Then
                                    With myDataReader
                                      If .HasRows = True Then
                                        .Read()
                                        SIDOrganizzazioneMemorizzato = .GetGuid(0)
                                      End If
                                      .Close()
                                    End With
                                    If SIDOrganizzazioneMemorizzato <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                      ' conto i tipi problema 3 il cui gruppo supporto predefinito è autorizzato all'assegnazione
                                      stringaSql = "select count(*)"
                                      stringaSql = stringaSql + " from TipiProblema3"
                                      stringaSql = stringaSql + " where SIDOrganizzazione = @SIDOrganizzazione"
                                      stringaSql = stringaSql + "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                      ' Rows flagged to pick the default group from the object are
                                      ' left out of both counts, so removing the link cannot
                                      ' affect them here.
                                      stringaSql = stringaSql + "   and SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata = 0"
                                      stringaSql = stringaSql + "   and dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione(SIDOrganizzazione,"
                                      stringaSql = stringaSql + "             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                      stringaSql = stringaSql + "             SIDTipoGruppoSupporto1PredefinitoAperturaChiamata,"
                                      stringaSql = stringaSql + "             SIDTipoGruppoSupporto2PredefinitoAperturaChiamata,"
                                      stringaSql = stringaSql + "             SIDGruppoSupportoPredefinitoAperturaChiamata) = 1"
                                      mySqlCommand = New SqlCommand(stringaSql, mySqlConnection)
                                      mySqlCommand.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                                      mySqlCommand.Parameters.Add("@SIDTipoProblema1", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema1
                                      mySqlCommand.Transaction = mySqlTransaction
                                      LivelloProfondità = 9
                                      Try
                                        myDataReader = mySqlCommand.ExecuteReader()
                                      Catch ex As Exception
                                        SwRollbackNecessario = True
                                        StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & LivelloProfondità.ToString, 4) & "] - " & ex.Message
                                        CartaServizi.Send(StringaErrore.ToString)
                                      End Try
                                      If SwRollbackNecessario = False Then
                                        With myDataReader
                                          If .HasRows = True Then
                                            .Read()
                                            ' count(*) always returns one row, so this holds the
                                            ' real count whenever the query succeeds.
                                            NumeroTipiProblema3AbilitatoGruppi = .GetInt32(0)
                                          End If
                                          .Close()
                                        End With
                                        ' cancello il tipo problema1-tipogruppo1-tipogruppo2-gruppo
                                        stringaSql = "delete from TipiProblema1GruppiSupportoAutorizzatiAssegnazione"
                                        stringaSql = stringaSql + " where SIDOrganizzazione = @SIDOrganizzazione"
                                        stringaSql = stringaSql + "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                        stringaSql = stringaSql + "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                                        stringaSql = stringaSql + "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                                        stringaSql = stringaSql + "   and SIDGruppoSupporto = @SIDGruppoSupporto"
                                        mySqlCommand = New SqlCommand(stringaSql, mySqlConnection)
                                        mySqlCommand.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                                        mySqlCommand.Parameters.Add("@SIDTipoProblema1", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema1
                                        mySqlCommand.Parameters.Add("@SIDTipoGruppoSupporto1", SqlDbType.UniqueIdentifier).Value = SIDTipoGruppoSupporto1
                                        mySqlCommand.Parameters.Add("@SIDTipoGruppoSupporto2", SqlDbType.UniqueIdentifier).Value = SIDTipoGruppoSupporto2
                                        mySqlCommand.Parameters.Add("@SIDGruppoSupporto", SqlDbType.UniqueIdentifier).Value = SIDGruppoSupporto
                                        mySqlCommand.Transaction = mySqlTransaction
                                        LivelloProfondità = 10
                                        Try
                                          mySqlCommand.ExecuteNonQuery()
                                        Catch ex As Exception
                                          SwRollbackNecessario = True
                                          StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & LivelloProfondità.ToString, 4) & "] - " & ex.Message
                                          CartaServizi.Send(StringaErrore.ToString)
                                        End Try
                                        If SwRollbackNecessario = False Then
                                          ' Same query as step 9, run again inside the
                                          ' transaction, so it sees the table without the deleted
                                          ' link.
                                          stringaSql = "select count(*)"
                                          stringaSql = stringaSql + " from TipiProblema3"
                                          stringaSql = stringaSql + " where SIDOrganizzazione = @SIDOrganizzazione"
                                          stringaSql = stringaSql + "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                          stringaSql = stringaSql + "   and SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata = 0"
                                          stringaSql = stringaSql + "   and dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione(SIDOrganizzazione,"
                                          stringaSql = stringaSql + "             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
                                          stringaSql = stringaSql + "             SIDTipoGruppoSupporto1PredefinitoAperturaChiamata,"
                                          stringaSql = stringaSql + "             SIDTipoGruppoSupporto2PredefinitoAperturaChiamata,"
                                          stringaSql = stringaSql + "             SIDGruppoSupportoPredefinitoAperturaChiamata) = 1"
                                          mySqlCommand = New SqlCommand(stringaSql, mySqlConnection)
                                          mySqlCommand.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                                          mySqlCommand.Parameters.Add("@SIDTipoProblema1", SqlDbType.UniqueIdentifier).Value = SIDTipoProblema1
                                          mySqlCommand.Transaction = mySqlTransaction
                                          LivelloProfondità = 11
                                          Try
                                            myDataReader = mySqlCommand.ExecuteReader()
                                          Catch ex As Exception
                                            SwRollbackNecessario = True
                                            StringaErrore = "[" & TipoProceduraCorrente.ToString & " - " & Right("0000" & LivelloProfondità.ToString, 4) & "] - " & ex.Message
                                            CartaServizi.Send(StringaErrore.ToString)
                                          End Try
                                          If SwRollbackNecessario = False Then
                                            With myDataReader
                                              If .HasRows = True Then
                                                .Read()
                                                NumeroTipiProblema3AbilitatoGruppiNecessario = .GetInt32(0)
                                              End If
                                              .Close()
                                            End With
                                            ' se il numero dei tipi problema 3 è uguale a quello atteso allora tutto OK
                                            If NumeroTipiProblema3AbilitatoGruppi = NumeroTipiProblema3AbilitatoGruppiNecessario Then
                                              ' Commit happens only here. Every other exit path
                                              ' rolls back.
                                              mySqlTransaction.Commit()
                                              Ritorno = 6
                                            Else
                                              mySqlTransaction.Rollback()
                                              ' The link is still needed by at least one
                                              ' TipiProblema3 default group, so the delete is
                                              ' undone.
                                              Ritorno = -389
                                            End If
                                          Else
                                            mySqlTransaction.Rollback()
                                            ' This and each other -1 Else branch pairs with a
                                            ' database step whose exception set
                                            ' SwRollbackNecessario. The message has already been
                                            ' sent through the pipe.
                                            Ritorno = -1
                                          End If
                                        Else
                                          mySqlTransaction.Rollback()
                                          Ritorno = -1
                                        End If
                                      Else
                                        mySqlTransaction.Rollback()
                                        Ritorno = -1
                                      End If
                                    Else
                                      mySqlTransaction.Rollback()
                                      ' The link row to remove does not exist.
                                      Ritorno = -183
                                    End If
                                  Else
                                    mySqlTransaction.Rollback()
                                    Ritorno = -1
                                  End If
                                Else
                                  mySqlTransaction.Rollback()
                                  ' The support group was not found and SIDGruppoSupporto was not
                                  ' the null GUID.
                                  Ritorno = -51
                                End If
                              Else
                                mySqlTransaction.Rollback()
                                Ritorno = -1
                              End If
                            Else
                              mySqlTransaction.Rollback()
                              ' The first-level problem type does not belong to this organization.
                              Ritorno = -179
                            End If
                          Else
                            mySqlTransaction.Rollback()
                            Ritorno = -1
                          End If
                        Else
                          mySqlTransaction.Rollback()
                          ' The system problem type was requested.
                          Ritorno = -7
                        End If
                      Else
                        mySqlTransaction.Rollback()
                        ' The organization is homed on another server.
                        Ritorno = -6
                      End If
                    Else
                      mySqlTransaction.Rollback()
                      ' The organization was not found, or the null GUID was passed.
                      Ritorno = -5
                    End If
                  Else
                    mySqlTransaction.Rollback()
                    Ritorno = -1
                  End If
                Else
                  mySqlTransaction.Rollback()
                  ' Configurazione reports an update in progress, or has no row.
                  Ritorno = -4
                End If
              Else
                mySqlTransaction.Rollback()
                Ritorno = -1
              End If
            Else
              mySqlTransaction.Rollback()
              ' The LX001 output did not match the expected year-derived value.
              Ritorno = -3
            End If
          Else
            mySqlTransaction.Rollback()
            Ritorno = -1
          End If
        Else
          mySqlTransaction.Rollback()
          Ritorno = -1
        End If
      Else
        mySqlTransaction.Rollback()
        Ritorno = -1
      End If
    Catch ex As Exception
      ' Catches anything thrown outside the guarded calls, such as a failed Open or
      ' BeginTransaction, or a read or cast error. The message adds "0000 - LP:" before the stage,
      ' for example "[... - 0000 - LP: 0004] - ...".
      StringaErrore = "[" & TipoProceduraCorrente.ToString & " - 0000 - LP: " & Right("0000" & LivelloProfondità.ToString, 4) & "] - " & ex.Message
      CartaServizi.Send(StringaErrore.ToString)
      ' Closes a reader left open by a throw during reading, so the rollback and connection close
      ' can proceed.
      If Not myDataReader Is Nothing AndAlso Not myDataReader.IsClosed Then myDataReader.Close()
      If Not (mySqlTransaction Is Nothing) Then
        ' The transaction is Nothing when the failure happened before BeginTransaction, in which
        ' case there is nothing to undo.
        mySqlTransaction.Rollback()
      End If
      Ritorno = -1
    Finally
      If Not (mySqlConnection Is Nothing) Then
        mySqlConnection.Close()
      End If
    End Try
  End Sub

End Class
