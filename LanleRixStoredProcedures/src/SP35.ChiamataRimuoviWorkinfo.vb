' Runs one SQL Server stored procedure in three ways: synchronously, asynchronously with a time
' limit, and synchronously against a second database object with the same parameters. None of the
' methods returns a value; each reports its outcome through shared class fields such as
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal. Each method looks up
' the procedure name from Schema_internal, resets the error fields, and opens a connection. It
' then checks through sysobjects that the object exists in dbo, and only then builds a
' stored-procedure command with two output parameters and seven inputs. After execution the
' integer in @Ritorno decides the result: a positive value clears the error flag, while zero or a
' negative value sets it. Callers must read the fields after a call and before starting another
' call on the same instance, because the next call overwrites them.
Imports System.Data.SqlClient

Partial Public Class SP35
    
    Friend Sub SPChiamataRimuoviWorkinfo350(ByVal NomeServer As String, _
                                   ByVal NomeDataBase As String, _
                                   ByVal SwTestaDirittiEsecuzione As Boolean, _
                                   ByVal SIDOrganizzazione As System.Guid, _
                                   ByVal SIDTipoChiamata As System.Guid, _
                                   ByVal AnnoRiferimento As Short, _
                                   ByVal NumeroChiamata As Integer, _
                                   ByVal Data As DateTime, _
                                   ByVal SIDUnico As System.Guid)

      Dim ConnessioneSQL As SqlConnection
      Dim ComandoSQL As SqlCommand

        
        ' The name is kept in a field because the existence check, the command text and the final
        ' error-description lookup all reuse it.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataRimuoviWorkinfo).NomeOggetto
      ' Reset before any work so a failure left from an earlier call does not leak into this one.
      ' StringaErrore_internal is not reset here, but every later path overwrites it.
      ErroreFunzione_internal = False
      NumeroErrore_internal = 0

      ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
      ' If Open throws, the method returns at once with NumeroErrore_internal still 0. The
      ' connection never opened, so there is nothing to close on this path.
      Try
         ConnessioneSQL.Open()
      Catch ex As Exception
         ErroreFunzione_internal = True
         StringaErrore_internal = ex.Message
         
         Exit Sub
      End Try

      ' Existence check: a database without this procedure yields an empty result here rather than
      ' a failing execution later.
      StringaSQL_internal = "Select * from Sysobjects"
      StringaSQL_internal += " where id = object_id(@NomeOggetto)"
      ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
      ' The name is passed as a parameter value, not spliced into the SQL text. The brackets make
      ' object_id read it as a quoted identifier in the dbo schema; for example, a name X is
      ' looked up as [dbo].[X].
      ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" + NomeComando_internal + "]")

      Try
         ' The reader is held in the shared field TabellaSQL_internal until it is closed below.
         TabellaSQL_internal = ComandoSQL.ExecuteReader
      Catch ex As Exception
         ErroreFunzione_internal = True
         StringaErrore_internal = ex.Message
      End Try

      If ErroreFunzione_internal = False Then
         With TabellaSQL_internal
            ' Only the presence of a matching row matters; no columns are read.
            If .HasRows = True Then
               StringaErrore_internal = ""
               ErroreFunzione_internal = False
            Else
               ErroreFunzione_internal = True
               ' A missing procedure sets the error flag but leaves NumeroErrore_internal at 0,
               ' which distinguishes it from execution failures reported as 1001.
               StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader must be closed before the stored-procedure command runs on the same
            ' connection. SqlClient rejects a new command while a data reader is still open on
            ' that connection unless multiple active result sets are enabled.
            .Close()
         End With
      End If

      If ErroreFunzione_internal = False Then

         Try
            ' The sysobjects command is discarded and ComandoSQL now holds the procedure call
            ' itself.
            ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure
         Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            
         End Try

         If ErroreFunzione_internal = False Then

            ' Parametro ritornato dalla stored procedure
            NomeParametroSQL_internal = "@Ritorno"
            TipoParametroSQL_internal = SqlDbType.Int
            ' @Ritorno is an Output parameter, not a ReturnValue, so the procedure must declare a
            ' matching OUTPUT argument. Its value can be read only after execution completes.
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                              TipoParametroSQL_internal)
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output

            ' Stringa di errore
            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                              TipoParametroSQL_internal)
            ' Variable-length output parameters need an explicit Size, or SqlClient rejects the
            ' command. 4000 is the largest NVarChar size below MAX.
            ParametroSQL_internal.Size = 4000
            ParametroSQL_internal.Value = ""
            ParametroSQL_internal.Direction = ParameterDirection.Output

            ' SwTestaDirittiEsecuzione
            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                              TipoParametroSQL_internal)
            ' Each input is added with an explicit SqlDbType and then set by looking it up by
            ' name. A name that does not match the procedure's parameters makes execution throw,
            ' which is reported as 1001.
            ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

            ' SIDOrganizzazione
            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                              TipoParametroSQL_internal)
            ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

            ' SIDTipoChiamata
            NomeParametroSQL_internal = "@SIDTipoChiamata"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                              TipoParametroSQL_internal)
            ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoChiamata

            ' AnnoRiferimento
            NomeParametroSQL_internal = "@AnnoRiferimento"
            ' SmallInt matches the Short argument, so every AnnoRiferimento value fits without
            ' conversion errors.
            TipoParametroSQL_internal = SqlDbType.SmallInt
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                              TipoParametroSQL_internal)
            ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = AnnoRiferimento

            ' NumeroChiamata
            NomeParametroSQL_internal = "@NumeroChiamata"
            TipoParametroSQL_internal = SqlDbType.Int
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                              TipoParametroSQL_internal)
            ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = NumeroChiamata


            ' DataCreazione
            NomeParametroSQL_internal = "@DataCreazione"
            TipoParametroSQL_internal = SqlDbType.DateTime
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                              TipoParametroSQL_internal)
            ' The Data argument is sent as @DataCreazione. SqlDbType.DateTime accepts dates only
            ' from the year 1753, so DateTime.MinValue or any earlier date fails at execution and
            ' surfaces as 1001.
            ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = Data

            ' SIDUnico
            NomeParametroSQL_internal = "@SIDUnico"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                              TipoParametroSQL_internal)
            ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDUnico


            Try
               ' Any exception from the driver or server, including a RAISERROR severe enough to
               ' raise a SqlException, becomes NumeroErrore_internal = 1001 with the exception
               ' text. The output parameters are not read on that path.
               ComandoSQL.ExecuteNonQuery()
            Catch ex As Exception
               ErroreFunzione_internal = True
               NumeroErrore_internal = 1001
               StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then

               Try
                  ' If the procedure leaves @Ritorno as DBNull, CInt throws and the code falls
                  ' back to -1.
                  NumeroErrore_internal = CInt(ComandoSQL.Parameters.Item("@Ritorno").Value)
               Catch ex As Exception
                  NumeroErrore_internal = -1
                  StringaErrore_internal = ex.Message
               End Try

               Try
                  ' The procedure's own @StringaErrore text replaces any message set just above. A
                  ' DBNull value makes CStr throw, which leaves the message empty.
                  StringaErrore_internal = CStr(ComandoSQL.Parameters.Item("@StringaErrore").Value)
               Catch ex As Exception
                  StringaErrore_internal = ""
               End Try

               ' Positive codes mean success; zero and negative codes mean failure. For example,
               ' @Ritorno 3 leaves ErroreFunzione_internal False, while 0 or -5 sets it True.
               If NumeroErrore_internal > 0 Then
                  ErroreFunzione_internal = False
               Else
                  ErroreFunzione_internal = True
               End If

               ' For every code except -1 and -2, the message is rebuilt from the code, so the
               ' procedure's @StringaErrore text survives only for those two codes. In this method
               ' the lookup also runs for positive success codes. For example, -2 keeps the
               ' returned text, while 7 is described through CodiciErrore35.
               If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                  ' An integer with no matching CodiciErrore35 member still converts, because a
                  ' Visual Basic enum cast does not check membership.
                  StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
               End If

            End If

         End If

      End If

      ' Reached on every handled path after a successful Open, so the connection is closed even
      ' when the procedure was missing or failed.
      ConnessioneSQL.Close()

    End Sub
    ''' <summary>
    ''' Follows the same steps as SPChiamataRimuoviWorkinfo350, but starts the procedure with
    ''' BeginExecuteNonQuery and waits up to AsyncQueryTimeOut_internal. When the wait gives up,
    ''' NumeroErrore_internal becomes -1002 instead of carrying a procedure code.
    ''' </summary>
    Friend Sub SPChiamataRimuoviWorkinfo350_ASYNC(ByVal NomeServer As String, _
               ByVal NomeDataBase As String, _
               ByVal SwTestaDirittiEsecuzione As Boolean, _
               ByVal SIDOrganizzazione As System.Guid, _
               ByVal SIDTipoChiamata As System.Guid, _
               ByVal AnnoRiferimento As Short, _
               ByVal NumeroChiamata As Integer, _
               ByVal Data As DateTime, _
               ByVal SIDUnico As System.Guid)

        Dim Operazione As SP
        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim QueryAsinc As IAsyncResult


        ' Operazione is built with ConnectionTimeOut_internal before anything else and is used
        ' only by the wait and cancel calls near the end.
        Operazione = New SP(ConnectionTimeOut_internal)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataRimuoviWorkinfo).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Unlike the synchronous methods, the connection string comes from
        ' StringaConnessioneAsincrona; BeginExecuteNonQuery below runs on this connection.
        ConnessioneSQL = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message

            Exit Sub
        End Try

        ' The existence check stays synchronous; only the procedure call itself runs
        ' asynchronously.
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"
        ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" + NomeComando_internal + "]")

        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' As in the synchronous path, the reader must be closed before the procedure
                ' command uses the same connection.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then

            Try
                ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message

            End Try

            If ErroreFunzione_internal = False Then

                ' Parametro ritornato dalla stored procedure
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ' The parameter list is identical in all three methods, so any change to the
                ' procedure signature must be made in each of them.
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                                  TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' Stringa di errore
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                                  TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' SwTestaDirittiEsecuzione
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                                  TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                ' SIDOrganizzazione
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                                  TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                ' SIDTipoChiamata
                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                                  TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoChiamata

                ' AnnoRiferimento
                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                                  TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = AnnoRiferimento

                ' NumeroChiamata
                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                                  TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = NumeroChiamata


                ' DataCreazione
                NomeParametroSQL_internal = "@DataCreazione"
                TipoParametroSQL_internal = SqlDbType.DateTime
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                                  TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = Data

                ' SIDUnico
                NomeParametroSQL_internal = "@SIDUnico"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                                  TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDUnico


                Try
                    ' BeginExecuteNonQuery only starts the call, so only errors raised while
                    ' starting are caught here as 1001. Errors raised by the procedure itself
                    ' surface at EndExecuteNonQuery instead.
                    QueryAsinc = ComandoSQL.BeginExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message

                End Try

                If ErroreFunzione_internal = False Then

                    ' The result is collected only when this wait returns True. Otherwise the
                    ' call is cancelled and reported as a timeout.
                    If Operazione.AttendiRitardoQueryAsincrona(QueryAsinc, _
                                                               AsyncQueryTimeOut_internal, _
                                                               SleepThreadTimeOut_internal) = True Then

                        Try
                            ' EndExecuteNonQuery completes the call and rethrows any server error,
                            ' also mapped to 1001. The output parameters hold the procedure's
                            ' values only after it returns.
                            ComandoSQL.EndExecuteNonQuery(QueryAsinc)
                        Catch ex As Exception
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = 1001
                            StringaErrore_internal = ex.Message

                        End Try

                        If ErroreFunzione_internal = False Then

                            Try
                                ' As in the synchronous path, an unreadable @Ritorno becomes -1.
                                NumeroErrore_internal = CInt(ComandoSQL.Parameters.Item("@Ritorno").Value)
                            Catch ex As Exception
                                NumeroErrore_internal = -1
                                StringaErrore_internal = ex.Message
                            End Try

                            Try
                                StringaErrore_internal = CStr(ComandoSQL.Parameters.Item("@StringaErrore").Value)
                            Catch ex As Exception
                                StringaErrore_internal = ""
                            End Try

                            ' Unlike the other two methods, the description lookup here runs only
                            ' inside the failure branch, so a positive success code keeps the
                            ' procedure's @StringaErrore text. For example, @Ritorno 4 keeps the
                            ' returned text, while -3 replaces it with the CodiciErrore35
                            ' description.
                            If NumeroErrore_internal > 0 Then
                                ErroreFunzione_internal = False
                            Else
                                ErroreFunzione_internal = True
                                If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                                End If
                            End If

                        End If
                    Else
                        ' Timeout path: it uses code -1002, distinct from 1001 for exceptions, and
                        ' the output parameters are never read.
                        Operazione.AnnullaQueryAsincrona(ComandoSQL, QueryAsinc)
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = -1002
                        StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                    End If

                End If

            End If

        End If

        ' Closes the connection whether the call completed, failed or timed out.
        ConnessioneSQL.Close()

    End Sub
    ''' <summary>
    ''' Same as SPChiamataRimuoviWorkinfo350 except that the name comes from
    ''' CodiceOggetto35.SPChiamataMiaRimuoviWorkinfo. It targets a different database object with
    ''' the same parameter list, error codes and success rule.
    ''' </summary>
    Friend Sub SPChiamataMiaRimuoviWorkinfo350(ByVal NomeServer As String, _
                              ByVal NomeDataBase As String, _
                              ByVal SwTestaDirittiEsecuzione As Boolean, _
                              ByVal SIDOrganizzazione As System.Guid, _
                              ByVal SIDTipoChiamata As System.Guid, _
                              ByVal AnnoRiferimento As Short, _
                              ByVal NumeroChiamata As Integer, _
                              ByVal Data As DateTime, _
                              ByVal SIDUnico As System.Guid)

      Dim ConnessioneSQL As SqlConnection
      Dim ComandoSQL As SqlCommand


        ' This key is the only difference from the first method; the existence check and the error
        ' descriptions both use the name it resolves to.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaRimuoviWorkinfo).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        ' An Open failure returns here with NumeroErrore_internal still 0, as in the first method.
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            
            Exit Sub
        End Try

        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(@NomeOggetto)"
        ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ' The existence check looks for the object named by the new key, so a database that lacks
        ' only this procedure reports it as unavailable.
        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" + NomeComando_internal + "]")

        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closed before the procedure command runs on the same connection.
                .Close()
            End With
        End If

        If ErroreFunzione_internal = False Then

            Try
                ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
                
            End Try

            If ErroreFunzione_internal = False Then

                ' Parametro ritornato dalla stored procedure
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                                  TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' Stringa di errore
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                                  TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' SwTestaDirittiEsecuzione
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                                  TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                ' SIDOrganizzazione
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                                  TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                ' SIDTipoChiamata
                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                                  TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoChiamata

                ' AnnoRiferimento
                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                                  TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = AnnoRiferimento

                ' NumeroChiamata
                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                                  TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = NumeroChiamata


                ' DataCreazione
                NomeParametroSQL_internal = "@DataCreazione"
                TipoParametroSQL_internal = SqlDbType.DateTime
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                                  TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = Data

                ' SIDUnico
                NomeParametroSQL_internal = "@SIDUnico"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, _
                                                                  TipoParametroSQL_internal)
                ComandoSQL.Parameters.Item(NomeParametroSQL_internal).Value = SIDUnico


                Try
                    ' Execution exceptions map to 1001, and the output parameters are not read.
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                    
                End Try

                If ErroreFunzione_internal = False Then

                    Try
                        NumeroErrore_internal = CInt(ComandoSQL.Parameters.Item("@Ritorno").Value)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        StringaErrore_internal = CStr(ComandoSQL.Parameters.Item("@StringaErrore").Value)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' Positive codes mean success; zero and negative codes set the error flag.
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' As in the first method, the description lookup also runs for positive
                    ' success codes, so only -1 and -2 keep the text from @StringaErrore.
                    If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If

                End If

            End If

        End If

        ' Reached on every handled path after a successful Open.
        ConnessioneSQL.Close()

    End Sub

End Class
