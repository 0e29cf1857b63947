' Runs four stored procedures, each through its own Friend Sub with the same sequence: resolve the
' procedure name from Schema_internal by a CodiceOggetto35 code, open a SqlConnection, confirm the
' procedure exists in sysobjects, then execute it with two output parameters (@Ritorno,
' @StringaErrore) followed by its input values. No sub returns a value. Each leaves its outcome in
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, which the caller
' reads afterwards. Working values such as the command name, SQL text, reader and current
' parameter are kept in fields rather than locals, so two of these calls must not overlap on one
' SP35 instance. Each sub opens and closes its own connection, and nothing in this code ties one
' sub's call to another's.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports LanleRix.StoredProcedures.Parametri35
Imports LanleRix.StoredProcedures.FunzioniComuni35
Imports LanleRix.Shared
Imports LanleRix.StoredProcedures.Database.Documentale


Partial Public Class SP35

#Region "Dichiarazioni"

#End Region


#Region "Procedure e Funzioni Private"


    ''' <summary>
    ''' Inserimento o modifica di una Organizzazione
    ''' Aggiorna le altre informazioni riguardo MacroOrganizzazione
    ''' </summary>
    ''' <param name="NomeServer"></param>
    ''' <param name="NomeDataBase"></param>
    ''' <param name="SwTestaDirittiEsecuzione"></param>
    ''' <param name="SIDMacroOrganizzazione"></param>
    ''' <param name="SIDOrganizzazione"></param>
    ''' <remarks></remarks>
    Friend Sub SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                                           ByVal SIDMacroOrganizzazione As System.Guid, _
                                                                                           ByVal SIDOrganizzazione As System.Guid)

        ' The procedure name comes from the schema by code, not from a literal. The same name is
        ' used three times: in the existence query, as the command text, and in the
        ' error-description lookup.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica).NomeOggetto


        ' Only the flag and the number are reset. Every later path writes StringaErrore_internal
        ' (connection failure, query failure, either HasRows branch), so it needs no reset here.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The connection string is built from the server and database names on each call. This one
        ' connection carries both the existence query and the procedure call, and is closed before
        ' the sub ends.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean


        ' Test Connessione
        Try
            ' A failed Open is recorded, not rethrown. ErroreConnessione then skips all database
            ' work, and the final Else sets ErroreFunzione_internal, leaving NumeroErrore_internal
            ' at 0.
            ConnessioneSQL.Open()

        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message

        End Try


        ' Close only happens inside this branch, so it runs whenever Open succeeded: after a
        ' missing procedure, a failed execution or a normal run. When Open failed there is nothing
        ' to close.
        If ErroreConnessione = False Then
            '
            ' Verifico esistenza comando
            '
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id yields NULL when no dbo object has that name, so the query then returns no
            ' rows. Only row presence is tested below; no column is read.
            StringaSQL_internal += " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)

            Try
                ' The reader goes into the field TabellaSQL_internal so the With block below can
                ' test HasRows and then close it.
                TabellaSQL_internal = ComandoSQL.ExecuteReader

            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message

            End Try

            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' A row means the procedure exists in this database. Its message is cleared
                    ' here, so a successful run starts from an empty error text.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else
                        ErroreFunzione_internal = True
                        ' A missing procedure gives the error flag with NumeroErrore_internal
                        ' still 0, plus the resource text. The procedure is never called.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' The reader must be closed before the next command runs. ADO.NET refuses to
                    ' execute another command on a connection that still has an open data reader.
                    .Close()

                End With

            End If


            '
            ' Creo Comando
            '
            If ErroreFunzione_internal = False Then
                Try
                    ' ComandoSQL is reassigned. The existence-query command is dropped, and the
                    ' command text is now the bare procedure name, run as a stored procedure.
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)

                    ComandoSQL.CommandType = CommandType.StoredProcedure


                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message

                End Try

                If ErroreFunzione_internal = False Then
                    ' imposto i parametri
                    '
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ' @Ritorno is added first, as an Int output. Its value after execution decides
                    ' success or failure below.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' Valore di Default
                    ParametroSQL_internal.Value = 0

                    ' Direzione del parametro
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '
                    ' Aggiungo parametri
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs a non-zero Size, or ADO.NET rejects
                    ' the call. At 4000 the returned message is limited to 4000 characters.
                    ParametroSQL_internal.Size = 4000

                    ' Valore di Default
                    ParametroSQL_internal.Value = ""

                    ' Direzione del parametro
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' Aggiungo parametri
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    ' The Boolean goes through unchanged as a Bit. What the procedure does with it
                    ' is decided on the server side.
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ' Creo Parametro
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' Valorizzo Parametro
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione


                    '
                    ' Aggiungo parametri
                    NomeParametroSQL_internal = "@SIDMacroOrganizzazione"
                    ' Both identifiers are sent as UniqueIdentifier, first the macro-organization
                    ' one, then the organization one, under the names the procedure declares.
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ' Creo Parametro
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' Valorizzo Parametro
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDMacroOrganizzazione


                    '
                    ' Aggiungo parametri
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ' Creo Parametro
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' Valorizzo Parametro
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    '
                    ' Eseguo comando
                    Try
                        ' No result set is read. The whole outcome comes back through @Ritorno and
                        ' @StringaErrore.
                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception

                        ErroreFunzione_internal = True
                        ' 1001 marks an exception during execution. The follow-up block is
                        ' skipped, so 1001 is never translated by StringaDescrizioneErrore35 and
                        ' the raw exception message stays in StringaErrore_internal.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message

                    End Try

                    If ErroreFunzione_internal = False Then

                        ' Ricavo valore di ritorno
                        Try
                            ' If the procedure leaves @Ritorno as DBNull, CInt throws, and the
                            ' code becomes -1, which the test below treats as an error.
                            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message

                        End Try

                        ' Ricavo stringa errore
                        Try
                            ' This read comes after @Ritorno, so its result replaces the exception
                            ' message stored for -1. CStr of DBNull throws, which gives an empty
                            ' string.
                            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)

                        Catch ex As Exception
                            StringaErrore_internal = ""

                        End Try

                        ' Only positive codes count as success. For example, @Ritorno = 1 clears
                        ' the flag, while 0, -1 or -2 set it.
                        If NumeroErrore_internal > 0 Then
                            ' Comando Terminato Regolarmente
                            ErroreFunzione_internal = False

                        Else
                            ' Errore di Ritorno
                            ErroreFunzione_internal = True

                        End If

                        ' Every code except -1 and -2 has its text replaced by the description for
                        ' that code, success codes included. For example, a return of 3 gives
                        ' StringaDescrizioneErrore35(name, 3), while -2 keeps the procedure's own
                        ' @StringaErrore text. CType to the enum does not validate, so codes with
                        ' no named member are passed on too.
                        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))

                        End If

                    End If

                End If

            End If

            ' Close the connection.
            ConnessioneSQL.Close()

        Else
            ' Errore di Connessione
            ErroreFunzione_internal = True

        End If

    End Sub


    ''' <summary>
    ''' Creazione o modifica dati principali di una regione
    ''' </summary>
    ''' <param name="NomeServer"></param>
    ''' <param name="NomeDataBase"></param>
    ''' <param name="SwTestaDirittiEsecuzione"></param>
    ''' <param name="SIDRegione"></param>
    ''' <param name="DescrizioneRegione"></param>
    ''' <remarks></remarks>
    Friend Sub SPQueryRentadorRegioneCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDRegione As System.Guid, ByVal DescrizioneRegione As String)

        ' Same flow as the sub above, but the schema code picks the procedure that creates or
        ' changes a region's main data from its identifier and description.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorRegioneCreaOModifica).NomeOggetto


        ' The outcome fields are reset per call, so a previous call's flag or number cannot leak
        ' into this one.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' A new connection is created per call. The connection string comes from
        ' StringaConnessione with the given server and database names.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean


        ' Test Connessione
        Try
            ' An exception from Open is caught here, so the caller sees it only through
            ' ErroreFunzione_internal and StringaErrore_internal.
            ConnessioneSQL.Open()

        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message

        End Try


        ' Close in this branch runs on every path after a successful Open, including when the
        ' procedure turns out to be missing.
        If ErroreConnessione = False Then
            '
            ' Verifico esistenza comando
            '
            StringaSQL_internal = "Select * from Sysobjects"
            ' The bracketed name is compared against dbo objects. A name not found under dbo gives
            ' no rows, which is reported as the procedure being unavailable.
            StringaSQL_internal += " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)

            Try
                ' A failed existence query sets the flag. The following If then skips both the row
                ' test and the reader Close.
                TabellaSQL_internal = ComandoSQL.ExecuteReader

            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message

            End Try

            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' Only the existence of a row is checked. The message is cleared so that later
                    ' steps start from empty text.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else
                        ErroreFunzione_internal = True
                        ' On this path NumeroErrore_internal stays 0 and the resource message
                        ' describes the unavailable procedure.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' Closing the reader frees the connection for the stored-procedure command
                    ' created next.
                    .Close()

                End With

            End If


            '
            ' Creo Comando
            '
            If ErroreFunzione_internal = False Then
                Try
                    ' The name from the schema becomes the command text.
                    ' CommandType.StoredProcedure makes ADO.NET call it by name with named
                    ' parameters.
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)

                    ComandoSQL.CommandType = CommandType.StoredProcedure


                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message

                End Try

                If ErroreFunzione_internal = False Then
                    ' imposto i parametri
                    '
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ' The two output parameters come first. Their values are read back only after
                    ' a successful ExecuteNonQuery.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' Valore di Default
                    ParametroSQL_internal.Value = 0

                    ' Direzione del parametro
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '
                    ' Aggiungo parametri
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' 4000 is the buffer for the returned text. A longer message from the
                    ' procedure is cut at this length.
                    ParametroSQL_internal.Size = 4000

                    ' Valore di Default
                    ParametroSQL_internal.Value = ""

                    ' Direzione del parametro
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' Aggiungo parametri
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ' Creo Parametro
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' Valorizzo Parametro
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione


                    '
                    ' Aggiungo parametri
                    NomeParametroSQL_internal = "@SIDRegione"
                    ' The region is identified by its GUID alone. Whether it is created or changed
                    ' is left to the procedure.
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ' Creo Parametro
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' Valorizzo Parametro
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDRegione


                    '
                    ' Aggiungo parametri
                    NomeParametroSQL_internal = "@DescrizioneRegione"
                    ' VarChar is used without a Size, so ADO.NET takes the size from the value. A
                    ' Nothing description leaves the value null, which ADO.NET sends as a
                    ' parameter not supplied, not as SQL NULL.
                    TipoParametroSQL_internal = SqlDbType.VarChar

                    ' Creo Parametro
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' Valorizzo Parametro
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneRegione


                    '
                    ' Eseguo comando
                    Try
                        ' Server-side errors raised as exceptions end up in the Catch below, not
                        ' in @Ritorno.
                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception

                        ErroreFunzione_internal = True
                        ' With 1001, the block that reads the output parameters is skipped, so
                        ' StringaErrore_internal keeps the exception text.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message

                    End Try

                    If ErroreFunzione_internal = False Then

                        ' Ricavo valore di ritorno
                        Try
                            ' A non-numeric or DBNull @Ritorno gives -1, which is then treated as
                            ' an error.
                            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message

                        End Try

                        ' Ricavo stringa errore
                        Try
                            ' An empty string replaces a DBNull message. Any text set in the
                            ' previous Catch is overwritten here either way.
                            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)

                        Catch ex As Exception
                            StringaErrore_internal = ""

                        End Try

                        ' For example, a return of 2 counts as success and a return of 0 as
                        ' failure. The number itself stays in NumeroErrore_internal for the
                        ' caller.
                        If NumeroErrore_internal > 0 Then
                            ' Comando Terminato Regolarmente
                            ErroreFunzione_internal = False

                        Else
                            ' Errore di Ritorno
                            ErroreFunzione_internal = True

                        End If

                        ' -1 (unreadable return) and -2 keep the text read from @StringaErrore.
                        ' Every other code, positive or not, takes the description looked up for
                        ' this procedure.
                        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))

                        End If

                    End If

                End If

            End If

            ' Close the connection.
            ConnessioneSQL.Close()

        Else
            ' Errore di Connessione
            ErroreFunzione_internal = True

        End If

    End Sub


    ''' <summary>
    ''' Associo una regione a tutte le sedi di una determina Organizzazione (della sua macrorganizzazione)
    ''' </summary>
    ''' <param name="NomeServer"></param>
    ''' <param name="NomeDataBase"></param>
    ''' <param name="SwTestaDirittiEsecuzione"></param>
    ''' <param name="SIDRegione"></param>
    ''' <param name="SIDOrganizzazione"></param>
    ''' <param name="SIDArea"></param>
    ''' <remarks></remarks>
    Friend Sub SPQueryRentadorRegioneComponenteCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                                           ByVal SIDRegione As System.Guid, _
                                                                                           ByVal SIDOrganizzazione As System.Guid, _
                                                                                           ByVal SIDArea As System.Guid)

        ' The schema code selects the procedure that links a region to an organization and an
        ' area. The three identifiers are passed on unchanged.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorRegioneComponenteCreaOModifica).NomeOggetto


        ' Both outcome fields start clean. A failure at any later step sets the flag again.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The connection belongs to this call only and is closed before the sub returns when Open
        ' succeeded.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean


        ' Test Connessione
        Try
            ' If the server cannot be reached, the message is kept and the sub skips straight to
            ' the final Else.
            ConnessioneSQL.Open()

        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message

        End Try


        ' Closing happens inside this branch because only here was the connection opened.
        If ErroreConnessione = False Then
            '
            ' Verifico esistenza comando
            '
            StringaSQL_internal = "Select * from Sysobjects"
            ' The existence test uses the same name the stored-procedure command will use. A
            ' renamed or missing procedure is caught before any parameter is built.
            StringaSQL_internal += " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)

            Try
                ' The shared reader field is overwritten here. Any reader left in it by an earlier
                ' call is replaced.
                TabellaSQL_internal = ComandoSQL.ExecuteReader

            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message

            End Try

            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' HasRows is enough to confirm the object. The returned sysobjects row is not
                    ' inspected.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else
                        ErroreFunzione_internal = True
                        ' Reported as unavailable for this version, with NumeroErrore_internal
                        ' left at 0.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' The reader is closed before the second command runs on the same connection.
                    .Close()

                End With

            End If


            '
            ' Creo Comando
            '
            If ErroreFunzione_internal = False Then
                Try
                    ' The variable that ran the existence query now holds the stored-procedure
                    ' command.
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)

                    ComandoSQL.CommandType = CommandType.StoredProcedure


                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message

                End Try

                ' Parameter order here matches the others: @Ritorno, @StringaErrore, the Bit flag,
                ' then this procedure's identifiers.
                If ErroreFunzione_internal = False Then
                    ' imposto i parametri
                    '
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' Valore di Default
                    ParametroSQL_internal.Value = 0

                    ' Direzione del parametro
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '
                    ' Aggiungo parametri
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The size also bounds what StringaDescrizioneErrore35 can receive back as
                    ' procedure text for codes -1 and -2.
                    ParametroSQL_internal.Size = 4000

                    ' Valore di Default
                    ParametroSQL_internal.Value = ""

                    ' Direzione del parametro
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' Aggiungo parametri
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ' Creo Parametro
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' Valorizzo Parametro
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    '
                    ' Aggiungo parametri
                    NomeParametroSQL_internal = "@SIDRegione"
                    ' The three identifiers are added in the order region, organization, area.
                    ' Each is bound by name, so the order does not change how the procedure
                    ' receives them.
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ' Creo Parametro
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' Valorizzo Parametro
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDRegione

                    '
                    ' Aggiungo parametri
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ' Creo Parametro
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' Valorizzo Parametro
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione


                    ' The area identifier is the third UniqueIdentifier and the last input of this
                    ' procedure.
                    NomeParametroSQL_internal = "@SIDArea"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ' Creo Parametro
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' Valorizzo Parametro
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDArea


                    '
                    ' Eseguo comando
                    Try
                        ' After this call, the output parameters hold whatever the procedure
                        ' assigned.
                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception

                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        ' The exception text is kept as is; code 1001 is not passed to the
                        ' description lookup.
                        StringaErrore_internal = ex.Message

                    End Try

                    If ErroreFunzione_internal = False Then

                        ' Ricavo valore di ritorno
                        Try
                            ' A conversion failure gives -1, which falls into the error branch
                            ' below.
                            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message

                        End Try

                        ' Ricavo stringa errore
                        Try
                            ' A DBNull message becomes an empty string, not an exception.
                            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)

                        Catch ex As Exception
                            StringaErrore_internal = ""

                        End Try

                        ' For example, 1 means the link was made, while 0 or any negative number
                        ' means the procedure reported an error.
                        If NumeroErrore_internal > 0 Then
                            ' Comando Terminato Regolarmente
                            ErroreFunzione_internal = False

                        Else
                            ' Errore di Ritorno
                            ErroreFunzione_internal = True

                        End If

                        ' Only -1 and -2 skip the description lookup. For example, a return of 4
                        ' puts StringaDescrizioneErrore35(name, 4) in StringaErrore_internal.
                        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))

                        End If

                    End If

                End If

            End If

            ' Close the connection.
            ConnessioneSQL.Close()

        Else
            ' Errore di Connessione
            ErroreFunzione_internal = True

        End If

    End Sub


    ''' <summary>
    ''' Eliminazione di una regione
    ''' </summary>
    ''' <param name="NomeServer"></param>
    ''' <param name="NomeDataBase"></param>
    ''' <param name="SwTestaDirittiEsecuzione"></param>
    ''' <param name="SIDRegione"></param>
    ''' <remarks></remarks>
    Friend Sub SPQueryRentadorRegioneElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDRegione As System.Guid)

        ' The schema code selects the procedure that deletes a region by its identifier. The flow
        ' is the same as the other three subs.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorRegioneElimina).NomeOggetto


        ' Reset per call, so a failure in an earlier sub does not carry into this one.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' A new connection is opened and closed within this call, using the given server and
        ' database.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean


        ' Test Connessione
        Try
            ' A failed Open only records the message; no command is run.
            ConnessioneSQL.Open()

        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message

        End Try


        ' The connection is closed at the end of this branch, after success or after any later
        ' error.
        If ErroreConnessione = False Then
            '
            ' Verifico esistenza comando
            '
            StringaSQL_internal = "Select * from Sysobjects"
            ' No row here means the delete procedure is absent, and the call stops with the
            ' unavailable message.
            StringaSQL_internal += " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

            ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)

            Try
                ' A failure here leaves TabellaSQL_internal unread. The following test skips it
                ' because the flag is set.
                TabellaSQL_internal = ComandoSQL.ExecuteReader

            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message

            End Try

            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' The row only confirms that the procedure exists; its contents are ignored.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else
                        ErroreFunzione_internal = True
                        ' The error flag is set with number 0 and the resource message.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' The reader must be closed before the delete command is executed on this
                    ' connection.
                    .Close()

                End With

            End If


            '
            ' Creo Comando
            '
            If ErroreFunzione_internal = False Then
                Try
                    ' Replaces the existence-query command with the delete procedure, called by
                    ' name.
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)

                    ComandoSQL.CommandType = CommandType.StoredProcedure


                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message

                End Try

                If ErroreFunzione_internal = False Then
                    ' imposto i parametri
                    '
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ' The return code is the only signal of success. Nothing else tells the caller
                    ' whether the region was deleted.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' Valore di Default
                    ParametroSQL_internal.Value = 0

                    ' Direzione del parametro
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '
                    ' Aggiungo parametri
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The output buffer for the procedure's message holds up to 4000 characters.
                    ParametroSQL_internal.Size = 4000

                    ' Valore di Default
                    ParametroSQL_internal.Value = ""

                    ' Direzione del parametro
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' Aggiungo parametri
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ' Creo Parametro
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' Valorizzo Parametro
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione


                    '
                    ' Aggiungo parametri
                    NomeParametroSQL_internal = "@SIDRegione"
                    ' The only input besides the Bit flag is the region identifier.
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ' Creo Parametro
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' Valorizzo Parametro
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDRegione


                    '
                    ' Eseguo comando
                    Try
                        ' A procedure error raised as an exception is handled by the Catch below.
                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception

                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        ' Number 1001 and the raw message are left for the caller; the output
                        ' parameters are not read.
                        StringaErrore_internal = ex.Message

                    End Try

                    If ErroreFunzione_internal = False Then

                        ' Ricavo valore di ritorno
                        Try
                            ' -1 marks a return value that could not be converted to Integer.
                            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message

                        End Try

                        ' Ricavo stringa errore
                        Try
                            ' The procedure's message replaces any text written just before;
                            ' DBNull becomes empty.
                            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)

                        Catch ex As Exception
                            StringaErrore_internal = ""

                        End Try

                        ' For example, a return of 1 counts as a successful deletion, and 0 as an
                        ' error, even when @StringaErrore is empty.
                        If NumeroErrore_internal > 0 Then
                            ' Comando Terminato Regolarmente
                            ErroreFunzione_internal = False

                        Else
                            ' Errore di Ritorno
                            ErroreFunzione_internal = True

                        End If

                        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                            ' Codes other than -1 and -2 are mapped to their description for this
                            ' procedure. -2 keeps the procedure's own message unchanged.
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))

                        End If

                    End If

                End If

            End If

            ' Close the connection.
            ConnessioneSQL.Close()

        Else
            ' Errore di Connessione
            ErroreFunzione_internal = True

        End If

    End Sub


#End Region

End Class
