' Runs SQL Server stored procedures that create, change or delete areas and buildings, and checks
' whether a query object returns a row for a given organization and enterprise service. Each Sub
' opens its own connection from the server and database names, confirms in sysobjects that its
' procedure exists, binds two output parameters (@Ritorno, @StringaErrore) and then its inputs,
' executes the procedure, and turns the outcome into ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal. Those members are declared outside these
' methods and every Sub call overwrites them, so a caller must read them right after the call. The
' check function only returns a Boolean.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "    Dichiarazioni"


#End Region

    ''' <summary>
    ''' Returns True only when the query object chosen by CodiceQuery yields a row filtered on both
    ''' identifiers whose SIDOrganizzazione equals the one passed in. Every failure (opening the
    ''' connection, running the query) ends in False rather than an exception, so False does not
    ''' tell "no row" apart from "database unreachable". It sets none of the error members that the
    ''' Subs below fill.
    ''' </summary>
    Private Function VerificaSeQueryServiziEnterpriseUtilizzabile350(ByVal CodiceQuery As QueryOggettiHardwareUtilizzabile35, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDServizioEnterprise As System.Guid) As Boolean

        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        ' Starts as Nothing and is only used after ExecuteReader has succeeded, because ErroreDB
        ' guards every later use.
        Dim Tabella As System.Data.SqlClient.SqlDataReader = Nothing
        Dim ErroreDB As Boolean = False

        Dim QuerySQL As String = ""
        ' Holds the value read back. It keeps this initial value when the query returns no rows,
        ' and the comparison at the end decides the result from it.
        Dim SIDOrganizzazioneRicevuto As System.Guid = GUID_NULLO_internal

        ' Default result. Any path that bails out early returns False, for example a failed Open,
        ' which skips the whole If block.
        VerificaSeQueryServiziEnterpriseUtilizzabile350 = False

        'Connessione al Database specifico del Cliente 
        ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            ' An exception here is swallowed. ErroreDB makes the function skip the query and
            ' return its False default.
            ConnessioneSQL.Open()
        Catch Err As Exception
            ErroreDB = True
        End Try

        If Not ErroreDB Then
            'Prelevo il System ID dell'Organizzazione con la Query 3.5.X
            QuerySQL = "select top (1) SIDOrganizzazione"
            ' The source object's name comes from NomeQueryServiziEnterprise350 and is spliced
            ' into the text, while both identifiers travel as parameters. TOP (1) means at most
            ' one row is fetched even if several match.
            QuerySQL = QuerySQL & " from " & NomeQueryServiziEnterprise350(CodiceQuery)
            QuerySQL = QuerySQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            QuerySQL = QuerySQL & "   and SIDServizioEnterprise = @SIDServizioEnterprise"
            ComandoSQL = New SqlClient.SqlCommand(QuerySQL, ConnessioneSQL)
            ' Both values are bound as UniqueIdentifier, so each Guid is sent as a SQL
            ' uniqueidentifier to match the two WHERE conditions.
            ComandoSQL.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
            ComandoSQL.Parameters.Add("@SIDServizioEnterprise", SqlDbType.UniqueIdentifier).Value = SIDServizioEnterprise
            Try
                ' A failure here, such as an object name the database does not know, is swallowed
                ' and leads to False without reading anything.
                Tabella = ComandoSQL.ExecuteReader
            Catch Err As Exception
                ErroreDB = True
            End Try
            If Not ErroreDB Then
                With Tabella
                    ' Only the first column of the first row is read. With no rows, the received
                    ' value keeps its initial value and the reader is still closed.
                    If .HasRows Then
                        .Read()
                        'Organizzazione 
                        SIDOrganizzazioneRicevuto = .GetGuid(0)
                    End If
                    .Close()
                End With
                ' The WHERE clause already filters on SIDOrganizzazione, so any returned row
                ' carries the same value. In practice a row found means True and no row means
                ' False.
                If SIDOrganizzazioneRicevuto = SIDOrganizzazione Then
                    VerificaSeQueryServiziEnterpriseUtilizzabile350 = True
                Else
                    VerificaSeQueryServiziEnterpriseUtilizzabile350 = False
                End If
            Else
                VerificaSeQueryServiziEnterpriseUtilizzabile350 = False
            End If
            ' Reached only on the branch where Open succeeded, whether or not the query itself
            ' worked.
            ConnessioneSQL.Close()
        End If
    End Function

#Region "  INIZIO - PAMCrea/Modifica Area"
    ''' <summary>
    ''' Creates or modifies an area by calling the stored procedure registered under
    ''' CodiceOggetto35.SPAreaCreaOModifica. Nothing is returned. The outcome is left in three
    ''' members: ErroreFunzione_internal is True on any failure; NumeroErrore_internal holds the
    ''' procedure's code, or 1001 for an execution exception, or 0 when the procedure never ran;
    ''' StringaErrore_internal holds the message text.
    ''' </summary>
    Friend Sub SPAreaCreaOModifica350(ByVal NomeServer As String, _
                                        ByVal NomeDataBase As String, _
                                        ByVal SwTestaDirittiEsecuzione As Boolean, _
                                         ByVal SIDOrganizzazione As System.Guid, _
                                        ByVal SIDArea As System.Guid, _
                                       ByVal DescrizioneArea As String)

        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        Dim ErroreDB As Boolean

        ' The procedure name comes from the schema table and is stored in a shared member. This
        ' one name drives the existence check, the command text and the error-text lookup at the
        ' end.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAreaCreaOModifica).NomeOggetto

        ' Reset at the start so codes from an earlier call do not leak into this one.
        ' StringaErrore_internal is not reset here, but every path below assigns it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' StringaConnessione builds the connection string from the server and database names. Each
        ' call opens its own connection and closes it before returning on every path that opened
        ' it.
        ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        'Apro la connessione al DB
        Try
            ConnessioneSQL.Open()
        Catch Err As Exception
            ' ErroreDB was declared without an initializer, so it starts False. Only a failed Open
            ' sets it, which sends the method to the final Else.
            ErroreDB = True
            StringaErrore_internal = Err.Message
        End Try

        If Not ErroreDB Then
            'verifico che esista la Stored Procedure
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id returns NULL for a name that does not exist, so the query returns no rows.
            ' The method then stops with the resource text
            ' Procedura_non_disponibile_per_questa_versione instead of failing inside
            ' ExecuteNonQuery.
            StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

            ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            Try
                ' The reader lands in the shared TabellaSQL_internal member. A failure here marks
                ' the call as failed but leaves NumeroErrore_internal at 0.
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch Err As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Err.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Only the presence of a row matters here. Its columns are never read.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the stored
                    ' procedure, because a SqlConnection allows only one open reader unless MARS
                    ' is enabled.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ' ComandoSQL is reused for the procedure. With CommandType.StoredProcedure the
                    ' text is the bare procedure name and parameters bind by name, so the order in
                    ' which they are added does not matter.
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Err As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Err.Message
                End Try
                If Not ErroreFunzione_internal Then

                    'Definisco gli Oggetti di scambio con la Stored Procedure
                    'in ingresso valore di ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' @Ritorno is bound as an Output parameter, not as a ReturnValue. The
                    ' procedure must therefore declare an @Ritorno OUTPUT parameter and assign the
                    ' code to it; a RETURN statement alone would not reach this value.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Output string parameters need an explicit Size. 4000 is the largest nvarchar
                    ' length short of nvarchar(max), and a longer message from the procedure comes
                    ' back cut to this length.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'in ingresso valore Boleano: SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Input values are assigned through a lookup by name in the collection, which
                    ' reaches the same parameter object just stored in ParametroSQL_internal.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    'in ingresso System.Guid: Organizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    'in ingresso System.Guid: Area
                    NomeParametroSQL_internal = "@SIDArea"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDArea

                    'in ingresso Stringa: Descrizione Area
                    NomeParametroSQL_internal = "@DescrizioneArea"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' No Size is set, so SqlClient infers the length from the string. A Nothing
                    ' description leaves Value as Nothing, which SqlClient treats as a parameter
                    ' not supplied, so the procedure's default applies or the call raises an
                    ' error.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneArea

                    'Eseguo la Stored Procedure
                    Try
                        Call ComandoSQL.ExecuteNonQuery()
                    Catch Err As Exception
                        ErroreFunzione_internal = True
                        ' 1001 marks an exception from the procedure call itself. Because the
                        ' result block below is skipped, the exception message stays in
                        ' StringaErrore_internal and no lookup replaces it.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Err.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        'Analizzo i risultati

                        'valore di Ritorno
                        Try
                            ' If the procedure leaves @Ritorno NULL, this conversion throws and
                            ' the code becomes -1. That code counts as failure and is kept out of
                            ' the description lookup below.
                            NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                        Catch Err As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Err.Message
                        End Try

                        'Stringa di Errore
                        Try
                            ' The procedure's own message is read whatever the code is. If the
                            ' conversion fails, the text becomes empty.
                            StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                        Catch Err As Exception
                            StringaErrore_internal = ""
                        End Try

                        'in base al Risultato 
                        If NumeroErrore_internal > 0 Then
                            'se Positivo riuscito,
                            'Return contiene il Codice Operatore 
                            ErroreFunzione_internal = False
                        Else
                            'se Negativo o Zero, non riuscito 
                            'Return contiene il Codice Errore
                            ErroreFunzione_internal = True
                        End If

                        ' Only -1 and -2 keep the text taken from @StringaErrore; every other
                        ' code, positive ones included, is replaced by StringaDescrizioneErrore35
                        ' for this procedure name. For example, @Ritorno 7 gives
                        ' ErroreFunzione_internal False with the looked-up text for 7; @Ritorno -2
                        ' gives True with the procedure's own message; @Ritorno 0 gives True with
                        ' the looked-up text for 0.
                        If NumeroErrore_internal <> -1 Then
                            If NumeroErrore_internal <> -2 Then
                                'imposto la descrizione dell'errore
                                StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                            End If
                        End If
                    End If
                End If
            End If
            ' Reached after every branch that follows a successful Open, including those that
            ' stopped at the existence check or at command creation.
            ConnessioneSQL.Close()
        Else
            ' The connection never opened. The call is marked failed, NumeroErrore_internal stays
            ' 0, and StringaErrore_internal holds the Open exception message.
            ErroreFunzione_internal = True
        End If

    End Sub
#End Region
#Region "  INIZIO - PAMElimina Area"
    ''' <summary>
    ''' Deletes an area through the procedure registered under CodiceOggetto35.SPAreaElimina. It
    ''' follows the same connect, check, bind, execute and interpret sequence as
    ''' SPAreaCreaOModifica350, and the three result members mean the same. It sends no description,
    ''' only the rights flag and the organization and area identifiers.
    ''' </summary>
    Friend Sub SPAreaElimina350(ByVal NomeServer As String, _
                                        ByVal NomeDataBase As String, _
                                        ByVal SwTestaDirittiEsecuzione As Boolean, _
                                         ByVal SIDOrganizzazione As System.Guid, _
                                        ByVal SIDArea As System.Guid)

        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        Dim ErroreDB As Boolean

        ' Overwrites NomeComando_internal, so after this call every shared member describes the
        ' delete procedure, not any earlier one.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAreaElimina).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        'Apro la connessione al DB
        Try
            ConnessioneSQL.Open()
        Catch Err As Exception
            ErroreDB = True
            ' The Open exception text is kept here. The final Else then sets the failure flag, and
            ' NumeroErrore_internal is left at its reset value of 0.
            StringaErrore_internal = Err.Message
        End Try

        If Not ErroreDB Then
            'verifico che esista la Stored Procedure
            StringaSQL_internal = "Select * from Sysobjects"
            ' The name is wrapped in [dbo].[...] inside an N'' literal. A procedure with this name
            ' under another schema does not satisfy the check.
            StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

            ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch Err As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Err.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing here frees the connection for the procedure call that reuses it.
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Err As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Err.Message
                End Try
                If Not ErroreFunzione_internal Then

                    'Definisco gli Oggetti di scambio con la Stored Procedure
                    'in ingresso valore di ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'in ingresso valore Boleano: SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    'in ingresso System.Guid: Organizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    'in ingresso System.Guid: Area
                    NomeParametroSQL_internal = "@SIDArea"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Only the organization and area identifiers are sent to pick what to delete.
                    ' No description parameter is bound, so the procedure cannot require one.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDArea

                    'Eseguo la Stored Procedure
                    Try
                        Call ComandoSQL.ExecuteNonQuery()
                    Catch Err As Exception
                        ErroreFunzione_internal = True
                        ' The create path uses the same 1001 code, so the number alone does not
                        ' tell which procedure threw. NomeComando_internal still holds this
                        ' procedure's name.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Err.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        'Analizzo i risultati

                        'valore di Ritorno
                        Try
                            ' A NULL @Ritorno turns into -1 here exactly as in the create path.
                            NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                        Catch Err As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Err.Message
                        End Try

                        'Stringa di Errore
                        Try
                            StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                        Catch Err As Exception
                            StringaErrore_internal = ""
                        End Try

                        'in base al Risultato 
                        If NumeroErrore_internal > 0 Then
                            'se Positivo riuscito,
                            'Return contiene il Codice Operatore 
                            ErroreFunzione_internal = False
                        Else
                            'se Negativo o Zero, non riuscito 
                            'Return contiene il Codice Errore
                            ErroreFunzione_internal = True
                        End If

                        ' As in the create path, a positive result counts as success yet still
                        ' gets its text from StringaDescrizioneErrore35. After a successful
                        ' delete, StringaErrore_internal holds the looked-up text for that
                        ' positive code.
                        If NumeroErrore_internal <> -1 Then
                            If NumeroErrore_internal <> -2 Then
                                'imposto la descrizione dell'errore
                                StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                            End If
                        End If
                    End If
                End If
            End If
            ConnessioneSQL.Close()
        Else
            ' Reached only when Open threw; nothing was sent to the server.
            ErroreFunzione_internal = True
        End If

    End Sub
#End Region
#Region "  INIZIO - PAMCrea/Modifica Building"
    Friend Sub SPBuildingCreaOModifica350(ByVal NomeServer As String, _
                                        ByVal NomeDataBase As String, _
                                        ByVal SwTestaDirittiEsecuzione As Boolean, _
                                        ByVal SIDOrganizzazione As System.Guid, _
                                        ByVal SIDArea As System.Guid, _
                                        ByVal SIDSito As System.Guid, _
                                        ByVal SIDBuilding As System.Guid, _
                                       ByVal DescrizioneBuilding As String)

        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        Dim ErroreDB As Boolean

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPBuildingCreaOModifica).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        'Apro la connessione al DB
        Try
            ConnessioneSQL.Open()
        Catch Err As Exception
            ErroreDB = True
            StringaErrore_internal = Err.Message
        End Try

        If Not ErroreDB Then
            'verifico che esista la Stored Procedure
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

            ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch Err As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Err.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' A missing building procedure stops the call here with
                        ' ErroreFunzione_internal True and NumeroErrore_internal 0. This
                        ' combination separates "not present in this database" from a server-side
                        ' error code.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Err As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Err.Message
                End Try
                If Not ErroreFunzione_internal Then

                    'Definisco gli Oggetti di scambio con la Stored Procedure
                    'in ingresso valore di ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'in ingresso valore Boleano: SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    'in ingresso System.Guid: Organizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    'in ingresso System.Guid: Area
                    NomeParametroSQL_internal = "@SIDArea"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDArea

                    'in ingresso System.Guid: Sito
                    NomeParametroSQL_internal = "@SIDSito"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' SIDSito and SIDBuilding are extra inputs compared with the area procedures.
                    ' All four identifiers are sent as given; nothing on the client side checks
                    ' that the building belongs to the area or site.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDSito

                    'in ingresso System.Guid: Building
                    NomeParametroSQL_internal = "@SIDBuilding"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDBuilding

                    'in ingresso Stringa: Descrizione Building
                    NomeParametroSQL_internal = "@DescrizioneBuilding"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The description is handled like the area description: its length is inferred
                    ' from the value, and Nothing means the parameter is not supplied.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneBuilding

                    'Eseguo la Stored Procedure
                    Try
                        Call ComandoSQL.ExecuteNonQuery()
                    Catch Err As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Err.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        'Analizzo i risultati

                        'valore di Ritorno
                        Try
                            ' A NULL result becomes -1 and the catch records the conversion
                            ' message. The @StringaErrore read just below then sets the text
                            ' again, either to the procedure's message or to an empty string.
                            NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                        Catch Err As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Err.Message
                        End Try

                        'Stringa di Errore
                        Try
                            StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                        Catch Err As Exception
                            StringaErrore_internal = ""
                        End Try

                        'in base al Risultato 
                        If NumeroErrore_internal > 0 Then
                            'se Positivo riuscito,
                            'Return contiene il Codice Operatore 
                            ErroreFunzione_internal = False
                        Else
                            'se Negativo o Zero, non riuscito 
                            'Return contiene il Codice Errore
                            ErroreFunzione_internal = True
                        End If

                        ' A -1 sent by the procedure itself is handled exactly like a failed
                        ' conversion, so the two cannot be told apart afterwards. Both keep the
                        ' @StringaErrore text and skip the lookup.
                        If NumeroErrore_internal <> -1 Then
                            If NumeroErrore_internal <> -2 Then
                                'imposto la descrizione dell'errore
                                StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                            End If
                        End If
                    End If
                End If
            End If
            ' Reached after every branch that follows a successful Open.
            ConnessioneSQL.Close()
        Else
            ErroreFunzione_internal = True
        End If

    End Sub
#End Region
#Region "  INIZIO - PAMElimina Building"
    ''' <summary>
    ''' Deletes a building through the procedure registered under CodiceOggetto35.SPBuildingElimina.
    ''' It takes the same four identifiers as the building create path but no description. The flow
    ''' and the meaning of the shared result members match the other three Subs.
    ''' </summary>
    Friend Sub SPBuildingElimina350(ByVal NomeServer As String, _
                                        ByVal NomeDataBase As String, _
                                        ByVal SwTestaDirittiEsecuzione As Boolean, _
                                        ByVal SIDOrganizzazione As System.Guid, _
                                        ByVal SIDArea As System.Guid, _
                                        ByVal SIDSito As System.Guid, _
                                        ByVal SIDBuilding As System.Guid)

        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        Dim ErroreDB As Boolean

        ' Overwrites the shared command name used later by the existence check and by the
        ' error-text lookup.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPBuildingElimina).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ConnessioneSQL = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        'Apro la connessione al DB
        Try
            ConnessioneSQL.Open()
        Catch Err As Exception
            ErroreDB = True
            StringaErrore_internal = Err.Message
        End Try

        If Not ErroreDB Then
            'verifico che esista la Stored Procedure
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(N'[dbo].[" & NomeComando_internal & "]')"

            ComandoSQL = New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader
            Catch Err As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Err.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' Same stop as in the other Subs when the procedure is absent: the failure
                        ' flag is set and the numeric code stays 0.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione_internal Then
                Try
                    ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch Err As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Err.Message
                End Try
                If Not ErroreFunzione_internal Then

                    'Definisco gli Oggetti di scambio con la Stored Procedure
                    'in ingresso valore di ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'in ingresso valore Boleano: SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    'in ingresso System.Guid: Organizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    'in ingresso System.Guid: Area
                    NomeParametroSQL_internal = "@SIDArea"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDArea

                    'in ingresso System.Guid: Sito
                    NomeParametroSQL_internal = "@SIDSito"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDSito

                    'in ingresso System.Guid: Building
                    NomeParametroSQL_internal = "@SIDBuilding"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The building identifier is the last input bound. Binding is by name, so its
                    ' position relative to @SIDSito does not affect the call.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDBuilding

                    'Eseguo la Stored Procedure
                    Try
                        Call ComandoSQL.ExecuteNonQuery()
                    Catch Err As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        ' The exception message is kept as is and the interpretation block below
                        ' is skipped, so 1001 never goes through StringaDescrizioneErrore35.
                        StringaErrore_internal = Err.Message
                    End Try

                    If Not ErroreFunzione_internal Then
                        'Analizzo i risultati

                        'valore di Ritorno
                        Try
                            ' A NULL output fails this conversion and yields -1, the same as in
                            ' the other three Subs.
                            NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                        Catch Err As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Err.Message
                        End Try

                        'Stringa di Errore
                        Try
                            StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                        Catch Err As Exception
                            StringaErrore_internal = ""
                        End Try

                        'in base al Risultato 
                        If NumeroErrore_internal > 0 Then
                            'se Positivo riuscito,
                            'Return contiene il Codice Operatore 
                            ErroreFunzione_internal = False
                        Else
                            'se Negativo o Zero, non riuscito 
                            'Return contiene il Codice Errore
                            ErroreFunzione_internal = True
                        End If

                        ' Codes other than -1 and -2 are mapped to text through
                        ' StringaDescrizioneErrore35 using the building delete procedure's name,
                        ' so the text can depend on which procedure ran as well as on the number.
                        If NumeroErrore_internal <> -1 Then
                            If NumeroErrore_internal <> -2 Then
                                'imposto la descrizione dell'errore
                                StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                            End If
                        End If
                    End If
                End If
            End If
            ' Still reached when the procedure call threw, because that exception was already
            ' caught above.
            ConnessioneSQL.Close()
        Else
            ' Open failed: the call is marked failed with code 0 and the Open exception text.
            ErroreFunzione_internal = True
        End If

    End Sub
#End Region
End Class
