' Runs three ticket-sharing stored procedures and resolves which enterprise-services query and
' view names to use, all on the partial class SP35. Each Sub runs the same sequence: resolve the
' procedure name from Schema_internal, open a connection, confirm the procedure exists in
' sysobjects, bind eight input and two output parameters, execute, then turn @Ritorno and
' @StringaErrore into results. The Subs return nothing; callers read the outcome afterwards from
' the class fields ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal,
' which each call overwrites. The four Functions translate a global query code into its 3.5 code,
' map that code to a view name, and search for the first code that
' VerificaSeQueryServiziEnterpriseUtilizzabile350 accepts.
Imports System.Data.SqlClient

' ***********************************************************************************
' Routine che gestiscono il database LanleRix 3.5
' ***********************************************************************************
Partial Public Class SP35

#Region " Variabili interne alla classe "

#End Region

#Region " Funzioni usate internamente al namespace "

   ' ***********************************************************************************
   ' Elabora i dati ricevuti ed esegue la store procedure SPShareATicketOnAnHardwareObjectIOwn.
   ' ***********************************************************************************
   Friend Sub SPShareATicketOnAnHardwareObjectIOwn350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer, SIDPostazione As Guid, TestoWorkInfo As String, SwPublic As Boolean)

      ' Looks up the procedure name for this object code in Schema_internal. Resetting the error
      ' flag and number here keeps a previous call's result from leaking into this one;
      ' StringaErrore_internal is not reset because every path below assigns it.
      NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPShareATicketOnAnHardwareObjectIOwn).NomeOggetto
      ErroreFunzione_internal = False
      NumeroErrore_internal = 0

      ' The connection string comes from StringaConnessione for the given server and database; the
      ' connection is opened only once, inside the Try below.
      Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
      Dim ErroreConnessione As Boolean
      ' A failed Open is recorded in the local ErroreConnessione rather than in
      ' ErroreFunzione_internal. The Else branch at the end then sets the error flag, leaving the
      ' exception text in StringaErrore_internal and NumeroErrore_internal at 0.
      Try
         ConnessioneSQL.Open()
      Catch ex As Exception
         ErroreConnessione = True
         StringaErrore_internal = ex.Message
      End Try
      If Not (ErroreConnessione) Then

         ' Existence probe: object_id returns NULL when no dbo object has this name, so the query
         ' returns no rows and the procedure is treated as unavailable in this database.
         StringaSQL_internal = "Select * from Sysobjects"
         StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

         ' The same ComandoSQL variable is reused later for the procedure call, so this probe
         ' command is replaced once the check passes.
         Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
         Try
            ' If the probe query itself throws, the error flag skips both the row check and the
            ' procedure call, and the message from the exception is kept.
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
         Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
         End Try

         If Not (ErroreFunzione_internal) Then
            With TabellaSQL_internal
               ' Any row means the procedure exists. An empty result sets the error flag with the
               ' resource text for a procedure not available in this version, and the call is not
               ' attempted.
               If .HasRows Then
                  StringaErrore_internal = ""
                  ErroreFunzione_internal = False
               Else
                  ErroreFunzione_internal = True
                  StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
               End If
               ' The reader must be closed before another command runs on the same connection,
               ' because ADO.NET allows one open reader per connection unless multiple active
               ' result sets are enabled.
               .Close()
            End With
         End If

         If Not (ErroreFunzione_internal) Then
            Try
               ' The command text is now just the procedure name; setting CommandType to
               ' StoredProcedure makes the client call it by name with the bound parameters rather
               ' than run it as a SQL batch.
               ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
               ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
               ErroreFunzione_internal = True
               StringaErrore_internal = ex.Message
            End Try

            If Not (ErroreFunzione_internal) Then
               'IMPOSTA I PARAMETRI RICHIESTI DALLA STORE PROCEDURE

               NomeParametroSQL_internal = "@Ritorno"
               TipoParametroSQL_internal = SqlDbType.Int
               ' Parameters.Add returns the new SqlParameter, which is kept in
               ' ParametroSQL_internal so its initial value and direction can be set. @Ritorno is
               ' output-only and carries the procedure's result code back.
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ParametroSQL_internal.Value = 0
               ParametroSQL_internal.Direction = ParameterDirection.Output

               NomeParametroSQL_internal = "@StringaErrore"
               TipoParametroSQL_internal = SqlDbType.NVarChar
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ' Variable-length output parameters need an explicit size so the client can
               ' allocate a buffer. 4000 is the largest non-max NVarChar length, so longer text
               ' from the procedure would be truncated.
               ParametroSQL_internal.Size = 4000
               ParametroSQL_internal.Value = ""
               ParametroSQL_internal.Direction = ParameterDirection.Output

               NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
               TipoParametroSQL_internal = SqlDbType.Bit
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ' The input parameters are assigned through the collection indexer by name, which
               ' reaches the same SqlParameter object that Add just returned. Names must match the
               ' procedure's declared parameters exactly.
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

               NomeParametroSQL_internal = "@SIDOrganizzazione"
               TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

               NomeParametroSQL_internal = "@SIDTipoChiamata"
               TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

               NomeParametroSQL_internal = "@AnnoRiferimento"
               ' AnnoRiferimento is a Short, matching SmallInt, so any year that fits in Short
               ' binds without conversion.
               TipoParametroSQL_internal = SqlDbType.SmallInt
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

               NomeParametroSQL_internal = "@NumeroChiamata"
               TipoParametroSQL_internal = SqlDbType.Int
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

               NomeParametroSQL_internal = "@SIDPostazione"
               TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDPostazione

               NomeParametroSQL_internal = "@TestoWorkInfo"
               TipoParametroSQL_internal = SqlDbType.VarChar
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ' TestoWorkInfo is bound as VarChar with no size set, so the client derives the
               ' length from the string value at execution time.
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo

               NomeParametroSQL_internal = "@SwPublic"
               TipoParametroSQL_internal = SqlDbType.Bit
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

               Try
                  ' Output parameter values are only filled in after ExecuteNonQuery returns. On
                  ' an exception, code 1001 is stored with the exception text, and the result
                  ' post-processing below is skipped, so that message is never replaced by a coded
                  ' description.
                  ComandoSQL.ExecuteNonQuery()
               Catch ex As Exception
                  ErroreFunzione_internal = True
                  NumeroErrore_internal = 1001
                  StringaErrore_internal = ex.Message
               End Try

               If Not (ErroreFunzione_internal) Then
                  Try
                     ' If the procedure leaves @Ritorno NULL, Value is DBNull and CInt throws,
                     ' which is mapped to -1. A -1 keeps the procedure's own @StringaErrore text
                     ' below rather than a looked-up description.
                     NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                  Catch ex As Exception
                     NumeroErrore_internal = -1
                     StringaErrore_internal = ex.Message
                  End Try

                  Try
                     ' CStr on a DBNull output throws, so a NULL @StringaErrore becomes an empty
                     ' string instead of stopping the method.
                     StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                  Catch ex As Exception
                     StringaErrore_internal = ""
                  End Try

                  ' Success means a strictly positive return code. Zero and negative codes are
                  ' errors: for example, @Ritorno = 1 clears the error flag, while 0 or -2 sets
                  ' it.
                  If (NumeroErrore_internal > 0) Then
                     ErroreFunzione_internal = False
                  Else
                     ErroreFunzione_internal = True
                  End If
                  ' Codes -1 and -2 keep the raw text read from @StringaErrore. Every other code,
                  ' including 0 and the positive success codes, has its message replaced by
                  ' StringaDescrizioneErrore35 for this procedure name and the code cast to
                  ' CodiciErrore35. For example, a return of 3 produces the description registered
                  ' for code 3.
                  If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                     StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                  End If
               End If
            End If
         End If
         ' Close is reached only after a successful Open, whichever step failed in between. The
         ' error flag and message set earlier are left as they were.
         ConnessioneSQL.Close()
      Else
         ' Reached only when Open threw; the message was already stored in the Catch above.
         ErroreFunzione_internal = True
      End If

   End Sub

   ' ***********************************************************************************
   ' Elabora i dati ricevuti ed esegue la store procedure SPShareATicketOnAnHardwareObjectInAWorkstationIAssist.
   ' ***********************************************************************************
   Friend Sub SPShareATicketOnAnHardwareObjectInAWorkstationIAssist350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer, SIDPostazione As Guid, TestoWorkInfo As String, SwPublic As Boolean)

      ' Follows the same sequence and result rules as SPShareATicketOnAnHardwareObjectIOwn350;
      ' only the object code used to resolve the procedure name differs. Resetting the flag and
      ' number clears any earlier call's result.
      NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPShareATicketOnAnHardwareObjectInAWorkstationIAssist).NomeOggetto
      ErroreFunzione_internal = False
      NumeroErrore_internal = 0

      Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
      Dim ErroreConnessione As Boolean
      Try
         ConnessioneSQL.Open()
      Catch ex As Exception
         ErroreConnessione = True
         StringaErrore_internal = ex.Message
      End Try
      ' The existence probe and the procedure call both run only when the connection opened. A
      ' failed Open is flagged in the Else branch at the end.
      If Not (ErroreConnessione) Then

         StringaSQL_internal = "Select * from Sysobjects"
         StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

         Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
         Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
         Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
         End Try

         If Not (ErroreFunzione_internal) Then
            ' No rows from the sysobjects probe means this database lacks the procedure, so the
            ' call is skipped with the not-available resource message. The reader is closed before
            ' the connection is reused.
            With TabellaSQL_internal
               If .HasRows Then
                  StringaErrore_internal = ""
                  ErroreFunzione_internal = False
               Else
                  ErroreFunzione_internal = True
                  StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
               End If
               .Close()
            End With
         End If

         If Not (ErroreFunzione_internal) Then
            Try
               ' Replaces the probe command with a stored-procedure call on the same open
               ' connection.
               ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
               ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
               ErroreFunzione_internal = True
               StringaErrore_internal = ex.Message
            End Try

            If Not (ErroreFunzione_internal) Then
               'IMPOSTA I PARAMETRI RICHIESTI DALLA STORE PROCEDURE

               NomeParametroSQL_internal = "@Ritorno"
               TipoParametroSQL_internal = SqlDbType.Int
               ' @Ritorno and @StringaErrore are declared as output parameters before the inputs.
               ' Their order in the collection does not matter because parameters are bound by
               ' name.
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ParametroSQL_internal.Value = 0
               ParametroSQL_internal.Direction = ParameterDirection.Output

               NomeParametroSQL_internal = "@StringaErrore"
               TipoParametroSQL_internal = SqlDbType.NVarChar
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ' The output string buffer is limited to 4000 NVarChar characters.
               ParametroSQL_internal.Size = 4000
               ParametroSQL_internal.Value = ""
               ParametroSQL_internal.Direction = ParameterDirection.Output

               NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
               TipoParametroSQL_internal = SqlDbType.Bit
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

               NomeParametroSQL_internal = "@SIDOrganizzazione"
               TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

               NomeParametroSQL_internal = "@SIDTipoChiamata"
               TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

               NomeParametroSQL_internal = "@AnnoRiferimento"
               TipoParametroSQL_internal = SqlDbType.SmallInt
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

               NomeParametroSQL_internal = "@NumeroChiamata"
               TipoParametroSQL_internal = SqlDbType.Int
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

               NomeParametroSQL_internal = "@SIDPostazione"
               TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDPostazione

               NomeParametroSQL_internal = "@TestoWorkInfo"
               TipoParametroSQL_internal = SqlDbType.VarChar
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo

               NomeParametroSQL_internal = "@SwPublic"
               TipoParametroSQL_internal = SqlDbType.Bit
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

               Try
                  ' An execution exception records code 1001 and the exception text, and skips the
                  ' output processing below.
                  ComandoSQL.ExecuteNonQuery()
               Catch ex As Exception
                  ErroreFunzione_internal = True
                  NumeroErrore_internal = 1001
                  StringaErrore_internal = ex.Message
               End Try

               If Not (ErroreFunzione_internal) Then
                  Try
                     ' A NULL or non-numeric @Ritorno is mapped to -1 here.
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

                  ' A positive code is success; zero or negative is an error.
                  If (NumeroErrore_internal > 0) Then
                     ErroreFunzione_internal = False
                  Else
                     ErroreFunzione_internal = True
                  End If
                  ' Except for -1 and -2, the message is rebuilt from the return code through
                  ' StringaDescrizioneErrore35.
                  If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                     StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                  End If
               End If
            End If
         End If
         ' The connection is closed on every path that opened it.
         ConnessioneSQL.Close()
      Else
         ErroreFunzione_internal = True
      End If

   End Sub

   ' ***********************************************************************************
   ' Elabora i dati ricevuti ed esegue la store procedure SPShareATicketOnAnHardwareObjectInAWorkstationIOwn.
   ' ***********************************************************************************
   Friend Sub SPShareATicketOnAnHardwareObjectInAWorkstationIOwn350(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid, SIDTipoChiamata As Guid, AnnoRiferimento As Short, NumeroChiamata As Integer, SIDPostazione As Guid, TestoWorkInfo As String, SwPublic As Boolean)

      ' Same sequence and result handling as the two Subs above, resolving the
      ' workstation-ownership variant of the procedure from Schema_internal.
      NomeComando_internal = Me.Schema_internal.OggettoDataBase(CodiceOggetto35.SPShareATicketOnAnHardwareObjectInAWorkstationIOwn).NomeOggetto
      ErroreFunzione_internal = False
      NumeroErrore_internal = 0

      Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
      Dim ErroreConnessione As Boolean
      Try
         ConnessioneSQL.Open()
      Catch ex As Exception
         ErroreConnessione = True
         StringaErrore_internal = ex.Message
      End Try
      ' All database work depends on the connection opening; otherwise the Else branch flags the
      ' error with the Open exception text.
      If Not (ErroreConnessione) Then

         StringaSQL_internal = "Select * from Sysobjects"
         StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

         Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
         Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
         Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
         End Try

         If Not (ErroreFunzione_internal) Then
            ' The probe reader is checked for rows and then closed, which must happen before the
            ' next command runs on this connection.
            With TabellaSQL_internal
               If .HasRows Then
                  StringaErrore_internal = ""
                  ErroreFunzione_internal = False
               Else
                  ErroreFunzione_internal = True
                  StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
               End If
               .Close()
            End With
         End If

         If Not (ErroreFunzione_internal) Then
            Try
               ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
               ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
               ErroreFunzione_internal = True
               StringaErrore_internal = ex.Message
            End Try

            If Not (ErroreFunzione_internal) Then
               'IMPOSTA I PARAMETRI RICHIESTI DALLA STORE PROCEDURE

               NomeParametroSQL_internal = "@Ritorno"
               TipoParametroSQL_internal = SqlDbType.Int
               ' Output parameters are created first; their Value assignments are only initial
               ' values and are overwritten by the procedure.
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ParametroSQL_internal.Value = 0
               ParametroSQL_internal.Direction = ParameterDirection.Output

               NomeParametroSQL_internal = "@StringaErrore"
               TipoParametroSQL_internal = SqlDbType.NVarChar
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ParametroSQL_internal.Size = 4000
               ParametroSQL_internal.Value = ""
               ParametroSQL_internal.Direction = ParameterDirection.Output

               NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
               TipoParametroSQL_internal = SqlDbType.Bit
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

               NomeParametroSQL_internal = "@SIDOrganizzazione"
               TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

               NomeParametroSQL_internal = "@SIDTipoChiamata"
               TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

               NomeParametroSQL_internal = "@AnnoRiferimento"
               TipoParametroSQL_internal = SqlDbType.SmallInt
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

               NomeParametroSQL_internal = "@NumeroChiamata"
               TipoParametroSQL_internal = SqlDbType.Int
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

               NomeParametroSQL_internal = "@SIDPostazione"
               TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDPostazione

               NomeParametroSQL_internal = "@TestoWorkInfo"
               TipoParametroSQL_internal = SqlDbType.VarChar
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkInfo

               NomeParametroSQL_internal = "@SwPublic"
               TipoParametroSQL_internal = SqlDbType.Bit
               ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
               ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

               Try
                  ' Failure here yields NumeroErrore_internal = 1001, with the exception text kept
                  ' as is.
                  ComandoSQL.ExecuteNonQuery()
               Catch ex As Exception
                  ErroreFunzione_internal = True
                  NumeroErrore_internal = 1001
                  StringaErrore_internal = ex.Message
               End Try

               If Not (ErroreFunzione_internal) Then
                  Try
                     ' Reads the return code; a DBNull or invalid value becomes -1.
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

                  ' The strictly-positive rule decides success; 0 counts as an error.
                  If (NumeroErrore_internal > 0) Then
                     ErroreFunzione_internal = False
                  Else
                     ErroreFunzione_internal = True
                  End If
                  ' For codes other than -1 and -2, the message comes from the shared error
                  ' description table for this procedure name.
                  If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                     StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                  End If
               End If
            End If
         End If
         ' Closes the connection opened at the start of this Sub.
         ConnessioneSQL.Close()
      Else
         ErroreFunzione_internal = True
      End If

   End Sub

   ' ***********************************************************************************
   ' Traduce il codice della query globale nel codice della query della versione 3.5.
   ' ***********************************************************************************
   Friend Function TraduciCodiceQueryServiziEnterprise350(CodiceQueryServiziEnterpriseGlobale As QueryServiziEnterpriseUtilizzabile) As QueryServiziEnterpriseUtilizzabile35
      ' The default is the all-services code, so a global code not listed in the Select comes back
      ' as VWListOfAllEnterpriseServices.
      Dim CodiceQuery As QueryServiziEnterpriseUtilizzabile35 = QueryServiziEnterpriseUtilizzabile35.VWListOfAllEnterpriseServices

      ' Each of the four listed global codes maps to the 3.5 member with the same name. The
      ' mapping is by name, not numeric value, so the two enums can differ in numbering.
      Select Case CodiceQueryServiziEnterpriseGlobale

         Case QueryServiziEnterpriseUtilizzabile.VWListOfAllEnterpriseServices
            CodiceQuery = QueryServiziEnterpriseUtilizzabile35.VWListOfAllEnterpriseServices

         Case QueryServiziEnterpriseUtilizzabile.VWListOfEnterpriseServicesImConnectedWith
            CodiceQuery = QueryServiziEnterpriseUtilizzabile35.VWListOfEnterpriseServicesImConnectedWith

         Case QueryServiziEnterpriseUtilizzabile.VWListOfEnterpriseServicesIOwn
            CodiceQuery = QueryServiziEnterpriseUtilizzabile35.VWListOfEnterpriseServicesIOwn

         Case QueryServiziEnterpriseUtilizzabile.VWListOfEnterpriseServicesSharedToThePublic
            CodiceQuery = QueryServiziEnterpriseUtilizzabile35.VWListOfEnterpriseServicesSharedToThePublic
      End Select

      Return CodiceQuery
   End Function

   ' ***********************************************************************************
   ' Restituisce il nome della vista dei gruppi di servizi corrispondente alla query.
   ' ***********************************************************************************
   Friend Function NomeQueryGruppiDiServiziEnterprise350(CodiceQuery As QueryServiziEnterpriseUtilizzabile35) As String
      ' Starts empty, so a code outside the four cases returns an empty name.
      Dim NomeQuery As String = ""

      ' Each query code selects the view that lists groups of services with at least one matching
      ' enterprise service. For example, VWListOfEnterpriseServicesIOwn gives
      ' VWListOfGroupsOfServicesWithAtLeastAnEnterpriseServiceIOwn.
      Select Case CodiceQuery

         Case QueryServiziEnterpriseUtilizzabile35.VWListOfAllEnterpriseServices
            NomeQuery = "VWListOfAllGroupsOfServices"

         Case QueryServiziEnterpriseUtilizzabile35.VWListOfEnterpriseServicesImConnectedWith
            NomeQuery = "VWListOfGroupsOfServicesWithAtLeastAnEnterpriseServiceImConnectedWith"

         Case QueryServiziEnterpriseUtilizzabile35.VWListOfEnterpriseServicesIOwn
            NomeQuery = "VWListOfGroupsOfServicesWithAtLeastAnEnterpriseServiceIOwn"

         Case QueryServiziEnterpriseUtilizzabile35.VWListOfEnterpriseServicesSharedToThePublic
            NomeQuery = "VWListOfGroupsOfServicesWithAtLeastAnEnterpriseServiceSharedToThePublic"

      End Select

      Return NomeQuery
   End Function

   ' ***********************************************************************************
   ' Restituisce il nome della vista dei servizi enterprise corrispondente alla query.
   ' ***********************************************************************************
   Friend Function NomeQueryServiziEnterprise350(CodiceQuery As QueryServiziEnterpriseUtilizzabile35) As String
      ' An unmatched code leaves the name empty, as in NomeQueryGruppiDiServiziEnterprise350.
      Dim NomeQuery As String = ""

      ' For these four codes, the returned view name is identical to the enum member's name.
      Select Case CodiceQuery

         Case QueryServiziEnterpriseUtilizzabile35.VWListOfAllEnterpriseServices
            NomeQuery = "VWListOfAllEnterpriseServices"

         Case QueryServiziEnterpriseUtilizzabile35.VWListOfEnterpriseServicesImConnectedWith
            NomeQuery = "VWListOfEnterpriseServicesImConnectedWith"

         Case QueryServiziEnterpriseUtilizzabile35.VWListOfEnterpriseServicesIOwn
            NomeQuery = "VWListOfEnterpriseServicesIOwn"

         Case QueryServiziEnterpriseUtilizzabile35.VWListOfEnterpriseServicesSharedToThePublic
            NomeQuery = "VWListOfEnterpriseServicesSharedToThePublic"

      End Select

      Return NomeQuery
   End Function

   ' ***********************************************************************************
   ' Esamina le query disponibili e restituisce quella utilizzabile
   ' ***********************************************************************************
   Friend Function TrovaQueryServiziEnterpriseUtilizzabile350(NomeServer As String, NomeDataBase As String, SIDOrganizzazione As Guid, SIDServizioEnterprise As Guid) As QueryServiziEnterpriseUtilizzabile35
      ' If no candidate passes the check, the all-services code is returned.
      Dim CodiceQuery As QueryServiziEnterpriseUtilizzabile35 = QueryServiziEnterpriseUtilizzabile35.VWListOfAllEnterpriseServices

      ' Walks every enum value from PRIMA_QUERY_UTILIZZABILE to ULTIMA_QUERY_UTILIZZABILE
      ' inclusive, in ascending numeric order.
      For IndiceQuery As QueryServiziEnterpriseUtilizzabile35 = QueryServiziEnterpriseUtilizzabile35.PRIMA_QUERY_UTILIZZABILE To QueryServiziEnterpriseUtilizzabile35.ULTIMA_QUERY_UTILIZZABILE
         ' Skips the value 0 and the ULTIMA_QUERY_UTILIZZABILE value itself. With hypothetical
         ' bounds 0 and 4, only 1, 2 and 3 would be tested, in that order.
         If IndiceQuery <> 0 And Not (IndiceQuery = QueryServiziEnterpriseUtilizzabile35.ULTIMA_QUERY_UTILIZZABILE) Then
            ' The first candidate that VerificaSeQueryServiziEnterpriseUtilizzabile350 accepts for
            ' this server, database, organisation and service is returned. Later candidates are
            ' never checked, so the order of enum values sets the priority.
            If VerificaSeQueryServiziEnterpriseUtilizzabile350(CType(IndiceQuery, QueryOggettiHardwareUtilizzabile35), NomeServer, NomeDataBase, SIDOrganizzazione, SIDServizioEnterprise) Then
               CodiceQuery = IndiceQuery
               Exit For
            End If
         End If
      Next IndiceQuery

      Return CodiceQuery
   End Function

#End Region

End Class
