' Runs three SQL Server stored procedures, one per method, each named through Schema_internal by
' its own CodiceOggetto35 code and reached through a connection built from a server name and a
' database name. Every method takes the same path: open the connection, confirm through Sysobjects
' that the procedure exists under dbo, bind @Ritorno and @StringaErrore as outputs plus a bit flag
' and several Guid inputs, execute, and then turn the returned code into a success flag and a
' message. Nothing is returned directly, since all three are Subs. The outcome lands in the
' class-level fields ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal,
' which callers read afterwards. The methods also share the scratch command-name, SQL-text, reader
' and parameter fields, so these fields only ever hold the outcome of the most recent call on the
' instance.
Imports System.Data.SqlClient

Partial Public Class SP35

    ''' <summary>
    ''' Sends SIDTipoProblema1 through SIDTipoProblema3 together with both SIDTipoGruppoSupporto
    ''' values and SIDGruppoSupporto; the two methods further down differ only in how many
    ''' SIDTipoProblema values they pass and in which CodiceOggetto35 entry names the procedure.
    ''' </summary>
    Friend Sub SPTipoProblema3AggiungiGruppoSupportoAutorizzatoChiusura350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid)

        Dim DB As SqlConnection
        Dim CMD As SqlCommand
        ' As a local Boolean this starts False, and only a failed Open sets it; that is what sends
        ' control to the Else branch at the end of the method.
        Dim ErroreConnessione As Boolean

        ' The name is looked up once and used three ways: in the existence check, as the stored
        ' procedure's CommandText, and as the key given to StringaDescrizioneErrore35.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3AggiungiGruppoSupportoAutorizzatoChiusura).NomeOggetto

        ' These are reset so that values from an earlier call on this instance cannot leak into
        ' this call's outcome; StringaErrore_internal needs no reset because every path below
        ' assigns it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Constructing the SqlConnection does not contact the server; only Open does, so
        ' connection problems surface in the Try below.
        DB = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' A failed Open is caught rather than thrown: the exception text is kept, and the final
        ' Else marks the call as failed with NumeroErrore_internal still 0.
        Try
            DB.Open()
        Catch Ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = Ex.Message
        End Try

        If ErroreConnessione = False Then

            ' object_id returns NULL for an unknown name, and no Sysobjects row has a NULL id, so
            ' a missing procedure yields a reader with no rows rather than an exception.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            CMD = New SqlCommand(StringaSQL_internal, DB)
            ' The name goes in as a parameter, not as text joined into the SQL; the brackets make
            ' object_id read it as a dbo-qualified name even when it contains spaces or dots. For
            ' a name X, the value sent is [dbo].[X].
            CMD.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

            Try
                TabellaSQL_internal = CMD.ExecuteReader()
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
            End Try

            If ErroreFunzione_internal = False Then

                With TabellaSQL_internal

                    ' An empty result means the procedure is absent from this database, so the
                    ' call is reported through the resource message and nothing is executed.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' The reader must be closed before the next command runs, because a
                    ' SqlConnection without multiple active result sets allows only one open
                    ' reader, and executing the stored procedure while this reader is open would
                    ' throw.
                    .Close()
                End With

            End If

            If ErroreFunzione_internal = False Then

                Try
                    ' The CommandText is the bare name from Schema_internal, not the bracketed dbo
                    ' form used in the check. The new SqlCommand starts with an empty parameter
                    ' collection, so @NomeOggetto is not carried over.
                    CMD = New SqlCommand(NomeComando_internal, DB)
                    CMD.CommandType = CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ex.Message
                End Try

                If ErroreFunzione_internal = False Then

                    ' With CommandType.StoredProcedure, SqlClient binds parameters by name, so the
                    ' order of the Add calls does not matter, but each name must match a parameter
                    ' the procedure declares, or SQL Server rejects the call.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' An NVarChar output parameter needs an explicit Size, or SqlClient refuses to
                    ' execute the command; 4000 is the largest fixed nvarchar length.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The Boolean is sent as a bit, with True as 1 and False as 0.
                    CMD.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Each Guid is sent as a uniqueidentifier; Guid.Empty travels as an ordinary
                    ' value, not as NULL.
                    CMD.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

                    NomeParametroSQL_internal = "@SIDTipoProblema3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                    Try
                        ' Any exception from execution, whether an error raised inside the
                        ' procedure, a timeout or a dropped connection, is tagged with code 1001.
                        ' Because the block after this is then skipped, the message stays the raw
                        ' exception text and is never passed through StringaDescrizioneErrore35.
                        CMD.ExecuteNonQuery()
                    Catch Ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then

                        Try
                            ' The output Value is an Object that is converted implicitly to
                            ' Integer; if that conversion fails, the code becomes -1 and the
                            ' exception text is kept.
                            NumeroErrore_internal = CMD.Parameters.Item("@Ritorno").Value
                        Catch Ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Ex.Message
                        End Try

                        Try
                            ' The procedure's own text is read here; if the read fails, the
                            ' message becomes empty rather than stale.
                            StringaErrore_internal = CMD.Parameters.Item("@StringaErrore").Value
                        Catch Ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Only a strictly positive code counts as success. For example, @Ritorno =
                        ' 1 leaves ErroreFunzione_internal False, while 0 or any negative value
                        ' sets it True.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' For codes -1 and -2, the text obtained above is kept. Every other code,
                        ' success codes included, has its message replaced by the lookup for this
                        ' procedure and code; for instance, code 3 becomes
                        ' StringaDescrizioneErrore35(NomeComando_internal, 3). The And operator
                        ' evaluates both sides, which has no side effects here because both are
                        ' plain comparisons.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If

                End If

            End If


            ' This point is reached after each of the caught failures above, so the connection
            ' opened at the start is released before the method returns.
            DB.Close()

        Else
            ' On a connection failure only the flag is set here: the message already holds the
            ' Open exception text, and NumeroErrore_internal stays 0.
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Follows the same sequence as the method above, but this procedure, looked up by its own
    ''' CodiceOggetto35 code, receives only SIDTipoProblema1 among the problem-type SIDs; the
    ''' outcome fields carry the same meanings.
    ''' </summary>
    Friend Sub SPTipoProblema1RimuoviGruppoSupportoAutorizzatoChiusura350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid)

        Dim DB As SqlConnection
        Dim CMD As SqlCommand
        Dim ErroreConnessione As Boolean

        ' If the schema entry holds a name that does not exist in the target database, the
        ' Sysobjects check below reports the resource message instead of letting execution fail
        ' with a SQL error.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1RimuoviGruppoSupportoAutorizzatoChiusura).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        DB = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            ' A wrong server or database name, or a refused login, ends the call here without any
            ' query being sent.
            DB.Open()
        Catch Ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = Ex.Message
        End Try

        If ErroreConnessione = False Then

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            CMD = New SqlCommand(StringaSQL_internal, DB)
            CMD.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

            Try
                ' If this reader cannot be opened, ErroreFunzione_internal is already True, so the
                ' stored procedure is never built or run, and control drops straight to closing
                ' the connection.
                TabellaSQL_internal = CMD.ExecuteReader()
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
            End Try

            If ErroreFunzione_internal = False Then

                With TabellaSQL_internal

                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' This message comes from the project resources, so a caller sees
                        ' localized text instead of a SQL error number; NumeroErrore_internal
                        ' stays 0 in this case.
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    .Close()
                End With

            End If

            If ErroreFunzione_internal = False Then

                Try
                    ' Reassigning CMD abandons the Sysobjects command; only the open connection is
                    ' reused.
                    CMD = New SqlCommand(NomeComando_internal, DB)
                    CMD.CommandType = CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ex.Message
                End Try

                If ErroreFunzione_internal = False Then

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Without this Size, execution would be refused before reaching the server,
                    ' and the failure would surface as code 1001.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    ' Only the first problem-type SID is bound here; binding a name such as
                    ' @SIDTipoProblema2 that this procedure does not declare would make SQL Server
                    ' reject the call.
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                    Try
                        CMD.ExecuteNonQuery()
                    Catch Ex As Exception
                        ErroreFunzione_internal = True
                        ' The value 1001 marks an execution exception, which is distinct from -1,
                        ' the marker for an unreadable @Ritorno.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then

                        Try
                            NumeroErrore_internal = CMD.Parameters.Item("@Ritorno").Value
                        Catch Ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Ex.Message
                        End Try

                        Try
                            StringaErrore_internal = CMD.Parameters.Item("@StringaErrore").Value
                        Catch Ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Worked trace: if the procedure sets @Ritorno to 0,
                        ' ErroreFunzione_internal becomes True and, since 0 is neither -1 nor -2,
                        ' the message becomes StringaDescrizioneErrore35(NomeComando_internal, 0).
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If

                End If

            End If


            ' The connection is closed on the successful path and after each caught failure alike,
            ' once Open has succeeded.
            DB.Close()

        Else
            ' Here the message is the exception text from Open, and no procedure name check has
            ' run.
            ErroreFunzione_internal = True
        End If

    End Sub


    ''' <summary>
    ''' Repeats the same pattern for a third procedure, which receives SIDTipoProblema1 and
    ''' SIDTipoProblema2 but no third problem-type SID.
    ''' </summary>
    Friend Sub SPTipoProblema2RimuoviGruppoSupportoAutorizzatoChiusura350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid)

        Dim DB As SqlConnection
        Dim CMD As SqlCommand
        Dim ErroreConnessione As Boolean

        ' Each method resolves its own code, so sharing NomeComando_internal across methods does
        ' not mix up procedure names within a single call.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2RimuoviGruppoSupportoAutorizzatoChiusura).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        DB = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            DB.Open()
        Catch Ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = Ex.Message
        End Try

        If ErroreConnessione = False Then

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            CMD = New SqlCommand(StringaSQL_internal, DB)
            ' The same dbo-qualified lookup is used, so a procedure that exists only under a
            ' different schema is reported as unavailable.
            CMD.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

            Try
                TabellaSQL_internal = CMD.ExecuteReader()
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
            End Try

            If ErroreFunzione_internal = False Then

                With TabellaSQL_internal

                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' This close must come before the stored procedure command executes on the
                    ' same connection.
                    .Close()
                End With

            End If

            If ErroreFunzione_internal = False Then

                Try
                    CMD = New SqlCommand(NomeComando_internal, DB)
                    ' The command type must be set before execution so that SqlClient issues a
                    ' procedure call with named parameters instead of sending the name as a SQL
                    ' batch.
                    CMD.CommandType = CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ex.Message
                End Try

                If ErroreFunzione_internal = False Then

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The 4000-character size also limits how much of the procedure's text reaches
                    ' StringaErrore_internal.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1

                    ' SIDTipoProblema2 is bound here and in the first method, but not in the
                    ' level-one method above.
                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    CMD.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = CMD.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The support-group SIDs are bound in the same way by all three methods.
                    CMD.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                    Try
                        CMD.ExecuteNonQuery()
                    Catch Ex As Exception
                        ErroreFunzione_internal = True
                        ' A failure here skips the output reads, so both @Ritorno and
                        ' @StringaErrore are ignored.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then

                        Try
                            NumeroErrore_internal = CMD.Parameters.Item("@Ritorno").Value
                        Catch Ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Ex.Message
                        End Try

                        Try
                            StringaErrore_internal = CMD.Parameters.Item("@StringaErrore").Value
                        Catch Ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Worked trace: @Ritorno = -2 with some text sets ErroreFunzione_internal
                        ' True, and because -2 is excluded below, the procedure's own text is what
                        ' the caller sees.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            ' The lookup receives this method's procedure name, so the same code
                            ' number can map to different messages for different procedures.
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If

                End If

            End If


            ' Closing here releases the connection before the caller reads the outcome fields.
            DB.Close()

        Else
            ' NumeroErrore_internal remains 0 in this case, so callers must rely on
            ' ErroreFunzione_internal rather than on the code to detect a connection failure.
            ErroreFunzione_internal = True
        End If

    End Sub


End Class
