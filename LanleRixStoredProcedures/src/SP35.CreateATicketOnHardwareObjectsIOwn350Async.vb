' Creates a ticket by running a stored procedure asynchronously and reports the outcome through
' the class's shared result fields, not through a return value. The procedure's name comes from
' the schema table, and its existence is checked in sysobjects before any parameters are built. It
' then binds every argument as a typed input parameter, plus four output parameters. It starts the
' call with BeginExecuteNonQuery and hands the pending result to a wait helper. When the call
' completes in time, the return code and output values become ErroreFunzione_internal,
' NumeroErrore_internal, StringaErrore_internal, AnnoRiferimento_internal and
' NumeroChiamata_internal, and the caller reads these after the Sub returns.
#Region "Imports"

Imports System.Data.SqlClient

#End Region

Partial Public Class SP35

#Region "Dichiarazioni"

#End Region

#Region "Stored Procedures"

  ''' <summary>
  ''' Each step runs only while ErroreFunzione_internal is still False, so the first failure skips
  ''' every later step but leaves its message in StringaErrore_internal. TipoOggetto reaches the
  ''' database as a byte, and both XML arguments reach it as text. On success, NumeroErrore_internal
  ''' holds the procedure's positive return code and StringaErrore_internal holds a readable message
  ''' that quotes the new ticket code.
  ''' </summary>
  Friend Sub SPCreateATicketOnHardwareObjectsIOwn350_ASYNC(ByVal NomeServer As String, _
                                                           ByVal NomeDataBase As String, _
                                                           ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                           ByVal SIDOrganizzazione As Guid, _
                                                           ByVal SIDTipoChiamata As Guid, _
                                                           ByVal TipoOggetto As TipoOggettoChiamata, _
                                                           ByVal SIDOggetto As Guid, _
                                                           ByVal SIDPostazioneContatto As Guid, _
                                                           ByVal NomeContattoAlternativo As String, _
                                                           ByVal TelefonoContattoAlternativo As String, _
                                                           ByVal EMailContattoAlternativo As String, _
                                                           ByVal IndirizzoContattoAlternativo As String, _
                                                           ByVal NoteContattoAlternativo As String, _
                                                           ByVal SIDTipoProblema1 As Guid, _
                                                           ByVal SIDTipoProblema2 As Guid, _
                                                           ByVal SIDTipoProblema3 As Guid, _
                                                           ByVal TitoloProblema As String, _
                                                           ByVal NoteProblema As String, _
                                                           ByVal SIDFornitoreSupporto As Guid, _
                                                           ByVal SIDContratto As Guid, _
                                                           ByVal SIDCopertura As Guid, _
                                                           ByVal SIDPriorità As Guid, _
                                                           ByVal CodiceChiamataEsterna As String, _
                                                           ByVal DataScadenzaAttività As Date, _
                                                           ByVal SIDTipoGruppoSupporto1 As Guid, _
                                                           ByVal SIDTipoGruppoSupporto2 As Guid, _
                                                           ByVal SIDGruppoSupporto As Guid, _
                                                           ByVal SIDFlag1 As Guid, _
                                                           ByVal NoteFlag1 As String, _
                                                           ByVal SIDFlag2 As Guid, _
                                                           ByVal NoteFlag2 As String, _
                                                           ByVal SIDFlag3 As Guid, _
                                                           ByVal NoteFlag3 As String, _
                                                           ByVal XMLCondivisioni As XElement, _
                                                           ByVal XMLDocumenti As XElement)

    Dim ConnessioneSQL As SqlConnection
    Dim ComandoSQL As SqlCommand
    ' ErroreRilevato records only whether the connection opened. It is kept apart from
    ' ErroreFunzione_internal, which the later steps use as their shared stop flag.
    Dim ErroreRilevato As Boolean
    Dim AsyncResult As IAsyncResult
    Dim ProceduraSP As SP

    ' ProceduraSP is built with the connection timeout and is used only later, for the wait and
    ' cancel calls on the asynchronous query.
    ProceduraSP = New SP(ConnectionTimeOut_internal)
    ' The resolved name is used three times: in the existence check, as the command text of the
    ' stored procedure, and as the key for the error description lookup when the procedure fails.
    NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCreateATicketOnHardwareObjectsIOwn).NomeOggetto
    ' These shared fields would otherwise still hold the previous call's outcome, and the checks
    ' below read ErroreFunzione_internal before anything else sets it.
    ErroreFunzione_internal = False
    NumeroErrore_internal = 0

    'Connessione al database
    ConnessioneSQL = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
    ErroreRilevato = False
    Try
      ' If Open fails, the exception text is kept, and the Else branch at the end marks the call
      ' as failed with NumeroErrore_internal left at 0.
      ConnessioneSQL.Open()
    Catch ex As Exception
      ErroreRilevato = True
      StringaErrore_internal = ex.Message
    End Try
    If Not ErroreRilevato Then
      ' The Finally attached to this Try closes the connection on every path after a successful
      ' open. That includes exceptions thrown by code not wrapped in its own Catch, such as CByte
      ' and the XML ToString calls.
      Try

      'Verifica prezzenza Stored Procedure
      StringaSQL_internal = "Select * from Sysobjects"
      ' object_id resolves a possibly qualified name to an id, or returns NULL when no such object
      ' exists, so the query returns one row or none.
      StringaSQL_internal += " where id = object_id(@NomeOggetto)"
      ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
      ' object_id accepts an nvarchar of up to 776 characters, which sets the parameter size. The
      ' name is placed in the dbo schema and wrapped in square brackets, so the lookup matches the
      ' procedure exactly as named in the schema table.
      ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
      Try
        ' TabellaSQL_internal is a shared field. If ExecuteReader throws, it is never assigned a
        ' new reader, and the With block below is skipped.
        TabellaSQL_internal = ComandoSQL.ExecuteReader()
      Catch ex As Exception
        ErroreFunzione_internal = True
        StringaErrore_internal = ex.Message
      End Try
      If Not ErroreFunzione_internal Then
        With TabellaSQL_internal
          ' A row means the procedure exists in this database. No row produces the resource
          ' message about the procedure being unavailable, and the call stops here without
          ' touching the database again.
          If .HasRows Then
            StringaErrore_internal = ""
            ErroreFunzione_internal = False
          Else
            ErroreFunzione_internal = True
            StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          ' The reader must be closed before the stored procedure runs on this same connection,
          ' because a SqlConnection allows one open data reader at a time unless multiple active
          ' result sets are enabled.
          .Close()
        End With
      End If

      ' From here on, each stage checks ErroreFunzione_internal again, so a failure in building
      ' the command skips parameter binding and execution but still reaches the Finally.
      If Not ErroreFunzione_internal Then

        Try
          ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
          ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione_internal = True
          StringaErrore_internal = ex.Message
        End Try
        If Not ErroreFunzione_internal Then

          'ParametroSQL_internal di ritorno
          NomeParametroSQL_internal = "@Ritorno"
          TipoParametroSQL_internal = SqlDbType.Int
          ' @Ritorno is an output parameter, not a ReturnValue, so the procedure must declare a
          ' parameter with this name. Its value after execution decides success or failure below.
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ParametroSQL_internal.Value = 0
          ParametroSQL_internal.Direction = ParameterDirection.Output

          'ParametroSQL_internal Stringa errore
          NomeParametroSQL_internal = "@StringaErrore"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' Variable-length output parameters need an explicit Size, or ADO.NET rejects the
          ' command. The 4000 characters here cap the error text the procedure can hand back.
          ParametroSQL_internal.Size = 4000
          ParametroSQL_internal.Value = ""
          ParametroSQL_internal.Direction = ParameterDirection.Output

          'InParametroSQL SwTestaDirittiEsecuzione
          NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
          TipoParametroSQL_internal = SqlDbType.Bit
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' The Boolean is sent as a bit, so True becomes 1 and False becomes 0.
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

          'ParametroSQL_internal SIDOrganizzazione
          NomeParametroSQL_internal = "@SIDOrganizzazione"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

          'ParametroSQL_internal SIDTipoChiamata
          NomeParametroSQL_internal = "@SIDTipoChiamata"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

          'ParametroSQL_internal O_AnnoRiferimento
          NomeParametroSQL_internal = "@O_AnnoRiferimento"
          TipoParametroSQL_internal = SqlDbType.SmallInt
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' The two O_ parameters get no input value. They are only read back after execution, as
          ' the year and number that make up the ticket code.
          ComandoSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

          'ParametroSQL_internal O_NumeroChiamata
          NomeParametroSQL_internal = "@O_NumeroChiamata"
          TipoParametroSQL_internal = SqlDbType.Int
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Output

          'ParametroSQL_internal TipoOggetto
          NomeParametroSQL_internal = "@TipoOggetto"
          TipoParametroSQL_internal = SqlDbType.TinyInt
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' TinyInt holds 0 to 255. An enum value outside that range makes CByte throw
          ' OverflowException, and this code is outside any Catch.
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = CByte(TipoOggetto)

          'ParametroSQL_internal SIDOggetto
          NomeParametroSQL_internal = "@SIDOggetto"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOggetto

          'ParametroSQL_internal SIDPostazioneContatto
          NomeParametroSQL_internal = "@SIDPostazioneContatto"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDPostazioneContatto

          'ParametroSQL_internal NomeContattoAlternativo
          NomeParametroSQL_internal = "@NomeContattoAlternativo"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' A string argument that is Nothing leaves the parameter value null, which ADO.NET
          ' treats as not supplied rather than as SQL NULL. In that case the procedure's own
          ' default for the parameter applies, if it has one.
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NomeContattoAlternativo

          'ParametroSQL_internal TelefonoContattoAlternativo
          NomeParametroSQL_internal = "@TelefonoContattoAlternativo"
          TipoParametroSQL_internal = SqlDbType.VarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' Phone and email go out as non-Unicode VarChar, unlike the other text fields, so
          ' characters outside the server's code page are converted when sent.
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TelefonoContattoAlternativo

          'ParametroSQL_internal EMailContattoAlternativo
          NomeParametroSQL_internal = "@EMailContattoAlternativo"
          TipoParametroSQL_internal = SqlDbType.VarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = EMailContattoAlternativo

          'ParametroSQL_internal IndirizzoContattoAlternativo
          NomeParametroSQL_internal = "@IndirizzoContattoAlternativo"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = IndirizzoContattoAlternativo

          'ParametroSQL_internal NoteContattoAlternativo
          NomeParametroSQL_internal = "@NoteContattoAlternativo"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteContattoAlternativo

          'ParametroSQL_internal SIDTipoProblema1
          NomeParametroSQL_internal = "@SIDTipoProblema1"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

          'ParametroSQL_internal SIDTipoProblema2
          NomeParametroSQL_internal = "@SIDTipoProblema2"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

          'ParametroSQL_internal SIDTipoProblema3
          NomeParametroSQL_internal = "@SIDTipoProblema3"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3

          'ParametroSQL_internal TitoloProblema
          NomeParametroSQL_internal = "@TitoloProblema"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TitoloProblema

          'ParametroSQL_internal NoteProblema
          NomeParametroSQL_internal = "@NoteProblema"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteProblema

          'ParametroSQL_internal SIDFornitoreSupporto
          NomeParametroSQL_internal = "@SIDFornitoreSupporto"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFornitoreSupporto

          'ParametroSQL_internal SIDContratto
          NomeParametroSQL_internal = "@SIDContratto"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDContratto

          'ParametroSQL_internal SIDCopertura
          NomeParametroSQL_internal = "@SIDCopertura"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDCopertura

          'ParametroSQL_internal SIDPriorità
          NomeParametroSQL_internal = "@SIDPriorità"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDPriorità

          'ParametroSQL_internal CodiceChiamataEsterna
          NomeParametroSQL_internal = "@CodiceChiamataEsterna"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = CodiceChiamataEsterna

          'ParametroSQL_internal DataScadenzaAttività
          NomeParametroSQL_internal = "@DataScadenzaAttività"
          TipoParametroSQL_internal = SqlDbType.DateTime
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' SqlDbType.DateTime holds dates from the year 1753 onward. An earlier Date, including
          ' an unset one, is rejected when the command is sent, and that lands in the Catch around
          ' BeginExecuteNonQuery.
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DataScadenzaAttività

          'ParametroSQL_internal SIDTipoGruppoSupporto1
          NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

          'ParametroSQL_internal SIDTipoGruppoSupporto2
          NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

          'ParametroSQL_internal SIDGruppoSupporto
          NomeParametroSQL_internal = "@SIDGruppoSupporto"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

          'ParametroSQL_internal SIDFlag1
          NomeParametroSQL_internal = "@SIDFlag1"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' Each of the three flags travels as an identifier with its own note text, bound in the
          ' same pattern as the other fields.
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFlag1

          'ParametroSQL_internal NoteFlag1
          NomeParametroSQL_internal = "@NoteFlag1"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteFlag1

          'ParametroSQL_internal SIDFlag2
          NomeParametroSQL_internal = "@SIDFlag2"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFlag2

          'ParametroSQL_internal NoteFlag2
          NomeParametroSQL_internal = "@NoteFlag2"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteFlag2

          'ParametroSQL_internal SIDFlag3
          NomeParametroSQL_internal = "@SIDFlag3"
          TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFlag3

          'ParametroSQL_internal NoteFlag3
          NomeParametroSQL_internal = "@NoteFlag3"
          TipoParametroSQL_internal = SqlDbType.NVarChar
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteFlag3

          'XMLCondivisioni
          NomeParametroSQL_internal = "@XMLCondivisioni"
          TipoParametroSQL_internal = SqlDbType.Xml
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' Both XML arguments must not be Nothing. ToString on Nothing throws out of the method,
          ' after the Finally below has closed the connection.
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = XMLCondivisioni.ToString

          'XMLDocumenti
          NomeParametroSQL_internal = "@XMLDocumenti"
          TipoParametroSQL_internal = SqlDbType.Xml
          ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
          ' The XML parameters carry the serialized text of each XElement, including its root
          ' element. The server parses that text into its xml type.
          ComandoSQL.Parameters(NomeParametroSQL_internal).Value = XMLDocumenti.ToString

          'Esecuzione della Stored Procedure in modalità asincrona (giusto per vedere l'effetto che fa)
          Try
            'lancia la query in maniera asincrona
            AsyncResult = ComandoSQL.BeginExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione_internal = True
            ' The same number 1001 is used when EndExecuteNonQuery fails, so only
            ' StringaErrore_internal tells whether starting or completing the call went wrong.
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
          End Try

          ' When the wait helper returns False, the call is cancelled and the timeout result
          ' -1002 is set instead.
          If Not ErroreFunzione_internal Then

            'Attende il ritorno dal database
            'Se non c'è stato nessun superamento del tempo limite
            If ProceduraSP.AttendiRitardoQueryAsincrona(AsyncResult, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) Then
              '------------------------------------------------------------------------------------------------
              Try
                'colleziona i dati della query asincrona
                ComandoSQL.EndExecuteNonQuery(AsyncResult)
              Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
              End Try
              If Not ErroreFunzione_internal Then
                'Controlla il valore di ritorno
                Try
                  ' Output parameter values are filled in only after EndExecuteNonQuery has
                  ' completed. If @Ritorno comes back as DBNull, CInt throws, and the code becomes
                  ' -1.
                  NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                Catch ex As Exception
                  NumeroErrore_internal = -1
                  StringaErrore_internal = ex.Message
                End Try
                'Controlla stringa errore
                Try
                  ' This overwrites any exception text set just above. A DBNull error string makes
                  ' CStr throw, which leaves the message empty.
                  StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                Catch ex As Exception
                  StringaErrore_internal = ""
                End Try
                ' Only a positive return code counts as success. For example, a return of 1 clears
                ' the error flag and builds the ticket message, while 0, -1 or any negative value
                ' marks the call as failed.
                If NumeroErrore_internal > 0 Then
                  ErroreFunzione_internal = False
                Else
                  ErroreFunzione_internal = True
                End If
                'Valorizza l'output
                If NumeroErrore_internal > 0 Then
                  Try
                    ' If the output value cannot be converted, for example because it is DBNull,
                    ' the year falls back to AnnoRiferimento, and the ticket code is still built
                    ' from that.
                    AnnoRiferimento_internal = CInt(ComandoSQL.Parameters("@O_AnnoRiferimento").Value)
                  Catch ex As Exception
                    AnnoRiferimento_internal = AnnoRiferimento
                  End Try
                  Try
                    ' The call number is read as a Long, although the parameter was declared as
                    ' Int. DBNull here falls back to NumeroChiamata.
                    NumeroChiamata_internal = CLng(ComandoSQL.Parameters("@O_NumeroChiamata").Value)
                  Catch ex As Exception
                    NumeroChiamata_internal = NumeroChiamata
                  End Try

                  ' The message is the resource text, a space, the type code read by
                  ' LeggiDatiTicket_CodiceTipoChiamata350, then a hyphen, the call number, a
                  ' hyphen and the year. For example, call number 57 gives a text ending in the
                  ' type code, then -57-, then the year and a period. That helper receives the
                  ' server, database and timeout instead of ConnessioneSQL.
                  If NumeroErrore_internal <> 20 Then
                    StringaErrore_internal = My.Resources.Ticket_creato_correttamente_con_il_codice & " " & _
                                                 FunzioniComuni35.LeggiDatiTicket_CodiceTipoChiamata350(NomeServer, _
                                                                                                         NomeDataBase, _
                                                                                                         ConnectionTimeOut_internal, _
                                                                                                         SIDOrganizzazione, _
                                                                                                         SIDTipoChiamata) & _
                                                 "-" & CStr(NumeroChiamata_internal) & "-" & CStr(AnnoRiferimento_internal) & "."
                  Else
                    ' A return code of exactly 20 still counts as success, but it builds the same
                    ' ticket text and then appends an extra resource sentence before the final
                    ' period.
                    StringaErrore_internal = My.Resources.Ticket_creato_correttamente_con_il_codice & " " & _
                                                 FunzioniComuni35.LeggiDatiTicket_CodiceTipoChiamata350(NomeServer, _
                                                                                                         NomeDataBase, _
                                                                                                         ConnectionTimeOut_internal, _
                                                                                                         SIDOrganizzazione, _
                                                                                                         SIDTipoChiamata) & _
                                                 "-" & CStr(NumeroChiamata_internal) & "-" & CStr(AnnoRiferimento_internal) & " " & _
                                                 My.Resources.ma_almeno_un_invio_email_è_fallito & "."
                  End If
                Else
                  ' For -1 and -2, StringaErrore_internal keeps whatever the procedure returned.
                  ' Every other non-positive code, 0 included, is replaced by the description
                  ' looked up from the command name and that number.
                  If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)

                End If
              End If
            Else
              'Uscita per ritardo
              ProceduraSP.AnnullaQueryAsincrona(ComandoSQL, AsyncResult)
              ' -1002 marks a timeout and differs from 1001 (execution failure) and -1 (unreadable
              ' return code), so callers can tell these outcomes apart by number alone.
              ErroreFunzione_internal = True
              NumeroErrore_internal = -1002
              StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
            End If

          End If

        End If

      End If

      'Chiude la connessione
      Finally
        ' The connection is closed here whether the call succeeded, failed, timed out or threw.
        ' This runs after any cancel on timeout.
        ConnessioneSQL.Close()
      End Try

    Else
      ' This path is reached only when Open failed. StringaErrore_internal already holds the
      ' exception text, and no command was ever created.
      ErroreFunzione_internal = True
    End If

  End Sub

#End Region

End Class
