' Runs two SQL Server stored procedures and reports the outcome through shared fields instead of
' return values. The first call is synchronous and passes identifiers, a weekday byte and a start
' and end time. The second passes ticket data, runs the command asynchronously with a bounded
' wait, and receives back a reference year and a call number. Both methods use the same sequence:
' resolve the procedure name from the schema by object code, open a connection, confirm the
' procedure exists under dbo in sysobjects, add the standard @Ritorno and @StringaErrore outputs
' plus the inputs, execute, and translate the return code. A caller must read
' ErroreFunzione_internal, NumeroErrore_internal, StringaErrore_internal and, for tickets,
' AnnoRiferimento_internal and NumeroChiamata_internal before the next call overwrites them.
Partial Public Class SP35


  ''' <summary>
  ''' Synchronous call. When the connection cannot open, the reader fails or the procedure is
  ''' missing, the error flag is set, StringaErrore_internal holds the reason and
  ''' NumeroErrore_internal stays 0. An execution failure gives 1001. Otherwise the number is the
  ''' procedure's own return code.
  ''' </summary>
  Friend Sub SPPeriodoDiCoperturaElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, _
                                     ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, _
                                             ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid, _
                                             ByVal GiornoDellaSettimana As Byte, ByVal OraInizio As Date, ByVal OraFine As Date)
    ' Declared per call. The command variable is reassigned from the existence query to the
    ' stored-procedure command on the same connection.
    Dim SQLConnessione As SqlClient.SqlConnection
    Dim SQLCommand As SqlClient.SqlCommand
    ' Left False by default and set only when Open throws. This separates a connection failure
    ' from later failures, which use ErroreFunzione_internal.
    Dim ErroreConnessione As Boolean

    ' The physical procedure name comes from the schema map, so the same code can point to
    ' different names. The sysobjects check below confirms that name exists in the target
    ' database.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPPeriodoDiCoperturaElimina).NomeOggetto
    ' The three shared result fields are reset at the start of each call, so values from a
    ' previous call never leak into this one except the message, which every path below rewrites
    ' before returning.
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0
    ' The connection string is built from the server and database arguments on every call. No
    ' connection is kept between calls.
    SQLConnessione = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
    Try
      SQLConnessione.Open()
    Catch ex As Exception
      ErroreConnessione = True
      ' NumeroErrore_internal stays 0 on this path, and the Else branch at the bottom raises the
      ' error flag.
      StringaErrore_internal = ex.Message
    End Try
    If ErroreConnessione = False Then
      ' The name is sent as a parameter and wrapped by QUOTENAME inside SQL, so object_id resolves
      ' [dbo].[name] without splicing the name into the SQL text.
      StringaSQL_internal = "Select * from Sysobjects"
      StringaSQL_internal += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"
      SQLCommand = New SqlClient.SqlCommand(StringaSQL_internal, SQLConnessione)
      ' A Nothing name becomes an empty string, so object_id finds no row and the call ends with
      ' the not-available message instead of failing on a null parameter.
      SQLCommand.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 128).Value = If(NomeComando_internal, "")
      Try
        TabellaSQL_internal = SQLCommand.ExecuteReader()
      Catch ex As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = ex.Message
      End Try
      If ErroreFunzione_internal = False Then
        With TabellaSQL_internal
          ' Only the presence of a row matters. Any row means the procedure exists in this
          ' database. No rows gives the not-available message.
          If .HasRows = True Then
            StringaErrore_internal = ""
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
            StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          ' The reader must be closed before the stored-procedure command runs on the same
          ' connection, because a connection allows one open reader unless multiple active result
          ' sets are enabled.
          .Close()
        End With
      End If
      If ErroreFunzione_internal = False Then
        Try
          ' The command text is the bare procedure name with CommandType StoredProcedure, so the
          ' parameters below are bound by name and their order does not matter to the server.
          SQLCommand = New SqlClient.SqlCommand(NomeComando_internal, SQLConnessione)
          SQLCommand.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione_internal = True
          StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = False Then
          'InserisciParametriRitornoStandard
          NomeParametroSQL_internal = "@Ritorno"
          TipoParametroSQL_internal = SqlDbType.Int
          ' @Ritorno receives the procedure's status code. Its initial value of 0 is what a read
          ' sees if the procedure never assigns it, and the check below treats 0 as failure.
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Value = 0
          ParametroSQL_internal.Direction = ParameterDirection.Output
          NomeParametroSQL_internal = "@StringaErrore"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' A variable-length output parameter needs an explicit size. Without it SqlClient
          ' rejects the command at execute time. 4000 is the largest nvarchar length that is not
          ' max.
          ParametroSQL_internal.Size = 4000
          ParametroSQL_internal.Value = ""
          ParametroSQL_internal.Direction = ParameterDirection.Output
          'InserisciParametri
          NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
          TipoParametroSQL_internal = SqlDbType.Bit
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' Looking up the parameter by name sets the same object that Add returned. The input
          ' parameters all follow this pattern.
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
          NomeParametroSQL_internal = "@SIDOrganizzazione"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
          NomeParametroSQL_internal = "@SIDFornitore"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDFornitore
          NomeParametroSQL_internal = "@SIDContratto"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDContratto
          NomeParametroSQL_internal = "@SIDCopertura"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDCopertura
          NomeParametroSQL_internal = "@GiornoDellaSettimana"
          TipoParametroSQL_internal = SqlDbType.TinyInt
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' Byte maps directly to SQL tinyint, so any value from 0 to 255 is accepted here. The
          ' procedure decides which weekday values are meaningful.
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = GiornoDellaSettimana
          NomeParametroSQL_internal = "@OraInizio"
          TipoParametroSQL_internal = SqlDbType.DateTime
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' A Date below the SQL datetime minimum, such as Date.MinValue, fails on execute and is
          ' reported through the 1001 path below.
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = OraInizio
          NomeParametroSQL_internal = "@OraFine"
          TipoParametroSQL_internal = SqlDbType.DateTime
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = OraFine

          Try
            ' The procedure's result set is not read. Only the output parameters carry the
            ' outcome.
            SQLCommand.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione_internal = True
            ' 1001 marks a failed execution. Because the error flag is now set, the block below is
            ' skipped and the exception text is kept instead of a looked-up description.
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
          End Try
          If ErroreFunzione_internal = False Then
            Try
              ' A failed read of the return code below replaces this message. A null message
              ' becomes an empty string.
              StringaErrore_internal = CStr(SQLCommand.Parameters("@StringaErrore").Value)
            Catch ex As Exception
              StringaErrore_internal = ""
            End Try
            Try
              ' CInt on a DBNull output throws, so a procedure that never sets @Ritorno gives -1
              ' with the conversion message.
              NumeroErrore_internal = CInt(SQLCommand.Parameters("@Ritorno").Value)
            Catch ex As Exception
              NumeroErrore_internal = -1
              StringaErrore_internal = ex.Message
            End Try
            ' Only strictly positive codes count as success. For example, 1 succeeds, while 0 and
            ' any negative value fail.
            If NumeroErrore_internal > 0 Then
              ErroreFunzione_internal = False
            Else
              ErroreFunzione_internal = True
            End If
            ' Every code except -1 and -2 gets its description from the shared table, including
            ' success codes. With -2 the procedure's own @StringaErrore text is kept, and with -1
            ' the read error is kept. For example, a return of 3 shows the description for 3, and
            ' -2 shows whatever the procedure wrote.
            If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
              ' The integer is cast straight to the CodiciErrore35 enum, so an unlisted code still
              ' reaches the lookup as a numeric enum value.
              StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
            End If
          End If
        End If
      End If
      ' Reached after success and after every handled failure once the connection had opened.
      SQLConnessione.Close()
    Else
      ' The connection never opened, so there is nothing to close. The message from the failed
      ' Open is already stored.
      ErroreFunzione_internal = True
    End If
  End Sub



  ''' <summary>
  ''' Creates a ticket through the mapped procedure and fills the shared result fields, plus
  ''' AnnoRiferimento_internal and NumeroChiamata_internal on success. The command runs with
  ''' BeginExecuteNonQuery. The wait is delegated to SP, which either lets the call finish with
  ''' EndExecuteNonQuery or leads to a cancel and the -1002 timeout result.
  ''' </summary>
  Friend Sub SPCreateATicketOnHardwareObjectsInWorkstationsIOwn350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, _
                                                      ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, _
                                                      ByVal SIDTipoChiamata As Guid, ByVal TipoOggetto As TipoOggettoChiamata, _
                                                      ByVal SIDOggetto As Guid, ByVal SIDPostazioneContatto As Guid, _
                                                      ByVal NomeContattoAlternativo As String, ByVal TelefonoContattoAlternativo As String, _
                                                      ByVal EMailContattoAlternativo As String, ByVal IndirizzoContattoAlternativo As String, _
                                                      ByVal NoteContattoAlternativo As String, ByVal SIDTipoProblema1 As Guid, _
                                                      ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, _
                                                      ByVal TitoloProblema As String, ByVal NoteProblema As String, _
                                                      ByVal SIDFornitoreSupporto As Guid, ByVal SIDContratto As Guid, _
                                                      ByVal SIDCopertura As Guid, ByVal SIDPriorità As Guid, _
                                                      ByVal CodiceChiamataEsterna As String, ByVal DataScadenzaAttività As Date, _
                                                      ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, _
                                                      ByVal SIDGruppoSupporto As Guid, _
                                                      ByVal SIDFlag1 As Guid, ByVal NoteFlag1 As String, ByVal SIDFlag2 As Guid, ByVal NoteFlag2 As String, _
                                                      ByVal SIDFlag3 As Guid, ByVal NoteFlag3 As String, _
                                                      ByVal XMLCondivisioni As XElement, ByVal XMLDocumenti As XElement)
    Dim SQLConnessione As SqlClient.SqlConnection
    Dim SQLCommand As SqlClient.SqlCommand
    Dim ErroreConnessione As Boolean
    ' The handle from BeginExecuteNonQuery. The same object must be passed to the wait, to
    ' EndExecuteNonQuery and to the cancel, because each identifies the pending execution by it.
    Dim RitornoSemaforo As System.IAsyncResult
    ' Built with the connection timeout and used only for the wait and the cancel around the
    ' asynchronous execute.
    Dim SP As SP = New SP(ConnectionTimeOut_internal)

    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCreateATicketOnHardwareObjectsInWorkstationsIOwn).NomeOggetto
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0
    ' A separate connection-string builder is used here because this connection runs Begin and End
    ' calls, unlike the synchronous method above.
    SQLConnessione = New SqlClient.SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
    Try
      SQLConnessione.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore_internal = ex.Message
    End Try
    If ErroreConnessione = False Then
      ' The whole body after a successful Open sits in a Try whose Finally closes the connection.
      ' An exception not caught inside still releases it before leaving the method.
      Try
      StringaSQL_internal = "Select * from Sysobjects"
      StringaSQL_internal += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"
      SQLCommand = New SqlClient.SqlCommand(StringaSQL_internal, SQLConnessione)
      SQLCommand.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 128).Value = If(NomeComando_internal, "")
      Try
        TabellaSQL_internal = SQLCommand.ExecuteReader()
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
            StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          .Close()
        End With
      End If
      If ErroreFunzione_internal = False Then
        Try
          SQLCommand = New SqlClient.SqlCommand(NomeComando_internal, SQLConnessione)
          SQLCommand.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione_internal = True
          StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = False Then
          'InserisciParametriRitornoStandard
          NomeParametroSQL_internal = "@Ritorno"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Value = 0
          ParametroSQL_internal.Direction = ParameterDirection.Output
          NomeParametroSQL_internal = "@StringaErrore"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Size = 4000
          ParametroSQL_internal.Value = ""
          ParametroSQL_internal.Direction = ParameterDirection.Output
          'InserisciParametri
          NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
          TipoParametroSQL_internal = SqlDbType.Bit
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
          NomeParametroSQL_internal = "@SIDOrganizzazione"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
          NomeParametroSQL_internal = "@SIDTipoChiamata"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
          ' The year and call number are output-only and get no initial value. They are read back
          ' only when the return code is positive.
          NomeParametroSQL_internal = "@O_AnnoRiferimento"
          TipoParametroSQL_internal = SqlDbType.SmallInt
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output
          NomeParametroSQL_internal = "@O_NumeroChiamata"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output
          NomeParametroSQL_internal = "@TipoOggetto"
          TipoParametroSQL_internal = SqlDbType.TinyInt
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' The enum is narrowed with CByte to fit tinyint. An enum value above 255 throws
          ' OverflowException here, outside any Catch, so it leaves the method through the
          ' Finally.
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = CByte(TipoOggetto)
          NomeParametroSQL_internal = "@SIDOggetto"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDOggetto
          NomeParametroSQL_internal = "@SIDPostazioneContatto"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDPostazioneContatto
          NomeParametroSQL_internal = "@NomeContattoAlternativo"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = NomeContattoAlternativo
          NomeParametroSQL_internal = "@TelefonoContattoAlternativo"
          ' Phone and email go as varchar, not nvarchar, so characters outside the server's code
          ' page may not survive the round trip.
          TipoParametroSQL_internal = SqlDbType.VarChar
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = TelefonoContattoAlternativo
          NomeParametroSQL_internal = "@EMailContattoAlternativo"
          TipoParametroSQL_internal = SqlDbType.VarChar
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = EMailContattoAlternativo
          NomeParametroSQL_internal = "@IndirizzoContattoAlternativo"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = IndirizzoContattoAlternativo
          NomeParametroSQL_internal = "@NoteContattoAlternativo"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = NoteContattoAlternativo
          NomeParametroSQL_internal = "@SIDTipoProblema1"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1
          NomeParametroSQL_internal = "@SIDTipoProblema2"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2
          NomeParametroSQL_internal = "@SIDTipoProblema3"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3
          NomeParametroSQL_internal = "@TitoloProblema"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = TitoloProblema
          NomeParametroSQL_internal = "@NoteProblema"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = NoteProblema
          NomeParametroSQL_internal = "@SIDFornitoreSupporto"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDFornitoreSupporto
          NomeParametroSQL_internal = "@SIDContratto"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDContratto
          NomeParametroSQL_internal = "@SIDCopertura"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDCopertura
          NomeParametroSQL_internal = "@SIDPriorità"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDPriorità
          NomeParametroSQL_internal = "@CodiceChiamataEsterna"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = CodiceChiamataEsterna
          NomeParametroSQL_internal = "@DataScadenzaAttività"
          TipoParametroSQL_internal = SqlDbType.DateTime
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = DataScadenzaAttività
          NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1
          NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2
          NomeParametroSQL_internal = "@SIDGruppoSupporto"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto
          NomeParametroSQL_internal = "@SIDFlag1"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDFlag1
          NomeParametroSQL_internal = "@NoteFlag1"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = NoteFlag1
          NomeParametroSQL_internal = "@SIDFlag2"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDFlag2
          NomeParametroSQL_internal = "@NoteFlag2"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = NoteFlag2
          NomeParametroSQL_internal = "@SIDFlag3"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = SIDFlag3
          NomeParametroSQL_internal = "@NoteFlag3"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = NoteFlag3
          NomeParametroSQL_internal = "@XMLCondivisioni"
          ' The XML parameters take the serialized text of each element. The server parses it as
          ' xml and rejects malformed content at execute time.
          TipoParametroSQL_internal = SqlDbType.Xml
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' Both XML arguments must not be Nothing. ToString on Nothing throws out of the method,
          ' after the Finally below has closed the connection.
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = XMLCondivisioni.ToString
          NomeParametroSQL_internal = "@XMLDocumenti"
          TipoParametroSQL_internal = SqlDbType.Xml
          ParametroSQL_internal = SQLCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          SQLCommand.Parameters(NomeParametroSQL_internal).Value = XMLDocumenti.ToString

          Try
            ' Only starting the execution is guarded here. A failure to start gives 1001 and skips
            ' the wait entirely.
            RitornoSemaforo = SQLCommand.BeginExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
          End Try
          If ErroreFunzione_internal = False Then
            ' AsyncQueryTimeOut_internal is narrowed with CShort. A value above 32767 throws
            ' outside any Catch and leaves through the Finally. True leads to EndExecuteNonQuery,
            ' and False leads to the cancel branch.
            If SP.AttendiRitardoQueryAsincrona(RitornoSemaforo, _
                                               CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) Then
              Try
                ' EndExecuteNonQuery is where errors raised by the procedure surface as
                ' exceptions. They get the same 1001 code as a failed start.
                SQLCommand.EndExecuteNonQuery(RitornoSemaforo)
              Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
              End Try
              If ErroreFunzione_internal = False Then
                Try
                  ' As in the synchronous method, a failed read of the return code below replaces
                  ' this message, and a null message becomes an empty string.
                  StringaErrore_internal = CStr(SQLCommand.Parameters("@StringaErrore").Value)
                Catch ex As Exception
                  StringaErrore_internal = ""
                End Try
                Try
                  NumeroErrore_internal = CInt(SQLCommand.Parameters("@Ritorno").Value)
                Catch ex As Exception
                  NumeroErrore_internal = -1
                  StringaErrore_internal = ex.Message
                End Try
                ' As in the synchronous method, only a strictly positive code is success.
                If NumeroErrore_internal > 0 Then
                  ErroreFunzione_internal = False
                Else
                  ErroreFunzione_internal = True
                End If
                ' The outputs are read only on success. On failure AnnoRiferimento_internal and
                ' NumeroChiamata_internal keep whatever they held before this call.
                If NumeroErrore_internal > 0 Then
                  Try
                    ' The smallint output is widened to Integer. A DBNull output throws and falls
                    ' back to the current AnnoRiferimento value, so the message still shows a
                    ' year.
                    AnnoRiferimento_internal = CType(SQLCommand.Parameters("@O_AnnoRiferimento").Value, Integer)
                  Catch ex As Exception
                    AnnoRiferimento_internal = AnnoRiferimento
                  End Try
                  Try
                    ' The int output is widened to Long. A DBNull output falls back to the current
                    ' NumeroChiamata value.
                    NumeroChiamata_internal = CType(SQLCommand.Parameters("@O_NumeroChiamata").Value, Long)
                  Catch ex As Exception
                    NumeroChiamata_internal = NumeroChiamata
                  End Try
                  ' Return code 20 is still a success. Its message is the same ticket code
                  ' followed by the extra resource text instead of the final period. Every other
                  ' positive code gets the plain message.
                  If NumeroErrore_internal <> 20 Then
                    ' The ticket code is the call-type code read for this organization and call
                    ' type, then the number, then the year, joined by hyphens. For example, type
                    ' C, number 42 and year Y give C-42-Y.
                    StringaErrore_internal = My.Resources.Ticket_creato_correttamente_con_il_codice & " " & _
                                           FunzioniComuni35.LeggiDatiTicket_CodiceTipoChiamata350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                           SIDOrganizzazione, SIDTipoChiamata) & "-" & CType(NumeroChiamata_internal, String) & "-" & _
                                           CType(AnnoRiferimento_internal, String) & "."
                  Else
                    StringaErrore_internal = My.Resources.Ticket_creato_correttamente_con_il_codice & " " & _
                                           FunzioniComuni35.LeggiDatiTicket_CodiceTipoChiamata350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
                                           SIDOrganizzazione, SIDTipoChiamata) & "-" & CType(NumeroChiamata_internal, String) & "-" & CType(AnnoRiferimento_internal, String) & " " & _
                                           My.Resources.ma_almeno_un_invio_email_è_fallito & "."
                  End If
                ElseIf NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                  ' Same rule as the synchronous method: failure codes other than -1 and -2 are
                  ' replaced by their description, and -2 keeps the procedure's own message.
                  StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                End If
              End If
            Else
              ' The wait returned False, so the pending execution is cancelled through the same
              ' handle before the connection is closed in the Finally.
              SP.AnnullaQueryAsincrona(SQLCommand, RitornoSemaforo)
              ErroreFunzione_internal = True
              ' -1002 marks a timeout. It is negative so it counts as failure, and it is set
              ' directly, so no description lookup replaces the timeout message.
              NumeroErrore_internal = -1002
              StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
            End If
          End If
        End If
      End If
      ' Closed only on the path where the connection opened, also when an exception such as a
      ' failed ticket-code lookup leaves the method. A timed-out command has been cancelled
      ' before.
      Finally
        ' This is the only Close in this method. Every exit after a successful Open passes through
        ' it, including the timeout and the exceptions noted above.
        SQLConnessione.Close()
      End Try
    Else
      ' Open failed, so the Try and Finally were never entered and no Close is needed. The
      ' exception message is already in StringaErrore_internal.
      ErroreFunzione_internal = True
    End If
  End Sub

End Class
