' Each of the three methods runs one stored procedure on the given server and database. It
' resolves the procedure name from Schema_internal by an object code and confirms through
' sysobjects that the procedure exists under dbo. It then binds two output parameters, a bit flag
' and a set of GUIDs, executes the procedure and turns the outcome into ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal. Results reach the caller only through those
' shared fields, so they must be read after the call and before another of these methods
' overwrites them. Every later step is guarded by the error flag, so the first failure skips the
' rest and its message is the one left behind.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "Dichiarazioni"

#End Region

   Friend Sub SPTipoProblema2AggiungiTipoSoluzioneAutorizzatoDisapprovazione350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoProblema2 As Guid, ByVal TipoSoluzione1 As Guid, ByVal TipoSoluzione2 As Guid, ByVal TipoSoluzione3 As Guid)

      Dim ConnessioneSQL As SqlConnection
      Dim ComandoSQL As SqlCommand

      ' The name is fetched first because the existence check, the command text and the later
      ' StringaDescrizioneErrore35 lookup all use it.
      NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2AggiungiTipoSoluzioneAutorizzatoDisapprovazione).NomeOggetto

      ' Both fields are reset so a result left by an earlier call cannot leak into this one;
      ' NumeroErrore_internal stays 0 for any failure before execution.
      ErroreFunzione_internal = False

      NumeroErrore_internal = 0

      ' StringaConnessione builds the connection string from the server and database names;
      ' opening is the first step that can fail.
      ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
      Try
         ConnessioneSQL.Open()
      Catch ex As Exception
         StringaErrore_internal = ex.Message
         ErroreFunzione_internal = True
         ' Leaves at once with the driver's message; NumeroErrore_internal remains 0 and no query
         ' is attempted.
         Exit Sub
      End Try

      ' object_id resolves the name to an id, so this query returns one row when the procedure
      ' exists in the database and none when it does not.
      StringaSQL_internal = "Select * from Sysobjects"
      StringaSQL_internal += " where id = object_id(@NomeOggetto)"
      ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
      ' The name is passed as a parameter and wrapped as [dbo].[name], so a procedure with the
      ' same name under another schema does not count as present.
      ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
      Try
         ' An exception here sets the flag, so the reader block below is skipped and
         ' TabellaSQL_internal is left untouched.
         TabellaSQL_internal = ComandoSQL.ExecuteReader
      Catch ex As Exception
         ErroreFunzione_internal = True
         StringaErrore_internal = ex.Message
      End Try
      If ErroreFunzione_internal = False Then
         With TabellaSQL_internal
            ' Only the presence of a row decides availability; the row's columns are never read.
            ' With no row the flag is set and the resource message becomes the error text.
            If .HasRows = True Then
               StringaErrore_internal = ""
               ErroreFunzione_internal = False
            Else
               ErroreFunzione_internal = True
               StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader is closed before the stored-procedure command is built because an open
            ' data reader blocks further commands on the same connection.
            .Close()
         End With
      End If
      If ErroreFunzione_internal = False Then
         Try
            ' ComandoSQL is replaced by a new command on the same open connection, so the check
            ' query's @NomeOggetto parameter does not carry over.
            ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure
         Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
         End Try
      End If

      ' PARAMETRO @Ritorno
      If ErroreFunzione_internal = False Then
         ' @Ritorno carries the procedure's result code back; it is declared Output and seeded
         ' with 0, and its sign decides success after execution.
         NomeParametroSQL_internal = "@Ritorno"
         TipoParametroSQL_internal = SqlDbType.Int
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ParametroSQL_internal.Value = 0
         ParametroSQL_internal.Direction = ParameterDirection.Output
      End If

      ' PARAMETRO @StringaErrore
      If ErroreFunzione_internal = False Then
         ' An NVarChar output parameter needs an explicit Size, otherwise execution fails; 4000
         ' lets the procedure return up to that many characters of message.
         NomeParametroSQL_internal = "@StringaErrore"
         TipoParametroSQL_internal = SqlDbType.NVarChar
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ParametroSQL_internal.Size = 4000
         ParametroSQL_internal.Value = ""
         ParametroSQL_internal.Direction = ParameterDirection.Output
      End If

      ' PARAMETRO @SwTestaDirittiEsecuzione
      If ErroreFunzione_internal = False Then
         NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
         TipoParametroSQL_internal = SqlDbType.Bit
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ' Setting the value through the collection by name reaches the same object that Add just
         ' returned.
         ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
      End If

      ' PARAMETRO @SIDOrganizzazione
      If ErroreFunzione_internal = False Then
         ' Parameters are bound by name, so their order here need not match the procedure's
         ' declaration, but each name must match it exactly.
         NomeParametroSQL_internal = "@SIDOrganizzazione"
         TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
      End If

      ' PARAMETRO @SIDTipoProblema1
      If ErroreFunzione_internal = False Then
         NomeParametroSQL_internal = "@SIDTipoProblema1"
         TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema1
      End If

      ' PARAMETRO @SIDTipoProblema2
      If ErroreFunzione_internal = False Then
         NomeParametroSQL_internal = "@SIDTipoProblema2"
         TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema2
      End If

      ' PARAMETRO @SIDTipoSoluzione1
      If ErroreFunzione_internal = False Then
         NomeParametroSQL_internal = "@SIDTipoSoluzione1"
         TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione1
      End If

      ' PARAMETRO @SIDTipoSoluzione2
      If ErroreFunzione_internal = False Then
         NomeParametroSQL_internal = "@SIDTipoSoluzione2"
         TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione2
      End If

      ' PARAMETRO @SIDTipoSoluzione3
      If ErroreFunzione_internal = False Then
         NomeParametroSQL_internal = "@SIDTipoSoluzione3"
         TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione3
      End If

      ' ESECUZIONE PROCEDURA
      If ErroreFunzione_internal = False Then
         Try
            ' Output parameters are filled only after this call returns, which is why they are
            ' read in the following block rather than here.
            ComandoSQL.ExecuteNonQuery()
         Catch ex As Exception
            ErroreFunzione_internal = True
            ' 1001 marks an exception raised during execution, distinct from codes the procedure
            ' returns; the exception text stays as the message because the result block below is
            ' skipped.
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
         End Try
      End If

      If ErroreFunzione_internal = False Then
         Try
            ' If @Ritorno came back NULL or otherwise could not be converted, the code is forced
            ' to -1 and the exception text is held for the moment.
            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
         Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
         End Try

         Try
            ' This read replaces the message set just above, including the conversion text for -1;
            ' if the read itself fails the message becomes empty.
            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
         Catch ex As Exception
            StringaErrore_internal = ""
         End Try

         ' Only a positive code means success: for example 1 clears the flag, while 0 or any
         ' negative value sets it.
         If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
         Else
            ErroreFunzione_internal = True
         End If

         ' For every code except -1 and -2 the message is replaced by the description
         ' StringaDescrizioneErrore35 gives for this procedure and code. For example, @Ritorno 0
         ' leaves the flag set with that description, while -1 keeps the text read from
         ' @StringaErrore.
         If NumeroErrore_internal <> -1 And
            NumeroErrore_internal <> -2 Then
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
         End If
      End If

      ' Reached on every path once Open succeeded, so the connection is released whether the
      ' check, the command build or the execution failed.
      ConnessioneSQL.Close()
   End Sub

   Friend Sub SPTipoProblema3AggiungiTipoSoluzioneAutorizzatoDisapprovazione350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoProblema2 As Guid, ByVal TipoProblema3 As Guid, ByVal TipoSoluzione1 As Guid, ByVal TipoSoluzione2 As Guid, ByVal TipoSoluzione3 As Guid)

      Dim ConnessioneSQL As SqlConnection
      Dim ComandoSQL As SqlCommand

      ' Schema_internal maps this object code to the actual procedure name, so renaming the
      ' procedure on the server only requires the mapping to change.
      NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3AggiungiTipoSoluzioneAutorizzatoDisapprovazione).NomeOggetto

      ' The reset must come before Open, because a failed Open exits immediately and callers would
      ' otherwise see the previous call's state.
      ErroreFunzione_internal = False

      NumeroErrore_internal = 0

      ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
      Try
         ConnessioneSQL.Open()
      Catch ex As Exception
         StringaErrore_internal = ex.Message
         ErroreFunzione_internal = True
         ' Exits before the existence check, so ErroreFunzione_internal is True and
         ' NumeroErrore_internal is still 0.
         Exit Sub
      End Try

      StringaSQL_internal = "Select * from Sysobjects"
      StringaSQL_internal += " where id = object_id(@NomeOggetto)"
      ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
      ' The existence check looks for the dbo-qualified name exactly as built here; the
      ' stored-procedure command below uses the bare name instead.
      ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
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
               ' A missing procedure is reported through the resource text rather than an
               ' exception, and everything after this, including execution, is skipped.
               StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' Closing here frees the connection for the stored-procedure command built next.
            .Close()
         End With
      End If
      If ErroreFunzione_internal = False Then
         Try
            ' Creating the command with CommandType.StoredProcedure makes the provider call the
            ' procedure by name with the parameters added below, instead of treating the text as a
            ' query.
            ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure
         Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
         End Try
      End If

      ' PARAMETRO @Ritorno
      If ErroreFunzione_internal = False Then
         NomeParametroSQL_internal = "@Ritorno"
         TipoParametroSQL_internal = SqlDbType.Int
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ParametroSQL_internal.Value = 0
         ParametroSQL_internal.Direction = ParameterDirection.Output
      End If

      ' PARAMETRO @StringaErrore
      If ErroreFunzione_internal = False Then
         NomeParametroSQL_internal = "@StringaErrore"
         TipoParametroSQL_internal = SqlDbType.NVarChar
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ' Without this size, the NVarChar output would be rejected at execution and the call
         ' would end with code 1001.
         ParametroSQL_internal.Size = 4000
         ParametroSQL_internal.Value = ""
         ParametroSQL_internal.Direction = ParameterDirection.Output
      End If

      ' PARAMETRO @SwTestaDirittiEsecuzione
      If ErroreFunzione_internal = False Then
         NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
         TipoParametroSQL_internal = SqlDbType.Bit
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
      End If

      ' PARAMETRO @SIDOrganizzazione
      If ErroreFunzione_internal = False Then
         NomeParametroSQL_internal = "@SIDOrganizzazione"
         TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
      End If

      ' PARAMETRO @SIDTipoProblema1
      If ErroreFunzione_internal = False Then
         NomeParametroSQL_internal = "@SIDTipoProblema1"
         TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema1
      End If

      ' PARAMETRO @SIDTipoProblema2
      If ErroreFunzione_internal = False Then
         NomeParametroSQL_internal = "@SIDTipoProblema2"
         TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema2
      End If

      ' PARAMETRO @SIDTipoProblema3
      If ErroreFunzione_internal = False Then
         NomeParametroSQL_internal = "@SIDTipoProblema3"
         TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ' This third problem GUID is the only parameter that distinguishes this method's binding
         ' from the two-problem variant; the procedure must declare @SIDTipoProblema3 for the call
         ' to succeed.
         ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema3
      End If

      ' PARAMETRO @SIDTipoSoluzione1
      If ErroreFunzione_internal = False Then
         NomeParametroSQL_internal = "@SIDTipoSoluzione1"
         TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione1
      End If

      ' PARAMETRO @SIDTipoSoluzione2
      If ErroreFunzione_internal = False Then
         NomeParametroSQL_internal = "@SIDTipoSoluzione2"
         TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione2
      End If

      ' PARAMETRO @SIDTipoSoluzione3
      If ErroreFunzione_internal = False Then
         NomeParametroSQL_internal = "@SIDTipoSoluzione3"
         TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione3
      End If

      ' ESECUZIONE PROCEDURA
      If ErroreFunzione_internal = False Then
         Try
            ComandoSQL.ExecuteNonQuery()
         Catch ex As Exception
            ErroreFunzione_internal = True
            ' Execution exceptions are recorded as code 1001 with the driver's message; because
            ' the flag is now set, no output parameter is read.
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
         End Try
      End If

      If ErroreFunzione_internal = False Then
         Try
            ' CInt fails on a NULL result, which sends the code to -1 rather than leaving the 0 it
            ' was seeded with.
            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
         Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
         End Try

         Try
            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
         Catch ex As Exception
            StringaErrore_internal = ""
         End Try

         ' A zero result counts as failure, so the procedure must return a positive value to
         ' report success.
         If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
         Else
            ErroreFunzione_internal = True
         End If

         If NumeroErrore_internal <> -1 And
            NumeroErrore_internal <> -2 Then
            ' The text from @StringaErrore survives only for -1 and -2; any other code, success
            ' included, is described by StringaDescrizioneErrore35.
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
         End If
      End If

      ' Closing happens after the output parameters are read, since their values are read from the
      ' command only after execution.
      ConnessioneSQL.Close()
   End Sub

   Friend Sub SPTipoProblema1RimuoviTipoSoluzioneAutorizzatoDisapprovazione350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal TipoProblema1 As Guid, ByVal TipoSoluzione1 As Guid, ByVal TipoSoluzione2 As Guid, ByVal TipoSoluzione3 As Guid)

      Dim ConnessioneSQL As SqlConnection
      Dim ComandoSQL As SqlCommand

      ' A wrong or unmapped code here would resolve a different or missing name, which the
      ' existence check below reports as the resource error.
      NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1RimuoviTipoSoluzioneAutorizzatoDisapprovazione).NomeOggetto

      ErroreFunzione_internal = False

      NumeroErrore_internal = 0

      ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
      Try
         ConnessioneSQL.Open()
      Catch ex As Exception
         StringaErrore_internal = ex.Message
         ErroreFunzione_internal = True
         ' No later step runs, so StringaErrore_internal holds only the connection error.
         Exit Sub
      End Try

      StringaSQL_internal = "Select * from Sysobjects"
      StringaSQL_internal += " where id = object_id(@NomeOggetto)"
      ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
      ' Brackets let the name be resolved even if it contains spaces or reserved words.
      ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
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
               ' The resource message is the only text left for this case; NumeroErrore_internal
               ' stays 0.
               StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
         End With
      End If
      If ErroreFunzione_internal = False Then
         Try
            ' The command text is the bare procedure name, so it resolves through the connection
            ' user's default schema, not necessarily dbo.
            ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure
         Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
         End Try
      End If

      ' PARAMETRO @Ritorno
      If ErroreFunzione_internal = False Then
         NomeParametroSQL_internal = "@Ritorno"
         TipoParametroSQL_internal = SqlDbType.Int
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ParametroSQL_internal.Value = 0
         ParametroSQL_internal.Direction = ParameterDirection.Output
      End If

      ' PARAMETRO @StringaErrore
      If ErroreFunzione_internal = False Then
         NomeParametroSQL_internal = "@StringaErrore"
         TipoParametroSQL_internal = SqlDbType.NVarChar
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ' 4000 is the largest length an NVarChar parameter takes without switching to max; longer
         ' messages from the procedure would be cut to this length.
         ParametroSQL_internal.Size = 4000
         ParametroSQL_internal.Value = ""
         ParametroSQL_internal.Direction = ParameterDirection.Output
      End If

      ' PARAMETRO @SwTestaDirittiEsecuzione
      If ErroreFunzione_internal = False Then
         NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
         TipoParametroSQL_internal = SqlDbType.Bit
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
      End If

      ' PARAMETRO @SIDOrganizzazione
      If ErroreFunzione_internal = False Then
         NomeParametroSQL_internal = "@SIDOrganizzazione"
         TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
      End If

      ' PARAMETRO @SIDTipoProblema1
      If ErroreFunzione_internal = False Then
         ' Only one problem GUID is sent here, so the procedure called must not require
         ' @SIDTipoProblema2 or @SIDTipoProblema3 without defaults.
         NomeParametroSQL_internal = "@SIDTipoProblema1"
         TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema1
      End If

      ' PARAMETRO @SIDTipoSoluzione1
      If ErroreFunzione_internal = False Then
         NomeParametroSQL_internal = "@SIDTipoSoluzione1"
         TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione1
      End If

      ' PARAMETRO @SIDTipoSoluzione2
      If ErroreFunzione_internal = False Then
         NomeParametroSQL_internal = "@SIDTipoSoluzione2"
         TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione2
      End If

      ' PARAMETRO @SIDTipoSoluzione3
      If ErroreFunzione_internal = False Then
         NomeParametroSQL_internal = "@SIDTipoSoluzione3"
         TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
         ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
         ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoSoluzione3
      End If

      ' ESECUZIONE PROCEDURA
      If ErroreFunzione_internal = False Then
         Try
            ' The call is not wrapped in a transaction here, so any atomicity of the change
            ' depends on the procedure itself.
            ComandoSQL.ExecuteNonQuery()
         Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
         End Try
      End If

      If ErroreFunzione_internal = False Then
         Try
            ' The output value is read back from the command's collection by name; it holds the
            ' seed 0 only until the procedure assigns it.
            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
         Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
         End Try

         Try
            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
         Catch ex As Exception
            StringaErrore_internal = ""
         End Try

         ' The flag is recomputed from the code here, so any value that reached this point decides
         ' success only by its sign.
         If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
         Else
            ErroreFunzione_internal = True
         End If

         If NumeroErrore_internal <> -1 And
            NumeroErrore_internal <> -2 Then
            ' The description lookup receives the same procedure name resolved at the start, so
            ' each procedure can map its codes to its own texts.
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
         End If
      End If

      ' The connection is closed explicitly after the last read of the command's output
      ' parameters.
      ConnessioneSQL.Close()
   End Sub

End Class
