' Deletes every element of one page of a print module, inside the caller's SQL Server session. It
' works through a chain of checks, and each check runs only if the one before it passed. First
' comes a date check through the LX001 procedure, then the Configurazione update flag, and then
' the existence of the organization, the module and the page. Only after all of these does it
' reset the page's Z-order counter and delete its rows in ModuliStampaPagineElementi. Every step
' shares one connection and one transaction, so the update and the delete are committed together
' or rolled back together. The outcome is reported through Ritorno, and any error text goes
' through StringaErrore and the SQL pipe.
Imports Microsoft.SqlServer.Server
Imports System
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Math
Imports System.Runtime.InteropServices

Partial Public Class StoredProcedures

  ''' <summary>
  ''' Ritorno codes set here: 23 for the rights test, 3 on success, -3 when the LX001 check fails,
  ''' -4 while the database is updating, -5 when the organization is missing, -285 when the module
  ''' is missing, -286 when the page is missing, and -1 for any other failure.
  ''' </summary>
  <SqlProcedure()> Public Shared Sub SPModuloStampaPaginaEliminaElementi( _
                                                                         <Out()> ByRef Ritorno As SqlTypes.SqlInt32, _
                                                                         <Out()> ByRef StringaErrore As SqlTypes.SqlString, _
                                                                         ByVal SwTestaDirittiEsecuzione As SqlTypes.SqlBoolean, _
                                                                         ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                                                         ByVal SIDModuloStampa As SqlTypes.SqlGuid, _
                                                                         ByVal SIDPagina As SqlTypes.SqlGuid _
                                                                         )

    ' Every command below is enlisted in this one transaction. Each branch of the nested checks
    ' ends in either Commit or Rollback.
    Dim Tx As SqlClient.SqlTransaction
    Dim Connessione As SqlClient.SqlConnection
    Dim DataLavoro As Date
    Dim Comando As SqlClient.SqlCommand
    Dim Parametro01 As SqlClient.SqlParameter
    Dim Parametro02 As SqlClient.SqlParameter
    Dim Parametro03 As SqlClient.SqlParameter
    Dim Pipe As SqlPipe
    Dim ErroreGenerico As Boolean
    Dim ComandoSQL As String
    Dim NomeParametro As String
    Dim ParametroOutput As SqlClient.SqlParameter
    Const NomeStoredProcedure As String = "SPModuloStampaPaginaEliminaElementi"
    ' Its text form is the first part of every error message, and the same value is passed to
    ' LX001 as @I_P03.
    Dim TipoOggetto As TipoProcedura = TipoProcedura.SPModuloStampaPaginaEliminaElementi
    Dim ValoreParametroOutput As Integer
    Dim LinePoint As Short = 0           'LP: Indica l'ultimo punto noto prima di un errore
    ' Starts as True, so the procedure refuses to run unless Configurazione positively says no
    ' update is in progress.
    Dim SwInAggiornamento As Boolean = True 'Indica se il database è in aggiornamento
    Dim Lettore As SqlClient.SqlDataReader
    Dim chkVal1 As Integer 'controllo ottenuto da date operazione
    Dim chkVal2 As Integer 'controllo ottenuto da date operazione

    ErroreGenerico = False

    Dim OperatoreML01 As String = ""
    ' Replaced by the SID of the original login when the first query returns one, and then written
    ' into SIDOperatoreModifica.
    Dim OperatoreSID As Byte() = New Byte(85) {}
    Dim SIDOrganizzazioneVerifica As Guid
    Dim SIDModuloStampaVerifica As Guid
    Dim SIDPaginaVerifica As Guid

    ' The pipe sends each error message straight back to the calling client as it happens.
    Pipe = SqlContext.Pipe
    Comando = Nothing
    Lettore = Nothing

    Try

      ' When only a rights test is requested, the procedure returns 23 before opening any
      ' connection and changes nothing.
      If SwTestaDirittiEsecuzione = True Then

        StringaErrore = ""
        Ritorno = 23
        Exit Sub

      End If

      'VERIFICA DATE OPERAZIONE
      DataLavoro = DateTime.Now
      ' The day of the month and the month number are each multiplied by MOLTIPLICATORE and
      ' reduced modulo their own divisor, and the results are sent to LX001 as @I_P01 and @I_P02.
      chkVal1 = (DatePart(DateInterval.Day, DataLavoro) * MOLTIPLICATORE) Mod DIVISORE1
      chkVal2 = (DatePart(DateInterval.Month, DataLavoro) * MOLTIPLICATORE) Mod DIVISORE2

      'APERTURA CONNESSIONE
      Connessione = New SqlClient.SqlConnection("context connection=true")
      ' The context connection runs inside the session that called the procedure, so no
      ' credentials or server name are needed.
      Connessione.Open()

      Tx = Connessione.BeginTransaction

      'TRANSAZIONE APERTA

      'PRIMA ISTRUZIONE SQL

      ComandoSQL = "select @@servername, suser_sid(original_login())"
      ' Reads the server name and the SID of the original login, which may differ from the current
      ' execution context.
      Comando = New SqlCommand(ComandoSQL, Connessione)
      Comando.Transaction = Tx
      LinePoint = 1

      Try
        Lettore = Comando.ExecuteReader()
      Catch ex As Exception
        ErroreGenerico = True
        ' The step number is padded to four digits, so LinePoint 3 becomes "0003" and a message
        ' reads like "[<TipoOggetto> - 0003] - <exception text>".
        StringaErrore = "[" & TipoOggetto.ToString() & " - " & Microsoft.VisualBasic.Right("0000" & LinePoint.ToString, 4) & "] - " & ex.Message
        Pipe.Send(StringaErrore.ToString)
      End Try

      If Not ErroreGenerico Then
        With Lettore
          If .HasRows Then
            .Read()
            OperatoreML01 = UCase(Trim(.GetString(0)))
            Try
              ' If column 1 cannot be cast to a byte array, for example when it is NULL, a fixed
              ' fallback SID is used so that the later update still has a value to write.
              OperatoreSID = CType(.GetValue(1), Byte())
            Catch ex As Exception
              OperatoreSID = StringToBinary("0x010100000000000512000000")
            End Try
          End If
          ' The reader has to be closed before the next command runs on this connection, which
          ' does not allow two open readers at once.
          .Close()
        End With

        'CHIAMATA A STORED PROCEDURE
        LinePoint = 2

        Try
          ' Only building the command is guarded here. The call itself happens in the later
          ' ExecuteNonQuery.
          Comando = New SqlClient.SqlCommand("LX001", Connessione)
          Comando.CommandType = CommandType.StoredProcedure
          Comando.Transaction = Tx
        Catch ex As Exception
          ErroreGenerico = True
          StringaErrore = "[" & TipoOggetto.ToString() & " - " & Microsoft.VisualBasic.Right("0000" & LinePoint.ToString, 4) & "] - " & ex.Message
          Pipe.Send(StringaErrore.ToString)

        End Try

        If Not ErroreGenerico Then

          'PARAMETRI
          NomeParametro = "@I_P01"
          Parametro01 = Comando.Parameters.Add(NomeParametro, SqlDbType.Int)
          Parametro01.Value = chkVal1
          Parametro01.Direction = ParameterDirection.Input

          'PARAMETRI
          NomeParametro = "@I_P02"
          Parametro02 = Comando.Parameters.Add(NomeParametro, SqlDbType.Int)
          Parametro02.Value = chkVal2
          Parametro02.Direction = ParameterDirection.Input

          NomeParametro = "@I_P03"
          Parametro03 = Comando.Parameters.Add(NomeParametro, SqlDbType.Int)
          Parametro03.Value = TipoOggetto
          Parametro03.Direction = ParameterDirection.Input
          NomeParametro = "@O_P04"
          ' LX001 returns its answer in @O_P04, and the code compares it with a value derived from
          ' the year.
          ParametroOutput = Comando.Parameters.Add(NomeParametro, SqlDbType.Int)
          ParametroOutput.Direction = ParameterDirection.Output
          LinePoint = 3

          Try
            Comando.ExecuteNonQuery()
          Catch ex As Exception
            ErroreGenerico = True
            StringaErrore = "[" & TipoOggetto.ToString() & " - " & Microsoft.VisualBasic.Right("0000" & LinePoint.ToString, 4) & "] - " & ex.Message
            Pipe.Send(StringaErrore.ToString)
          End Try

          If Not ErroreGenerico Then

            ValoreParametroOutput = CType(ParametroOutput.Value, Integer)
            ' The same formula as the day and month values, using the year and DIVISORECORRETTO.
            ' Any other answer from LX001 rolls back with -3 and touches no data.
            If ValoreParametroOutput = (DatePart(DateInterval.Year, DataLavoro) * MOLTIPLICATORE) Mod DIVISORECORRETTO Then

              'AVVISO AGGIORNAMENTO IN CORSO

              ComandoSQL = "select InAggiornamento from Configurazione"
              Comando = New SqlCommand(ComandoSQL, Connessione)
              Comando.Transaction = Tx
              LinePoint = 4

              Try
                Lettore = Comando.ExecuteReader()
              Catch ex As Exception
                ErroreGenerico = True
                StringaErrore = "[" & TipoOggetto.ToString() & " - " & Microsoft.VisualBasic.Right("0000" & LinePoint.ToString, 4) & "] - " & ex.Message
                Pipe.Send(StringaErrore.ToString)
              End Try

              If Not ErroreGenerico Then

                With Lettore
                  If .HasRows Then
                    .Read()
                    ' A single row is read. If Configurazione has several rows, only the first one
                    ' returned counts.
                    SwInAggiornamento = CType(.GetBoolean(0), Boolean)
                  Else
                    ' An empty Configurazione table is treated as an update in progress, so the
                    ' procedure returns -4.
                    SwInAggiornamento = True
                  End If
                  .Close()
                End With

                If Not SwInAggiornamento Then

                  'LETTURA Organizzazione

                  SIDOrganizzazioneVerifica = GUID_NULLO

                  ComandoSQL = "select SIDOrganizzazione"
                  ComandoSQL = ComandoSQL + " from Organizzazioni"
                  ' Guids are placed into the SQL as quoted text, and SQL Server converts them
                  ' back to uniqueidentifier for the comparison.
                  ComandoSQL = ComandoSQL + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                  Comando = New SqlCommand(ComandoSQL, Connessione)
                  Comando.Transaction = Tx
                  LinePoint = 5

                  Try
                    Lettore = Comando.ExecuteReader()
                  Catch ex As Exception
                    ErroreGenerico = True
                    StringaErrore = "[" & TipoOggetto.ToString() & " - " & Microsoft.VisualBasic.Right("0000" & LinePoint.ToString, 4) & "] - " & ex.Message
                    Pipe.Send(StringaErrore.ToString)
                  End Try

                  If Not ErroreGenerico Then

                    With Lettore
                      If .HasRows Then
                        .Read()
                        SIDOrganizzazioneVerifica = CType(.GetGuid(0), Guid)
                      End If
                      .Close()
                    End With

                    ' The organization exists only when the row read back equals the input SID.
                    ' Otherwise the procedure rolls back and returns -5.
                    If SIDOrganizzazioneVerifica = SIDOrganizzazione Then

                      'Lettura Modulo

                      SIDModuloStampaVerifica = GUID_NULLO
                      ComandoSQL = "select SIDModuloStampa"
                      ComandoSQL = ComandoSQL + " from ModuliStampa"
                      ComandoSQL = ComandoSQL + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                      ' The module is searched within the organization, so a module that belongs
                      ' to another organization counts as not found (-285).
                      ComandoSQL = ComandoSQL + "   and SIDModuloStampa = '" & SIDModuloStampa.ToString & "'"

                      Comando = New SqlCommand(ComandoSQL, Connessione)
                      Comando.Transaction = Tx
                      LinePoint = 6
                      Try
                        Lettore = Comando.ExecuteReader()
                      Catch ex As Exception
                        ErroreGenerico = True
                        StringaErrore = "[" & TipoOggetto.ToString() & " - " & Microsoft.VisualBasic.Right("0000" & LinePoint.ToString, 4) & "] - " & ex.Message
                        Pipe.Send(StringaErrore.ToString)
                      End Try

                      If Not ErroreGenerico Then

                        With Lettore
                          If .HasRows Then
                            .Read()
                            SIDModuloStampaVerifica = CType(.GetGuid(0), Guid)
                          End If
                          .Close()
                        End With

                        ' A matching module leads on to the page lookup, which is filtered by all
                        ' three keys.
                        If SIDModuloStampaVerifica = SIDModuloStampa Then

                          SIDPaginaVerifica = GUID_NULLO
                          ComandoSQL = "select SIDPagina"
                          ComandoSQL = ComandoSQL + " from ModuliStampaPagine"
                          ComandoSQL = ComandoSQL + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                          ComandoSQL = ComandoSQL + "   and SIDModuloStampa = '" & SIDModuloStampa.ToString & "'"
                          ComandoSQL = ComandoSQL + "   and SIDPagina = '" & SIDPagina.ToString & "'"

                          Comando = New SqlCommand(ComandoSQL, Connessione)
                          Comando.Transaction = Tx
                          LinePoint = 7
                          Try
                            Lettore = Comando.ExecuteReader()
                          Catch ex As Exception
                            ErroreGenerico = True
                            StringaErrore = "[" & TipoOggetto.ToString() & " - " & Microsoft.VisualBasic.Right("0000" & LinePoint.ToString, 4) & "] - " & ex.Message
                            Pipe.Send(StringaErrore.ToString)
                          End Try

                          If Not ErroreGenerico Then

                            With Lettore
                              If .HasRows Then
                                .Read()
                                SIDPaginaVerifica = CType(.GetGuid(0), Guid)
                              End If
                              .Close()
                            End With

                            ' The page must exist under this organization and module. Otherwise
                            ' the result is -286, even though deleting from an absent page would
                            ' remove nothing.
                            If SIDPaginaVerifica = SIDPagina Then


                              'AGGIORNAMENTO PROGRESSIVO DI ORDINAMENTO ZETA
                              ComandoSQL = "update ModuliStampaPagine"
                              ' Sets UltimoOrdineZ back to 0 because the page is about to have no
                              ' elements, and records the login SID and the work timestamp as the
                              ' modifier.
                              ComandoSQL = ComandoSQL + "  set UltimoOrdineZ = 0,"
                              ComandoSQL = ComandoSQL + "  SIDOperatoreModifica = " & BinaryToSQLString(OperatoreSID) + ","
                              ComandoSQL = ComandoSQL + "  DataModifica = " & TimeToSQLString(DataLavoro)
                              ComandoSQL = ComandoSQL + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                              ComandoSQL = ComandoSQL + "   and SIDModuloStampa = '" & SIDModuloStampa.ToString & "'"
                              ComandoSQL = ComandoSQL + "   and SIDPagina = '" & SIDPagina.ToString & "'"

                              Comando = New SqlClient.SqlCommand(ComandoSQL, Connessione)
                              Comando.Transaction = Tx

                              LinePoint = 8
                              Try
                                Comando.ExecuteNonQuery()
                              Catch ex As Exception
                                ErroreGenerico = True
                                StringaErrore = "[" & TipoOggetto.ToString() & " - " & Microsoft.VisualBasic.Right("0000" & LinePoint.ToString, 4) & "] - " & ex.Message
                                Pipe.Send(StringaErrore.ToString)
                              End Try

                              If Not ErroreGenerico Then

                                ' Removes all element rows of the page. Zero matching rows is not
                                ' an error, and the procedure still commits with 3.
                                ComandoSQL = "delete from ModuliStampaPagineElementi"
                                ComandoSQL = ComandoSQL + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                ComandoSQL = ComandoSQL + "   and SIDModuloStampa = '" & SIDModuloStampa.ToString & "'"
                                ComandoSQL = ComandoSQL + "   and SIDPagina = '" & SIDPagina.ToString & "'"
                                Comando = New SqlCommand(ComandoSQL, Connessione)
                                Comando.Transaction = Tx
                                LinePoint = 9
                                Try
                                  Comando.ExecuteNonQuery()
                                Catch ex As Exception
                                  ErroreGenerico = True
                                  StringaErrore = "[" & TipoOggetto.ToString() & " - " & Microsoft.VisualBasic.Right("0000" & LinePoint.ToString, 4) & "] - " & ex.Message
                                  Pipe.Send(StringaErrore.ToString)
                                End Try

                                If Not ErroreGenerico Then

                                  ' Commit happens only after both the update and the delete have
                                  ' succeeded, so a failed delete also undoes the counter reset.
                                  Tx.Commit()
                                  Ritorno = 3

                                Else

                                  Tx.Rollback()
                                  Ritorno = -1

                                End If

                              Else

                                Tx.Rollback()
                                Ritorno = -1

                              End If


                            Else

                              Tx.Rollback()
                              ' The page lookup returned no matching row.
                              Ritorno = -286 'GESTIONE DATI -SPModuloStampaPaginaEliminaElementi- Elemento non trovato [286]

                            End If
                          Else

                            Tx.Rollback()
                            Ritorno = -1 'Generico

                          End If
                        Else

                          Tx.Rollback()
                          ' The module lookup returned no matching row.
                          Ritorno = -285 'GESTIONE DATI -SPModuloStampaPaginaEliminaElementi- MOdulo non trovato [285]

                        End If


                      Else

                        Tx.Rollback()
                        Ritorno = -1 'Generico

                      End If


                    Else

                      Tx.Rollback()
                      ' The organization lookup returned no matching row.
                      Ritorno = -5 'GESTIONE DATI -SPModuloStampaPaginaEliminaElementi- Organizzazione non trovata [5]

                    End If

                  Else

                    Tx.Rollback()
                    Ritorno = -1 'Generico

                  End If

                Else 'database in aggiornamento

                  Tx.Rollback()
                  ' Configurazione says an update is in progress, or it has no row.
                  Ritorno = -4 'DATABASE IN AGGIORNAMENTO

                End If

              Else

                Tx.Rollback()
                Ritorno = -1 'Generico

              End If

            Else

              Tx.Rollback()
              ' The value from LX001 does not match the year-derived value.
              Ritorno = -3 'Date operazione non corrispondenti 

            End If

          Else

            Tx.Rollback()
            Ritorno = -1

          End If

        Else

          Tx.Rollback()
          Ritorno = -1

        End If

      Else

        Tx.Rollback()
        Ritorno = -1

      End If

    Catch ex As Exception

      ' Reached by exceptions thrown outside the inner guards. The message adds "0000 - LP:"
      ' before the last step number reached.
      StringaErrore = "[" & TipoOggetto.ToString() & " - " & "0000 - LP: " & Microsoft.VisualBasic.Right("0000" & LinePoint.ToString, 4) & "] - " & ex.Message
      Pipe.Send(StringaErrore.ToString)

      ' The reader is closed first, because rolling back while a reader is still open on the
      ' connection would fail.
      If Not Lettore Is Nothing AndAlso Not Lettore.IsClosed Then Lettore.Close()
      If Not (Tx Is Nothing) Then
        Tx.Rollback()
      End If

      Ritorno = -1

    Finally

      ' The connection is closed on every path, including after a rights-test early exit. In that
      ' case the connection was never created, so the check for Nothing skips the close.
      If Not (Connessione Is Nothing) Then
        Connessione.Close()
      End If

    End Try


    'RITORNO DELLA PROCEDURA
  End Sub

End Class
