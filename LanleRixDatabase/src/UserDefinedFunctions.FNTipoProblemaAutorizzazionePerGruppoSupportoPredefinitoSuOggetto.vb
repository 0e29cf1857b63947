' Two SQLCLR scalar functions decide whether a problem type, identified by an organization and up
' to three hierarchical keys, authorizes the default support group on objects: one at assignment
' and one at closure. Both run inside SQL Server on the caller's context connection and read flag
' columns from TipiProblema1, TipiProblema2 and TipiProblema3. They go one level deeper only while
' the level above returned true and the deeper key differs from
' AAA_Funzioni_Visual_Basic.GUID_NULLO, so the deepest level consulted decides the answer. The
' closure function first calls the assignment function through T-SQL and returns false without
' reading any closure flag when assignment authorization is off.
Imports System
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server

Partial Public Class UserDefinedFunctions

    ' -----------------------------------------------------------------------------------------------------
    ' FUNZIONE FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione
    ' Ritorna true se il tipo problema indicato prevede di autorizzare il gruppo supporto predefinito
    ' sugli oggetti al momento della loro assegnazione
    ' -----------------------------------------------------------------------------------------------------
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=Microsoft.SqlServer.Server.DataAccessKind.Read)> _
    Public Shared Function FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                                                                                          ByVal SIDTipoProblema1 As SqlTypes.SqlGuid, _
                                                                                                          ByVal SIDTipoProblema2 As SqlTypes.SqlGuid, _
                                                                                                          ByVal SIDTipoProblema3 As SqlTypes.SqlGuid) As SqlTypes.SqlBoolean


        ' The result starts as false, so it stays false when level one is skipped because its key
        ' equals GUID_NULLO, or when the first query fails.
        Dim ResultSw As SqlTypes.SqlBoolean = False
        Dim SqlCommand As SqlClient.SqlCommand = Nothing
        Dim SqlReader As SqlClient.SqlDataReader = Nothing
        ' Set when ExecuteReader throws. The exception is swallowed and no deeper level is
        ' queried, so the function returns a value instead of raising an error to the calling SQL
        ' statement.
        Dim SwErrore As Boolean
        Dim StringaSQL As String

        StringaSQL = ""
        SwErrore = False

        ' The context connection reuses the session that invoked the function, with no new login.
        ' The SqlFunction attribute's DataAccessKind.Read is what permits these reads from inside
        ' a scalar function.
        Using SqlConnection1 As New SqlClient.SqlConnection("context connection=true")

        SqlConnection1.Open()

        '-------------------
        ' Lettura primo livello
        '-------------------
        If SIDTipoProblema1 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
            '-------------------
            ' Lettura tipo problema 1
            '-------------------
            StringaSQL = "select SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione"
            ' Level one is keyed by organization and first-level key only. Each deeper table
            ' repeats all the parent keys, so a child row is found only under its own parent.
            StringaSQL = StringaSQL + " from TipiProblema1"
            StringaSQL = StringaSQL + " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL + "   and SIDTipoProblema1 = @SIDTipoProblema1"

            SqlCommand = New SqlClient.SqlCommand(StringaSQL, SqlConnection1)
            ' AddWithValue infers the parameter type from the SqlGuid value, so the keys are sent
            ' as parameters and never concatenated into the SQL text.
            SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            SqlCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)

            Try
                SqlReader = SqlCommand.ExecuteReader()
            Catch Errore As Exception
                SwErrore = True
            End Try

            ' Reaching this block means the reader opened; on failure the result keeps its initial
            ' false.
            If SwErrore = False Then

                With SqlReader
                    ' Only the first row is read. If the keys matched more than one row, the
                    ' others would be ignored.
                    If .HasRows Then
                        .Read()
                        ' GetBoolean reads the flag column as a bit, so this value becomes the
                        ' provisional answer for level one.
                        ResultSw = .GetBoolean(0)
                    Else
                        ResultSw = False
                    End If

                    ' The reader must be closed before the next ExecuteReader on the same
                    ' connection, because the context connection allows only one open reader at a
                    ' time.
                    .Close()
                End With

                '-------------------
                ' Lettura secondo livello
                '-------------------
                If ResultSw = True Then
                    ' A GUID_NULLO second-level key ends the walk, keeping the level-one value.
                    ' Example: level one true, second key GUID_NULLO gives true. Level one true,
                    ' level two row false gives false.
                    If SIDTipoProblema2 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                        '-------------------
                        ' Lettura tipo problema 2
                        '-------------------
                        ResultSw = False
                        ' The result is reset to false just above, so a query error or a missing
                        ' level-two row turns an earlier true into false.
                        StringaSQL = "select SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione"
                        StringaSQL = StringaSQL + " from TipiProblema2"
                        StringaSQL = StringaSQL + " where SIDOrganizzazione = @SIDOrganizzazione"
                        StringaSQL = StringaSQL + "   and SIDTipoProblema1 = @SIDTipoProblema1"
                        StringaSQL = StringaSQL + "   and SIDTipoProblema2 = @SIDTipoProblema2"

                        ' A new command object replaces the previous one on the same open
                        ' connection. The earlier reader is already closed at this point.
                        SqlCommand = New SqlClient.SqlCommand(StringaSQL, SqlConnection1)
                        SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        SqlCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                        SqlCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)

                        Try
                            SqlReader = SqlCommand.ExecuteReader()
                        Catch Errore As Exception
                            SwErrore = True
                        End Try

                        ' An error here skips level three entirely, and the function returns the
                        ' false set before the query.
                        If SwErrore = False Then

                            With SqlReader
                                If .HasRows Then
                                    .Read()
                                    ' A level-two flag overrides level one. Level three is read
                                    ' only if this is true.
                                    ResultSw = .GetBoolean(0)
                                Else
                                    ResultSw = False
                                End If

                                ' The reader is closed again so the level-three command can open
                                ' its own on the shared connection.
                                .Close()
                            End With

                            '-------------------
                            ' Lettura terzo livello
                            '-------------------
                            If ResultSw = True Then
                                ' Level three is consulted only when levels one and two both
                                ' returned true and the third key differs from GUID_NULLO.
                                If SIDTipoProblema3 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                    '-------------------
                                    ' Lettura tipo problema 3
                                    '-------------------
                                    ResultSw = False
                                    ' The third-level lookup filters on all three keys together
                                    ' with the organization. A missing row gives false because of
                                    ' the reset just above.
                                    StringaSQL = "select SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione"
                                    StringaSQL = StringaSQL + " from TipiProblema3"
                                    StringaSQL = StringaSQL + " where SIDOrganizzazione = @SIDOrganizzazione"
                                    StringaSQL = StringaSQL + "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                    StringaSQL = StringaSQL + "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                    StringaSQL = StringaSQL + "   and SIDTipoProblema3 = @SIDTipoProblema3"

                                    SqlCommand = New SqlClient.SqlCommand(StringaSQL, SqlConnection1)
                                    SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                    SqlCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                    SqlCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                                    SqlCommand.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)

                                    Try
                                        SqlReader = SqlCommand.ExecuteReader()
                                    Catch Errore As Exception
                                        SwErrore = True
                                    End Try

                                    If SwErrore = False Then

                                        With SqlReader
                                            If .HasRows Then
                                                .Read()
                                                ' This flag becomes the final answer whenever all
                                                ' three levels are supplied and the first two
                                                ' allowed the descent.
                                                ResultSw = .GetBoolean(0)
                                            Else
                                                ResultSw = False
                                            End If

                                            .Close()
                                        End With

                                    End If

                                End If
                            End If
                        End If

                    End If
                End If

            End If

        End If

        ' Returning inside the Using block still disposes the context connection before the value
        ' reaches SQL Server.
        Return ResultSw
        End Using
    End Function

    ' -----------------------------------------------------------------------------------------------------
    ' FUNZIONE FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura
    ' Ritorna true se il tipo problema indicato prevede di autorizzare il gruppo supporto predefinito
    ' sugli oggetti al momento della chiusura
    ' -----------------------------------------------------------------------------------------------------
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=Microsoft.SqlServer.Server.DataAccessKind.Read)> _
    Public Shared Function FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                                                                                    ByVal SIDTipoProblema1 As SqlTypes.SqlGuid, _
                                                                                                    ByVal SIDTipoProblema2 As SqlTypes.SqlGuid, _
                                                                                                    ByVal SIDTipoProblema3 As SqlTypes.SqlGuid) As SqlTypes.SqlBoolean


        ' The result starts as false and is returned unchanged when assignment authorization is
        ' off or level one is skipped.
        Dim ResultSw As SqlTypes.SqlBoolean = False
        Dim SqlCommand As SqlClient.SqlCommand = Nothing
        Dim SqlReader As SqlClient.SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim StringaSQL As String
        ' Holds the assignment-time answer. Closure authorization is evaluated only when this is
        ' true.
        Dim SwAutorizzaPerGruppoSupportoPredefinitoAlMomentoAssegnazione As Boolean

        StringaSQL = ""
        SwErrore = False
        SwAutorizzaPerGruppoSupportoPredefinitoAlMomentoAssegnazione = False

        ' This is a separate context connection for the closure function, opened and disposed
        ' within this call.
        Using SqlConnection1 As New SqlClient.SqlConnection("context connection=true")

        SqlConnection1.Open()

        ' Verifica se vi è una autorizzazione alla assegnazione su gruppo supporto
        StringaSQL = "select dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione(@SIDOrganizzazione,"
        ' The assignment function is called through T-SQL by its dbo name rather than directly in
        ' .NET. It must therefore be registered in the database under exactly that name, and it
        ' opens its own context connection.
        StringaSQL = StringaSQL + "@SIDTipoProblema1,"
        StringaSQL = StringaSQL + "@SIDTipoProblema2,"
        StringaSQL = StringaSQL + "@SIDTipoProblema3)"

        ' The same four arguments are forwarded unchanged, so the assignment check follows the
        ' same level walk as the closure check below.
        SqlCommand = New SqlClient.SqlCommand(StringaSQL, SqlConnection1)
        SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        SqlCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
        SqlCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
        SqlCommand.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)

        Try
            SqlReader = SqlCommand.ExecuteReader()
        Catch Errore As Exception
            SwErrore = True
        End Try

        ' If the nested call fails, the assignment flag stays false and the function returns false
        ' without reading any closure column.
        If SwErrore = False Then

            With SqlReader
                ' A scalar SELECT always yields one row, so the flag is taken from its single
                ' column.
                If .HasRows Then
                    .Read()
                    SwAutorizzaPerGruppoSupportoPredefinitoAlMomentoAssegnazione = .GetBoolean(0)
                End If

                ' The reader is closed here so the closure queries can reuse the connection.
                .Close()
            End With
        End If

        ' Se la autorizzazione è attiva allora si cerca la autorizzazione alla chiusura
        If SwAutorizzaPerGruppoSupportoPredefinitoAlMomentoAssegnazione = True Then

            '-------------------
            ' Lettura primo livello
            '-------------------
            If SIDTipoProblema1 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                '-------------------
                ' Lettura tipo problema 1
                '-------------------
                StringaSQL = "select SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura"
                ' The level-one closure query has the same shape as the assignment one, but reads
                ' the AChiusura flag column instead.
                StringaSQL = StringaSQL + " from TipiProblema1"
                StringaSQL = StringaSQL + " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL + "   and SIDTipoProblema1 = @SIDTipoProblema1"

                SqlCommand = New SqlClient.SqlCommand(StringaSQL, SqlConnection1)
                SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                SqlCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)

                Try
                    SqlReader = SqlCommand.ExecuteReader()
                Catch Errore As Exception
                    SwErrore = True
                End Try

                ' No row at level one leaves the result at its initial false, because this branch
                ' never assigns false explicitly.
                If SwErrore = False Then

                    With SqlReader
                        If .HasRows Then
                            .Read()
                            ' Example: assignment true, level-one closure true, second key
                            ' GUID_NULLO gives true. Assignment false gives false before this line
                            ' is reached.
                            ResultSw = .GetBoolean(0)
                        End If

                        .Close()
                    End With

                    '-------------------
                    ' Lettura secondo livello
                    '-------------------
                    If ResultSw = True Then
                        ' As in the assignment function, a GUID_NULLO second key stops the walk
                        ' and keeps the level-one closure value.
                        If SIDTipoProblema2 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                            '-------------------
                            ' Lettura tipo problema 2
                            '-------------------
                            ResultSw = False
                            ' The result was reset to false just above, so a failed query or a
                            ' missing level-two row yields false.
                            StringaSQL = "select SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura"
                            StringaSQL = StringaSQL + " from TipiProblema2"
                            StringaSQL = StringaSQL + " where SIDOrganizzazione = @SIDOrganizzazione"
                            StringaSQL = StringaSQL + "   and SIDTipoProblema1 = @SIDTipoProblema1"
                            StringaSQL = StringaSQL + "   and SIDTipoProblema2 = @SIDTipoProblema2"

                            SqlCommand = New SqlClient.SqlCommand(StringaSQL, SqlConnection1)
                            SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                            SqlCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                            SqlCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)

                            Try
                                SqlReader = SqlCommand.ExecuteReader()
                            Catch Errore As Exception
                                SwErrore = True
                            End Try

                            ' Level three is attempted only when the level-two query ran without
                            ' error.
                            If SwErrore = False Then

                                With SqlReader
                                    If .HasRows Then
                                        .Read()
                                        ' A level-two closure flag overrides level one, and true
                                        ' here opens the level-three check.
                                        ResultSw = .GetBoolean(0)
                                    End If

                                    .Close()
                                End With

                                '-------------------
                                ' Lettura terzo livello
                                '-------------------
                                If ResultSw = True AndAlso SIDTipoProblema3 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                    '-------------------
                                    ' Lettura tipo problema 3
                                    '-------------------
                                    ResultSw = False
                                    ' The third-level closure query filters on all three keys, and
                                    ' its flag, when a row exists, becomes the final answer.
                                    StringaSQL = "select SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura"
                                    StringaSQL = StringaSQL + " from TipiProblema3"
                                    StringaSQL = StringaSQL + " where SIDOrganizzazione = @SIDOrganizzazione"
                                    StringaSQL = StringaSQL + "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                    StringaSQL = StringaSQL + "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                    StringaSQL = StringaSQL + "   and SIDTipoProblema3 = @SIDTipoProblema3"

                                    SqlCommand = New SqlClient.SqlCommand(StringaSQL, SqlConnection1)
                                    SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                    SqlCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                    SqlCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                                    SqlCommand.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)

                                    Try
                                        SqlReader = SqlCommand.ExecuteReader()
                                    Catch Errore As Exception
                                        SwErrore = True
                                    End Try

                                    With SqlReader
                                        If .HasRows Then
                                            .Read()
                                            ResultSw = .GetBoolean(0)
                                        End If

                                        .Close()
                                    End With

                                End If
                            End If

                        End If
                    End If

                End If

            End If

        End If

        ' The context connection is disposed when the Using block exits through this Return.
        Return ResultSw
        End Using
    End Function


End Class
