' Calls stored procedures that add or remove the link between an enterprise service and a chain of
' problem types for an organization. The add calls take two or three problem-type GUIDs and the
' remove calls take one or two. Each method resolves the procedure name from Schema_internal by
' its CodiceOggetto35 code, opens a connection built by StringaConnessione, and confirms the
' procedure exists as a dbo object in sysobjects. It then runs the procedure with two output
' parameters followed by the rights-check bit and the GUIDs. Nothing is returned: the outcome
' lands in the shared class fields ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal, which each call resets or overwrites, so a caller reads them straight
' after each call. The procedure's @Ritorno code decides the error flag, and
' StringaDescrizioneErrore35 turns most codes into the final message text.
Imports System.Data.SqlClient

Partial Public Class SP35
    '--------------------------------------------------------------------*
    '| Classe: SP-Tipi Problema                                        |
    '| Data ultima revisione   03/03/09                                 |
    '| Riservatezza Non classificato                                    |
    '--------------------------------------------------------------------*
    '--------------------------------------------------------------------*
    '|	Indice stored procedure                                     |
    '********************************************************************

    '--------------------------------------------------------------------*
    '| Release specifica 3.5                                     |
    '********************************************************************
    '********************************************************************
    '|   SPTipoProblema2AggiungiServizioEnterpriseAutorizzato        |
    '********************************************************************
    Friend Sub SPTipoProblema2AggiungiServizioEnterpriseAutorizzato350( _
                                                      ByVal NomeServer As String, _
                                                       ByVal NomeDataBase As String, _
                                                       ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                       ByVal SIDOrganizzazione As Guid, _
                                                       ByVal TipoProblema1 As Guid, _
                                                       ByVal TipoProblema2 As Guid, _
                                                       ByVal ServizioEnterprise As Guid)
        '*--------------------------------------------------------------------*
        '*| Versione 1.0.0                                                  |*
        '*| Funzione					Scheda dei dati		            |*
        '*| Tipo						Stored procedure		        |*
        '*| Nome				SPTipoProblema2AggiungiServizioEnterpriseAutorizzato|*
        '*--------------------------------------------------------------------*
        '*--------------------------------------------------------------------*
        '*| Parametri funzione    | Tipo | I/O |    Tipo campo   |   Se I/O O  |*
        '*|                       | I/O  | Key | di ritorno dati |  dove mettere il risultato     |*
        '*| NomeServer            |  I   |     |  String         |                        |*
        '*| NomeDataBase          |  I   |     |  String         |                        |*
        '*| SwTestaDirittiEsecuzione| I  |     |  Boolean        |                        |*
        '*| SIDOrganizzazione     |  I   |     |  Guid           |                        |*
        '*| TipoProblema1         |  I   |     |  Guid           |                        |*
        '*| TipoProblema2         |  I   |     |  Guid           |                        |*
        '*| ServizioEnterprise    |  I   |     |  Guid           |                        |*
        '*--------------------------------------------------------------------*
        '*--------------------------------------------------------------------*
        '*| Errori restituiti     | @Ritorno | @StringaErrore                      |*
        '*|  1001                                                           |*
        '*--------------------------------------------------------------------*

        Dim Connessione As SqlClient.SqlConnection
        ' One command object serves two roles in turn: first the sysobjects lookup, then, once
        ' that reader is closed, the stored procedure call itself.
        Dim ComandoSQL As SqlClient.SqlCommand
        ' Local flag that is False on entry and set only when opening the connection fails; it
        ' keeps that case apart from the shared ErroreFunzione_internal, which the later steps
        ' use.
        Dim ErroreSQL As Boolean


        ' The real procedure name comes from the schema table by code, not from a literal; it is
        ' used three times below, for the existence lookup, as the command text, and as the key
        ' when StringaDescrizioneErrore35 builds the message.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2AggiungiServizioEnterpriseAutorizzato).NomeOggetto


        ' Reset the shared result fields so nothing from an earlier call on this instance
        ' survives; StringaErrore_internal needs no reset because every path below assigns it.
        ErroreFunzione_internal = False
        ' NumeroErrore_internal stays 0 whenever the method stops before running the procedure, so
        ' a caller seeing the error flag with number 0 knows the failure came from connecting or
        ' from the existence check.
        NumeroErrore_internal = 0

        '*--------------------------------------------------------------------*
        '*| Connessione al database                                         |*
        '********************************************************************
        Connessione = New SqlClient.SqlConnection(StringaConnessione(NomeServer, _
                                                                     NomeDataBase))
        ' Opening is guarded so that a bad server or database name, or an unreachable server, ends
        ' up as a message in StringaErrore_internal instead of an exception to the caller.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreSQL = True
            StringaErrore_internal = ex.Message
        End Try
        ' All database work sits inside this branch, and the connection is closed at its end;
        ' inner failures are caught, so that Close is reached on every path where Open succeeded.
        If Not ErroreSQL Then

            '*--------------------------------------------------------------------*
            '*| Controllo esistenza stored procedure                            |*
            '********************************************************************
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id returns NULL for a name that does not exist, so the query then yields no
            ' row; the name goes in as a parameter rather than being pasted into the SQL text.
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            ' The name is wrapped as [dbo].[name], so only a procedure in the dbo schema counts as
            ' present.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                ' The reader is kept in the shared field TabellaSQL_internal and must be closed
                ' before the connection can run the next command.
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ' A failed lookup sets the error flag, which skips everything down to closing the
                ' connection; NumeroErrore_internal remains 0.
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                '*--------------------------------------------------------------------*
                '*| Controllo la versione della stored procedure                    |*
                '********************************************************************

                With TabellaSQL_internal
                    ' Any row means the procedure exists; no column of the row is read, so the
                    ' check is about presence only.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ' When the database lacks the procedure, the call is stopped here with the
                        ' resource text, so a missing procedure never reaches ExecuteNonQuery.
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' A SqlConnection allows only one open data reader unless multiple active
                    ' result sets are enabled, so the reader is closed before the procedure
                    ' command runs on the same connection.
                    .Close()
                End With

                If Not ErroreFunzione_internal Then


                    '*--------------------------------------------------------------------*
                    '*| Settaggio parametri                                             |*
                    '********************************************************************

                    Try
                        ' The lookup command is replaced; with CommandType.StoredProcedure the
                        ' command text is just the procedure name, and the parameters below are
                        ' sent by name.
                        ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
                        ComandoSQL.CommandType = CommandType.StoredProcedure
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        '*--------------------------------------------------------------------*
                        '*| Parametri di ritorno                                            |*
                        '********************************************************************

                        NomeParametroSQL_internal = "@Ritorno"
                        TipoParametroSQL_internal = SqlDbType.Int

                        ' The two output parameters come first; the procedure is expected to fill
                        ' @Ritorno with its result code, which decides the error flag after
                        ' execution.
                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ParametroSQL_internal.Value = 0
                        ParametroSQL_internal.Direction = ParameterDirection.Output

                        NomeParametroSQL_internal = "@StringaErrore"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' SqlClient needs an explicit Size for a variable-length output parameter,
                        ' and 4000 characters is the most text the procedure can bring back;
                        ' longer text would be cut to that length.
                        ParametroSQL_internal.Size = 4000
                        ParametroSQL_internal.Value = ""
                        ParametroSQL_internal.Direction = ParameterDirection.Output

                        '*--------------------------------------------------------------------*
                        '*| Parametri propri della stored procedure                         |*
                        '********************************************************************

                        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                        ' Bit maps the Boolean directly, True to 1 and False to 0, and tells the
                        ' procedure whether to test execution rights.
                        TipoParametroSQL_internal = SqlDbType.Bit

                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                        ' Each GUID goes in as uniqueidentifier; the names must match the
                        ' parameters declared by the procedure, because they are bound by name,
                        ' not by position.
                        NomeParametroSQL_internal = "@SIDOrganizzazione"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                        ' The method argument TipoProblema1 is sent as @SIDTipoProblema1, and the
                        ' same pattern holds for the second problem type below.
                        NomeParametroSQL_internal = "@SIDTipoProblema1"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema1

                        NomeParametroSQL_internal = "@SIDTipoProblema2"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema2

                        ' The service GUID is the last input; with two problem types, this call
                        ' sends seven parameters in all, two of them output.
                        NomeParametroSQL_internal = "@SIDServizioEnterprise"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ServizioEnterprise
                        '*--------------------------------------------------------------------*
                        '*| Esecuzione stored procedure                                     |*
                        '********************************************************************
                        Try
                            ' Output parameter values are available only after ExecuteNonQuery has
                            ' returned; no result rows are read.
                            ComandoSQL.ExecuteNonQuery()
                        Catch ex As Exception
                            ErroreFunzione_internal = True
                            ' 1001 marks any exception thrown while running the procedure, such as
                            ' an error raised inside it or a timeout; since the block below is
                            ' then skipped, the exception text stays in StringaErrore_internal and
                            ' is not replaced by a description.
                            NumeroErrore_internal = 1001
                            StringaErrore_internal = ex.Message
                        End Try
                        If Not ErroreFunzione_internal Then

                            '*--------------------------------------------------------------------*
                            '*| Gestione dei parametri di ritorno                               |*
                            '********************************************************************
                            Try
                                ' If the procedure leaves @Ritorno unset, its value comes back as
                                ' DBNull, the conversion throws, and the code becomes -1 with the
                                ' exception text.
                                NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                            Catch ex As Exception
                                NumeroErrore_internal = -1
                                StringaErrore_internal = ex.Message
                            End Try

                            Try
                                ' This read runs even after the -1 case above and overwrites that
                                ' exception text; a DBNull value makes the conversion throw,
                                ' leaving an empty string.
                                StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                            Catch ex As Exception
                                StringaErrore_internal = ""
                            End Try
                            '*--------------------------------------------------------------------*
                            '*|  Gestione errore proveniente dalla stored procedure             |*
                            '********************************************************************
                            If NumeroErrore_internal > 0 Then
                                ' Only a positive code clears the error flag; zero and negative
                                ' codes set it. For example, @Ritorno = 3 gives
                                ' ErroreFunzione_internal False, while 0 or -2 gives True.
                                ErroreFunzione_internal = False
                            Else
                                ErroreFunzione_internal = True
                            End If
                            ' Codes -1 and -2 keep the text already in StringaErrore_internal,
                            ' either the procedure's own @StringaErrore or an empty string; every
                            ' other code, positive ones included, has its text replaced by the
                            ' description looked up from the procedure name and the code. With
                            ' @Ritorno = 0 the flag is True and the text is the description for 0.
                            If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, _
                                                                                  NumeroErrore_internal)
                            End If
                        End If
                    End If
                End If
            End If
            '*--------------------------------------------------------------------*
            '*| Chiusura connessione al database                                 |*
            '********************************************************************
            Connessione.Close()
        Else
            ' Only an Open failure reaches here; the flag is set, NumeroErrore_internal stays 0,
            ' StringaErrore_internal already holds the exception message, and there is no
            ' connection to close.
            ErroreFunzione_internal = True
        End If
    End Sub

    '********************************************************************
    '|   SPTipoProblema3AggiungiServizioEnterpriseAutorizzato        |
    '********************************************************************
    Friend Sub SPTipoProblema3AggiungiServizioEnterpriseAutorizzato350( _
                                                      ByVal NomeServer As String, _
                                                       ByVal NomeDataBase As String, _
                                                       ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                       ByVal SIDOrganizzazione As Guid, _
                                                       ByVal TipoProblema1 As Guid, _
                                                       ByVal TipoProblema2 As Guid, _
                                                       ByVal TipoProblema3 As Guid, _
                                                       ByVal ServizioEnterprise As Guid)
        '*--------------------------------------------------------------------*
        '*| Versione 1.0.0                                                  |*
        '*| Funzione					Scheda dei dati		            |*
        '*| Tipo						Stored procedure		        |*
        '*| Nome				SPTipoProblema3AggiungiServizioEnterpriseAutorizzato|*
        '*--------------------------------------------------------------------*
        '*--------------------------------------------------------------------*
        '*| Parametri funzione    | Tipo | I/O |    Tipo campo   |   Se I/O O  |*
        '*|                       | I/O  | Key | di ritorno dati |  dove mettere il risultato     |*
        '*| NomeServer            |  I   |     |  String         |                        |*
        '*| NomeDataBase          |  I   |     |  String         |                        |*
        '*| SwTestaDirittiEsecuzione| I  |     |  Boolean        |                        |*
        '*| SIDOrganizzazione     |  I   |     |  Guid           |                        |*
        '*| TipoProblema1         |  I   |     |  Guid           |                        |*
        '*| TipoProblema2         |  I   |     |  Guid           |                        |*
        '*| TipoProblema3         |  I   |     |  Guid           |                        |*
        '*| ServizioEnterprise    |  I   |     |  Guid           |                        |*
        '*--------------------------------------------------------------------*
        '*--------------------------------------------------------------------*
        '*| Errori restituiti     | @Ritorno | @StringaErrore                      |*
        '*|  1001                                                           |*
        '*--------------------------------------------------------------------*

        Dim Connessione As SqlClient.SqlConnection
        ' Holds the sysobjects query first and the procedure call afterwards; the second
        ' assignment drops the first command.
        Dim ComandoSQL As SqlClient.SqlCommand
        ' False unless Open throws; it is the only local state the method keeps about the
        ' connection.
        Dim ErroreSQL As Boolean


        ' Same flow as the two-level add above, with one more problem-type GUID; the code selects
        ' the three-level procedure, whose name drives the lookup, the call and the error
        ' description.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3AggiungiServizioEnterpriseAutorizzato).NomeOggetto


        ' Each call starts clean: the error flag is cleared and the code is set to 0, so the
        ' fields hold only this call's outcome when it ends.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '*--------------------------------------------------------------------*
        '*| Connessione al database                                         |*
        '********************************************************************
        Connessione = New SqlClient.SqlConnection(StringaConnessione(NomeServer, _
                                                                     NomeDataBase))
        Try
            ' A failure here is caught and its message kept; the method then skips all database
            ' work and sets the error flag at the end.
            Connessione.Open()
        Catch ex As Exception
            ErroreSQL = True
            StringaErrore_internal = ex.Message
        End Try
        If Not ErroreSQL Then

            '*--------------------------------------------------------------------*
            '*| Controllo esistenza stored procedure                            |*
            '********************************************************************
            StringaSQL_internal = "Select * from Sysobjects"
            ' The parameterised object_id lookup returns a row only when an object with this exact
            ' dbo-qualified name exists.
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            ' AddWithValue infers nvarchar from the string; the brackets keep a name with spaces
            ' or unusual characters intact for object_id.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                ' On a failed lookup no reader was assigned in this call, so nothing is closed and
                ' the method falls through to closing the connection.
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                '*--------------------------------------------------------------------*
                '*| Controllo la versione della stored procedure                    |*
                '********************************************************************

                With TabellaSQL_internal
                    ' The presence test: a row clears the text and the flag, and no row stops the
                    ' call with the resource message.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed in both branches so the connection is free for the next command;
                    ' without it, executing the procedure on this connection would throw.
                    .Close()
                End With

                If Not ErroreFunzione_internal Then


                    '*--------------------------------------------------------------------*
                    '*| Settaggio parametri                                             |*
                    '********************************************************************

                    Try
                        ' Building the command only sets its name and type, so the catch here
                        ' guards the constructor and the property; any failure skips the
                        ' parameters and the execution.
                        ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
                        ComandoSQL.CommandType = CommandType.StoredProcedure
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        '*--------------------------------------------------------------------*
                        '*| Parametri di ritorno                                            |*
                        '********************************************************************

                        NomeParametroSQL_internal = "@Ritorno"
                        TipoParametroSQL_internal = SqlDbType.Int

                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' The output parameters are created with starting values 0 and an empty
                        ' string, and both are read back after execution.
                        ParametroSQL_internal.Value = 0
                        ParametroSQL_internal.Direction = ParameterDirection.Output

                        NomeParametroSQL_internal = "@StringaErrore"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' The 4000 limit sets the NVarChar output buffer; a longer message from
                        ' the procedure is truncated to 4000 characters.
                        ParametroSQL_internal.Size = 4000
                        ParametroSQL_internal.Value = ""
                        ParametroSQL_internal.Direction = ParameterDirection.Output

                        '*--------------------------------------------------------------------*
                        '*| Parametri propri della stored procedure                         |*
                        '********************************************************************

                        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                        ' The rights-check flag precedes the GUIDs; its position is immaterial
                        ' because binding is by name, but its name must match.
                        TipoParametroSQL_internal = SqlDbType.Bit

                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                        NomeParametroSQL_internal = "@SIDOrganizzazione"
                        ' The organization GUID is passed as uniqueidentifier without conversion.
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                        NomeParametroSQL_internal = "@SIDTipoProblema1"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema1

                        NomeParametroSQL_internal = "@SIDTipoProblema2"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema2

                        ' The third level is what sets this method apart from the two-level add;
                        ' its GUID goes in as @SIDTipoProblema3 next to the first two.
                        NomeParametroSQL_internal = "@SIDTipoProblema3"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema3

                        NomeParametroSQL_internal = "@SIDServizioEnterprise"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' Eight parameters in all here: two outputs, the bit, and five GUIDs.
                        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ServizioEnterprise
                        '*--------------------------------------------------------------------*
                        '*| Esecuzione stored procedure                                     |*
                        '********************************************************************
                        Try
                            ' Any SqlException or other failure during execution falls into the
                            ' catch below; the output parameters are not read in that case.
                            ComandoSQL.ExecuteNonQuery()
                        Catch ex As Exception
                            ErroreFunzione_internal = True
                            ' The code 1001 here is set by this method, not by the procedure, and
                            ' the raw exception text is left as the message.
                            NumeroErrore_internal = 1001
                            StringaErrore_internal = ex.Message
                        End Try
                        If Not ErroreFunzione_internal Then

                            '*--------------------------------------------------------------------*
                            '*| Gestione dei parametri di ritorno                               |*
                            '********************************************************************
                            Try
                                ' The cast turns the output value into an Integer; a missing value
                                ' becomes -1, which later keeps the text read from @StringaErrore.
                                NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                            Catch ex As Exception
                                NumeroErrore_internal = -1
                                StringaErrore_internal = ex.Message
                            End Try

                            Try
                                ' The procedure's own message replaces whatever text is present;
                                ' when it is DBNull the text becomes empty.
                                StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                            Catch ex As Exception
                                StringaErrore_internal = ""
                            End Try
                            '*--------------------------------------------------------------------*
                            '*|  Gestione errore proveniente dalla stored procedure             |*
                            '********************************************************************
                            If NumeroErrore_internal > 0 Then
                                ' A positive @Ritorno is treated as success; for example, 1 clears
                                ' the flag and, not being -1 or -2, gets its text from
                                ' StringaDescrizioneErrore35.
                                ErroreFunzione_internal = False
                            Else
                                ErroreFunzione_internal = True
                            End If
                            ' A code of -2 from the procedure, or -1 from a failed read, keeps the
                            ' current text; any other code is given the standard description for
                            ' this procedure and code.
                            If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, _
                                                                                  NumeroErrore_internal)
                            End If
                        End If
                    End If
                End If
            End If
            '*--------------------------------------------------------------------*
            '*| Chiusura connessione al database                                 |*
            '********************************************************************
            Connessione.Close()
        Else
            ' Reached only when the connection could not be opened; the flag is set while the code
            ' stays 0.
            ErroreFunzione_internal = True
        End If
    End Sub

    '********************************************************************
    '|   SPTipoProblema1RimuoviServizioEnterpriseAutorizzato        |
    '********************************************************************
    Friend Sub SPTipoProblema1RimuoviServizioEnterpriseAutorizzato350( _
                                                       ByVal NomeServer As String, _
                                                       ByVal NomeDataBase As String, _
                                                       ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                       ByVal SIDOrganizzazione As Guid, _
                                                       ByVal TipoProblema1 As Guid, _
                                                       ByVal ServizioEnterprise As Guid)
        '*--------------------------------------------------------------------*
        '*| Versione 1.0.0                                                  |*
        '*| Funzione					Scheda dei dati		            |*
        '*| Tipo						Stored procedure		        |*
        '*| Nome				SPTipoProblema1RimuoviServizioEnterpriseAutorizzato|*
        '*--------------------------------------------------------------------*
        '*--------------------------------------------------------------------*
        '*| Parametri funzione    | Tipo | I/O |    Tipo campo   |   Se I/O O  |*
        '*|                       | I/O  | Key | di ritorno dati |  dove mettere il risultato     |*
        '*| NomeServer            |  I   |     |  String         |                        |*
        '*| NomeDataBase          |  I   |     |  String         |                        |*
        '*| SwTestaDirittiEsecuzione| I  |     |  Boolean        |                        |*
        '*| SIDOrganizzazione     |  I   |     |  Guid           |                        |*
        '*| TipoProblema1         |  I   |     |  Guid           |                        |*
        '*| ServizioEnterprise    |  I   |     |  Guid           |                        |*
        '*--------------------------------------------------------------------*
        '*--------------------------------------------------------------------*
        '*| Errori restituiti     | @Ritorno | @StringaErrore                      |*
        '*|  1001                                                           |*
        '*--------------------------------------------------------------------*

        Dim Connessione As SqlClient.SqlConnection
        ' As in the add methods, this command is first the sysobjects query and then the procedure
        ' call.
        Dim ComandoSQL As SqlClient.SqlCommand
        ' Set only by a failed Open; everything else reports through ErroreFunzione_internal.
        Dim ErroreSQL As Boolean


        ' Selects the remove procedure for a single problem-type level; apart from its inputs (the
        ' bit, the organization, one problem type and the service), the steps match the add
        ' methods.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1RimuoviServizioEnterpriseAutorizzato).NomeOggetto


        ErroreFunzione_internal = False
        ' Starting at 0 lets a caller tell a failure before execution (0) from one during
        ' execution (1001) or from a code returned by the procedure.
        NumeroErrore_internal = 0

        '*--------------------------------------------------------------------*
        '*| Connessione al database                                         |*
        '********************************************************************
        Connessione = New SqlClient.SqlConnection(StringaConnessione(NomeServer, _
                                                                     NomeDataBase))
        Try
            ' Any exception from Open is turned into a message; the method itself does not throw
            ' here.
            Connessione.Open()
        Catch ex As Exception
            ErroreSQL = True
            StringaErrore_internal = ex.Message
        End Try
        If Not ErroreSQL Then

            '*--------------------------------------------------------------------*
            '*| Controllo esistenza stored procedure                            |*
            '********************************************************************
            StringaSQL_internal = "Select * from Sysobjects"
            ' Finds the procedure by object id in the sysobjects view; an absent procedure gives
            ' an empty result, not an error.
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                ' The reader goes into the shared TabellaSQL_internal field; it is closed in both
                ' outcomes of the presence test that follows.
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                ' A failed query leaves the error flag set, and each later step checks that flag
                ' before doing anything.
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                '*--------------------------------------------------------------------*
                '*| Controllo la versione della stored procedure                    |*
                '********************************************************************

                With TabellaSQL_internal
                    ' Existence alone is tested; a row with any content is enough.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' The resource text is what the caller sees when this database has no such
                        ' procedure; NumeroErrore_internal remains 0.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader frees the connection for the procedure call.
                    .Close()
                End With

                If Not ErroreFunzione_internal Then


                    '*--------------------------------------------------------------------*
                    '*| Settaggio parametri                                             |*
                    '********************************************************************

                    Try
                        ' From here on, the command runs the procedure itself by name.
                        ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
                        ComandoSQL.CommandType = CommandType.StoredProcedure
                    Catch ex As Exception
                        ' If the command cannot be built, the method goes straight to closing the
                        ' connection.
                        ErroreFunzione_internal = True
                        StringaErrore_internal = ex.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        '*--------------------------------------------------------------------*
                        '*| Parametri di ritorno                                            |*
                        '********************************************************************

                        NomeParametroSQL_internal = "@Ritorno"
                        TipoParametroSQL_internal = SqlDbType.Int

                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' Starts at 0 and is overwritten with the code the procedure returns.
                        ParametroSQL_internal.Value = 0
                        ParametroSQL_internal.Direction = ParameterDirection.Output

                        NomeParametroSQL_internal = "@StringaErrore"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' Without an explicit Size, SqlClient rejects a string output parameter at
                        ' execution; 4000 is the cap on the returned text.
                        ParametroSQL_internal.Size = 4000
                        ParametroSQL_internal.Value = ""
                        ParametroSQL_internal.Direction = ParameterDirection.Output

                        '*--------------------------------------------------------------------*
                        '*| Parametri propri della stored procedure                         |*
                        '********************************************************************

                        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                        ' The Boolean argument is passed through as a bit.
                        TipoParametroSQL_internal = SqlDbType.Bit

                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                        NomeParametroSQL_internal = "@SIDOrganizzazione"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                        NomeParametroSQL_internal = "@SIDTipoProblema1"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' Only one problem-type level here, sent as @SIDTipoProblema1; there is no
                        ' @SIDTipoProblema2 in this call.
                        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema1

                        NomeParametroSQL_internal = "@SIDServizioEnterprise"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' Six parameters in total: two outputs, the bit, and three GUIDs.
                        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ServizioEnterprise
                        '*--------------------------------------------------------------------*
                        '*| Esecuzione stored procedure                                     |*
                        '********************************************************************
                        Try
                            ' Executes the removal; the procedure reports its outcome through the
                            ' two output parameters, not through rows.
                            ComandoSQL.ExecuteNonQuery()
                        Catch ex As Exception
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = 1001
                            ' The exception text is kept as is, next to this method's own code
                            ' 1001.
                            StringaErrore_internal = ex.Message
                        End Try
                        If Not ErroreFunzione_internal Then

                            '*--------------------------------------------------------------------*
                            '*| Gestione dei parametri di ritorno                               |*
                            '********************************************************************
                            Try
                                ' Reading the code can fail only in the conversion, which yields
                                ' -1.
                                NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                            Catch ex As Exception
                                NumeroErrore_internal = -1
                                ' This text is only temporary, because the next step overwrites it
                                ' with @StringaErrore or with an empty string.
                                StringaErrore_internal = ex.Message
                            End Try

                            Try
                                StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                            Catch ex As Exception
                                ' An unset @StringaErrore gives an empty text rather than an
                                ' exception.
                                StringaErrore_internal = ""
                            End Try
                            '*--------------------------------------------------------------------*
                            '*|  Gestione errore proveniente dalla stored procedure             |*
                            '********************************************************************
                            If NumeroErrore_internal > 0 Then
                                ' A code above zero counts as success for this removal.
                                ErroreFunzione_internal = False
                            Else
                                ' Zero or a negative code counts as a failure.
                                ErroreFunzione_internal = True
                            End If
                            If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                ' Except for -1 and -2, the final text always comes from
                                ' StringaDescrizioneErrore35 for this procedure name, so the
                                ' procedure's own message is discarded; for example, @Ritorno 0
                                ' yields the flag True and the description for code 0.
                                StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, _
                                                                                  NumeroErrore_internal)
                            End If
                        End If
                    End If
                End If
            End If
            '*--------------------------------------------------------------------*
            '*| Chiusura connessione al database                                 |*
            '********************************************************************
            Connessione.Close()
        Else
            ' Connection failure: error flag on, code 0, and the message from the Open exception.
            ErroreFunzione_internal = True
        End If
    End Sub

    '********************************************************************
    '|   SPTipoProblema2RimuoviServizioEnterpriseAutorizzato        |
    '********************************************************************
    Friend Sub SPTipoProblema2RimuoviServizioEnterpriseAutorizzato350( _
                                                       ByVal NomeServer As String, _
                                                       ByVal NomeDataBase As String, _
                                                       ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                       ByVal SIDOrganizzazione As Guid, _
                                                       ByVal TipoProblema1 As Guid, _
                                                       ByVal TipoProblema2 As Guid, _
                                                       ByVal ServizioEnterprise As Guid)
        '*--------------------------------------------------------------------*
        '*| Versione 1.0.0                                                  |*
        '*| Funzione					Scheda dei dati		            |*
        '*| Tipo						Stored procedure		        |*
        '*| Nome				SPTipoProblema2RimuoviServizioEnterpriseAutorizzato|*
        '*--------------------------------------------------------------------*
        '*--------------------------------------------------------------------*
        '*| Parametri funzione    | Tipo | I/O |    Tipo campo   |   Se I/O O  |*
        '*|                       | I/O  | Key | di ritorno dati |  dove mettere il risultato     |*
        '*| NomeServer            |  I   |     |  String         |                        |*
        '*| NomeDataBase          |  I   |     |  String         |                        |*
        '*| SwTestaDirittiEsecuzione| I  |     |  Boolean        |                        |*
        '*| SIDOrganizzazione     |  I   |     |  Guid           |                        |*
        '*| TipoProblema1         |  I   |     |  Guid           |                        |*
        '*| TipoProblema2         |  I   |     |  Guid           |                        |*
        '*| ServizioEnterprise    |  I   |     |  Guid           |                        |*
        '*--------------------------------------------------------------------*
        '*--------------------------------------------------------------------*
        '*| Errori restituiti     | @Ritorno | @StringaErrore                      |*
        '*|  1001                                                           |*
        '*--------------------------------------------------------------------*

        Dim Connessione As SqlClient.SqlConnection
        ' Reused for the existence query and then for the call, like the other three methods.
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim ErroreSQL As Boolean


        ' Selects the two-level remove procedure; it takes the same inputs as the two-level add
        ' (the bit, the organization, two problem types and the service) and differs only in the
        ' procedure this code selects.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2RimuoviServizioEnterpriseAutorizzato).NomeOggetto


        ' The shared results are reset at the start, so the fields describe only this call when it
        ' returns.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '*--------------------------------------------------------------------*
        '*| Connessione al database                                         |*
        '********************************************************************
        Connessione = New SqlClient.SqlConnection(StringaConnessione(NomeServer, _
                                                                     NomeDataBase))
        Try
            ' Guarded Open; on failure only the message and the local flag are set.
            Connessione.Open()
        Catch ex As Exception
            ErroreSQL = True
            StringaErrore_internal = ex.Message
        End Try
        ' Reached only with an open connection, which is closed at the end of this branch.
        If Not ErroreSQL Then

            '*--------------------------------------------------------------------*
            '*| Controllo esistenza stored procedure                            |*
            '********************************************************************
            StringaSQL_internal = "Select * from Sysobjects"
            ' The lookup succeeds with an empty result when the procedure is absent, which the
            ' presence test below turns into an error.
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            ' The dbo-qualified, bracketed name is passed as a parameter to object_id.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                ' A failing query keeps its exception text and leaves the code at 0.
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then
                '*--------------------------------------------------------------------*
                '*| Controllo la versione della stored procedure                    |*
                '********************************************************************

                With TabellaSQL_internal
                    ' A row confirms the procedure is present and clears any text from the lookup.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' Missing procedure: stop with the resource message before any parameter
                        ' is built.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Must be closed before the next command runs on this connection.
                    .Close()
                End With

                If Not ErroreFunzione_internal Then


                    '*--------------------------------------------------------------------*
                    '*| Settaggio parametri                                             |*
                    '********************************************************************

                    Try
                        ' The procedure command, bound to the same open connection.
                        ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
                        ComandoSQL.CommandType = CommandType.StoredProcedure
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        StringaErrore_internal = ex.Message
                    End Try

                    ' All parameter setup and the call depend on the command having been built.
                    If Not ErroreFunzione_internal Then

                        '*--------------------------------------------------------------------*
                        '*| Parametri di ritorno                                            |*
                        '********************************************************************

                        NomeParametroSQL_internal = "@Ritorno"
                        TipoParametroSQL_internal = SqlDbType.Int

                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ParametroSQL_internal.Value = 0
                        ' @Ritorno is output only; its value after execution decides the error
                        ' flag.
                        ParametroSQL_internal.Direction = ParameterDirection.Output

                        NomeParametroSQL_internal = "@StringaErrore"
                        TipoParametroSQL_internal = SqlDbType.NVarChar
                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' The 4000-character limit on the returned message applies here as in the
                        ' other methods.
                        ParametroSQL_internal.Size = 4000
                        ParametroSQL_internal.Value = ""
                        ParametroSQL_internal.Direction = ParameterDirection.Output

                        '*--------------------------------------------------------------------*
                        '*| Parametri propri della stored procedure                         |*
                        '********************************************************************

                        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                        TipoParametroSQL_internal = SqlDbType.Bit

                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' The rights-check flag is passed unchanged.
                        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                        NomeParametroSQL_internal = "@SIDOrganizzazione"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                        NomeParametroSQL_internal = "@SIDTipoProblema1"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' First problem-type level, sent as @SIDTipoProblema1.
                        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema1

                        NomeParametroSQL_internal = "@SIDTipoProblema2"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' Second problem-type level, the input that separates this call from the
                        ' one-level remove.
                        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoProblema2

                        NomeParametroSQL_internal = "@SIDServizioEnterprise"
                        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                        ' Seven parameters in all: two outputs, the bit, and four GUIDs.
                        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ServizioEnterprise
                        '*--------------------------------------------------------------------*
                        '*| Esecuzione stored procedure                                     |*
                        '********************************************************************
                        Try
                            ' Runs the removal; a thrown exception skips reading the output
                            ' values.
                            ComandoSQL.ExecuteNonQuery()
                        Catch ex As Exception
                            ErroreFunzione_internal = True
                            ' 1001 is this method's code for an exception during execution.
                            NumeroErrore_internal = 1001
                            StringaErrore_internal = ex.Message
                        End Try
                        If Not ErroreFunzione_internal Then

                            '*--------------------------------------------------------------------*
                            '*| Gestione dei parametri di ritorno                               |*
                            '********************************************************************
                            Try
                                ' A DBNull code makes the cast fail and becomes -1.
                                NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                            Catch ex As Exception
                                NumeroErrore_internal = -1
                                ' Temporary text, replaced by the @StringaErrore read that
                                ' follows.
                                StringaErrore_internal = ex.Message
                            End Try

                            Try
                                ' The procedure's message is kept only if the code turns out to be
                                ' -1 or -2.
                                StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                            Catch ex As Exception
                                ' Empty text when @StringaErrore has no value.
                                StringaErrore_internal = ""
                            End Try
                            '*--------------------------------------------------------------------*
                            '*|  Gestione errore proveniente dalla stored procedure             |*
                            '********************************************************************
                            If NumeroErrore_internal > 0 Then
                                ' Success case: a code of 1 or more.
                                ErroreFunzione_internal = False
                            Else
                                ' Failure case: 0 or less, including the -1 set after a failed
                                ' read.
                                ErroreFunzione_internal = True
                            End If
                            If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                ' Example: @Ritorno = 2 gives the flag False and the description
                                ' for code 2; @Ritorno = -2 gives the flag True with the
                                ' procedure's own text.
                                StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, _
                                                                                  NumeroErrore_internal)
                            End If
                        End If
                    End If
                End If
            End If
            '*--------------------------------------------------------------------*
            '*| Chiusura connessione al database                                 |*
            '********************************************************************
            Connessione.Close()
        Else
            ' Open failed: the flag is set, and the message from the exception is already in
            ' place.
            ErroreFunzione_internal = True
        End If
    End Sub

End Class
