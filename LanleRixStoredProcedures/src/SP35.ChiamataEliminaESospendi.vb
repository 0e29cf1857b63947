' Runs two database stored procedures for a call record, chosen through
' CodiceOggetto35.SPChiamataElimina and CodiceOggetto35.SPChiamataSospendi, each keyed by
' organization, call type, reference year and call number. Every method resolves the procedure
' name from Schema_internal, opens its own connection, checks Sysobjects for the procedure in the
' dbo schema, then binds parameters and runs it, either with a blocking ExecuteNonQuery or with
' BeginExecuteNonQuery plus a bounded wait and cancel through an SP helper. No value is returned:
' each method writes ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal,
' which the caller reads afterwards, so calls on one instance must not overlap.
Imports System.Data.SqlClient

Partial Public Class SP35

    Friend Sub SPChiamataElimina350_ASYNC(
            ByVal NomeServer As String,
            ByVal NomeDataBase As String,
            ByVal SwTestaDirittiEsecuzione As Boolean,
            ByVal SIDOrganizzazione As Guid,
            ByVal SIDTipoChiamata As Guid,
            ByVal AnnoRiferimento As Short,
            ByVal NumeroChiamata As Integer,
            ByVal SwNonInviareMessaggi As Boolean
    )

        ' MySP is used only for the wait and cancel steps after BeginExecuteNonQuery. It is
        ' created even when the connection later fails to open.
        Dim MySP As New SP(ConnectionTimeOut_internal)

        ' The name is looked up below as [dbo].[name] in the existence check, then used bare as
        ' the stored procedure command text.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataElimina).NomeOggetto

        ' Resetting the flag and the number first keeps a previous call's outcome from leaking
        ' into this one. StringaErrore_internal is not cleared here, but every later path writes
        ' it, starting with the open attempt or the existence check.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim SqlConnection As SqlConnection

        ' The connection string comes from StringaConnessioneAsincrona, which is paired with the
        ' BeginExecuteNonQuery and EndExecuteNonQuery calls below. The synchronous method uses
        ' StringaConnessione instead.
        SqlConnection = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

        Dim ErroreTrovato As Boolean

        Try
            ' A failed Open is recorded in the local ErroreTrovato, not in
            ' ErroreFunzione_internal. The final Else branch turns it into an error result and
            ' skips every database step.
            SqlConnection.Open()

        Catch ex As Exception

            ErroreTrovato = True

            StringaErrore_internal = ex.Message

        End Try

        If ErroreTrovato = False Then

            ' Stops the code from calling a procedure the target database does not have: object_id
            ' resolves the bracketed dbo name, and a matching Sysobjects row means the object
            ' exists. The name is passed as a parameter value, not joined into the SQL text.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            Dim SqlCommand As New SqlCommand(StringaSQL_internal, SqlConnection)

            SqlCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

            Try

                TabellaSQL_internal = SqlCommand.ExecuteReader

            Catch ex As Exception

                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message

            End Try

            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' Only HasRows decides; the row contents are never read. No row gives the
                    ' not-available resource message with NumeroErrore_internal still 0.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the stored
                    ' procedure, because SqlClient refuses a second command while a data reader is
                    ' open on a connection without multiple active result sets.
                    .Close()
                End With
            End If

            If ErroreFunzione_internal = False Then
                Try
                    ' The SqlCommand variable is reused. With CommandType.StoredProcedure, the
                    ' text is just the procedure name and parameters are matched by name.
                    SqlCommand = New SqlCommand(NomeComando_internal, SqlConnection)

                    SqlCommand.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message

                End Try


                If ErroreFunzione_internal = False Then

                    ' @Ritorno and @StringaErrore are output parameters that the procedure fills
                    ' in. Their starting values of 0 and empty are replaced once execution
                    ' completes.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' A variable-length output parameter needs an explicit Size, so SqlClient
                    ' reserves room for the returned text. 4000 limits how much of the message
                    ' comes back.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' Each input is set through Parameters.Item by the name just added. Each .NET
                    ' value matches its declared SqlDbType: Boolean to Bit, Guid to
                    ' UniqueIdentifier, Short to SmallInt and Integer to Int.
                    SqlCommand.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    SqlCommand.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    SqlCommand.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    SqlCommand.Parameters.Item(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    SqlCommand.Parameters.Item(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@SwNonInviareMessaggi"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    SqlCommand.Parameters.Item(NomeParametroSQL_internal).Value = SwNonInviareMessaggi


                    Dim AsyncResult As IAsyncResult

                    Try


                        ' BeginExecuteNonQuery only starts the call. If it throws,
                        ' NumeroErrore_internal becomes 1001, AsyncResult stays Nothing, and the
                        ' check below keeps it from being used.
                        AsyncResult = SqlCommand.BeginExecuteNonQuery
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message

                    End Try

                    If ErroreFunzione_internal = False Then
                        ' The pending result, AsyncQueryTimeOut_internal and
                        ' SleepThreadTimeOut_internal are handed to AttendiRitardoQueryAsincrona.
                        ' True leads to EndExecuteNonQuery; False goes to the Else branch, which
                        ' treats it as a time-limit overrun.
                        If MySP.AttendiRitardoQueryAsincrona(AsyncResult,
                                                             AsyncQueryTimeOut_internal,
                                                             SleepThreadTimeOut_internal) Then

                            Try
                                ' EndExecuteNonQuery finishes the call, and errors raised on the
                                ' server surface here as exceptions, which also map to 1001. The
                                ' output parameters hold the procedure's values only after it
                                ' returns.
                                SqlCommand.EndExecuteNonQuery(AsyncResult)

                            Catch ex As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = ex.Message

                            End Try

                            If ErroreFunzione_internal = False Then

                                Try

                                    ' The Object value is converted to Integer implicitly. If the
                                    ' conversion throws, for example on a DBNull result, the code
                                    ' falls back to -1 and records the exception text.
                                    NumeroErrore_internal = SqlCommand.Parameters.Item("@Ritorno").Value

                                Catch ex As Exception

                                    NumeroErrore_internal = -1

                                    StringaErrore_internal = ex.Message

                                End Try

                                Try

                                    ' This read is independent of @Ritorno, so it replaces any
                                    ' message the previous step set. If the read throws, the
                                    ' message becomes empty.
                                    StringaErrore_internal = SqlCommand.Parameters.Item("@StringaErrore").Value

                                Catch ex As Exception

                                    StringaErrore_internal = ""

                                End Try

                                ' Worked example: @Ritorno 3 means success and keeps the
                                ' procedure's own text. @Ritorno 0 or -5 means an error, with the
                                ' text replaced by the StringaDescrizioneErrore35 lookup. -1 and
                                ' -2 mean an error that keeps the current text.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True

                                    ' -1 and -2 skip the lookup, so whatever
                                    ' StringaErrore_internal already holds stays in place.
                                    If Not NumeroErrore_internal = -1 _
                                And Not NumeroErrore_internal = -2 Then
                                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                    End If

                                End If

                            End If

                        Else
                            ' The pending command and its async result go to AnnullaQueryAsincrona
                            ' before the connection is closed below. The outcome is then fixed to
                            ' -1002 with the time-limit resource text, whatever the procedure may
                            ' have done on the server.
                            MySP.AnnullaQueryAsincrona(SqlCommand, AsyncResult)

                            ErroreFunzione_internal = True
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati

                        End If
                    End If
                End If
            End If


            ' Runs on every path where Open succeeded, whether the procedure ran, was missing,
            ' failed or overran.
            SqlConnection.Close()


        Else
            ' Reached only when Open failed. StringaErrore_internal already holds the exception
            ' text, and NumeroErrore_internal stays 0.
            ErroreFunzione_internal = True
        End If
    End Sub

    Friend Sub SPChiamataSospendi350(
            ByVal NomeServer As String,
            ByVal NomeDataBase As String,
            ByVal SwTestaDirittiEsecuzione As Boolean,
            ByVal SIDOrganizzazione As Guid,
            ByVal SIDTipoChiamata As Guid,
            ByVal AnnoRiferimento As Short,
            ByVal NumeroChiamata As Integer,
            ByVal SIDSospensione As Guid,
            ByVal TestoWorkinfo As String,
            ByVal SwPublic As Boolean
    )

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataSospendi).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Only blocking calls run on this connection, so it takes the plain StringaConnessione
        ' string.
        Dim SqlConnection As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim ErroreTrovato As Boolean

        Try
            SqlConnection.Open()

        Catch ex As Exception

            ErroreTrovato = True

            StringaErrore_internal = ex.Message

        End Try

        If ErroreTrovato = False Then

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            Dim SqlCommand As New SqlCommand(StringaSQL_internal, SqlConnection)

            ' The dbo existence check is the same as in the asynchronous methods, now with the
            ' SPChiamataSospendi name in NomeComando_internal.
            SqlCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

            Try

                TabellaSQL_internal = SqlCommand.ExecuteReader

            Catch ex As Exception

                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message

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
                    ' The reader is closed before the same connection runs the procedure.
                    .Close()
                End With
            End If

            If ErroreFunzione_internal = False Then
                Try
                    SqlCommand = New SqlCommand(NomeComando_internal, SqlConnection)

                    SqlCommand.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message

                End Try


                If ErroreFunzione_internal = False Then

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' The explicit Size lets SqlClient return up to 4000 characters of message
                    ' text.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    SqlCommand.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    SqlCommand.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    SqlCommand.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    SqlCommand.Parameters.Item(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    SqlCommand.Parameters.Item(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@SIDSospensione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    SqlCommand.Parameters.Item(NomeParametroSQL_internal).Value = SIDSospensione

                    ' @TestoWorkinfo has no Size, so SqlClient infers it from the string. A
                    ' Nothing string leaves the parameter with no value, which SqlClient does not
                    ' send, so the procedure's default applies or the call fails.
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    SqlCommand.Parameters.Item(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    SqlCommand.Parameters.Item(NomeParametroSQL_internal).Value = SwPublic


                    Try

                        ' Blocks until the procedure finishes. The row count is discarded, and
                        ' only the output parameters carry the outcome. Any exception, including a
                        ' command timeout, becomes 1001.
                        SqlCommand.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message

                    End Try

                    If ErroreFunzione_internal = False Then

                        Try

                            ' Same implicit Integer conversion and -1 fallback as in the
                            ' asynchronous methods.
                            NumeroErrore_internal = SqlCommand.Parameters.Item("@Ritorno").Value

                        Catch ex As Exception

                            NumeroErrore_internal = -1

                            StringaErrore_internal = ex.Message

                        End Try

                        Try

                            ' This overwrites any message from the @Ritorno read; a failed read
                            ' leaves an empty string.
                            StringaErrore_internal = SqlCommand.Parameters.Item("@StringaErrore").Value

                        Catch ex As Exception

                            StringaErrore_internal = ""

                        End Try

                        ' The success rule matches the asynchronous methods: only @Ritorno above 0
                        ' is success.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' Unlike the asynchronous methods, this lookup sits outside the Else, so
                        ' it also runs on success. For example, @Ritorno 7 stays a success, but
                        ' StringaErrore_internal is replaced by the StringaDescrizioneErrore35
                        ' text for 7. Only -1 and -2 keep the existing message.
                        If Not NumeroErrore_internal = -1 _
                    And Not NumeroErrore_internal = -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If
                End If
            End If


            ' Runs on every path after a successful Open.
            SqlConnection.Close()


        Else
            ' Open failed. The exception text is already stored, and NumeroErrore_internal stays
            ' 0.
            ErroreFunzione_internal = True
        End If
    End Sub

    Friend Sub SPChiamataSospendi350_ASYNC(
            ByVal NomeServer As String,
            ByVal NomeDataBase As String,
            ByVal SwTestaDirittiEsecuzione As Boolean,
            ByVal SIDOrganizzazione As Guid,
            ByVal SIDTipoChiamata As Guid,
            ByVal AnnoRiferimento As Short,
            ByVal NumeroChiamata As Integer,
            ByVal SIDSospensione As Guid,
            ByVal TestoWorkinfo As String,
            ByVal SwPublic As Boolean
    )

        ' MySP serves only the wait and cancel steps after execution starts.
        Dim MySP As New SP(ConnectionTimeOut_internal)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataSospendi).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim SqlConnection As SqlConnection

        ' Uses the connection string from StringaConnessioneAsincrona, paired with the Begin and
        ' End calls below.
        SqlConnection = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

        Dim ErroreTrovato As Boolean

        Try
            SqlConnection.Open()

        Catch ex As Exception

            ErroreTrovato = True

            StringaErrore_internal = ex.Message

        End Try

        If ErroreTrovato = False Then

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

            Dim SqlCommand As New SqlCommand(StringaSQL_internal, SqlConnection)

            ' Same dbo existence check. A missing procedure leaves NumeroErrore_internal at 0 with
            ' the not-available resource text.
            SqlCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"

            Try

                TabellaSQL_internal = SqlCommand.ExecuteReader

            Catch ex As Exception

                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message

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
                    ' The reader must be closed before this connection can run the stored
                    ' procedure.
                    .Close()
                End With
            End If

            If ErroreFunzione_internal = False Then
                Try
                    SqlCommand = New SqlCommand(NomeComando_internal, SqlConnection)

                    SqlCommand.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message

                End Try


                If ErroreFunzione_internal = False Then

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' The explicit Size is needed for the NVarChar output to carry returned text.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    SqlCommand.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    SqlCommand.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    SqlCommand.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    SqlCommand.Parameters.Item(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    SqlCommand.Parameters.Item(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@SIDSospensione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    SqlCommand.Parameters.Item(NomeParametroSQL_internal).Value = SIDSospensione

                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' As in the synchronous method, a Nothing string leaves this parameter unsent.
                    SqlCommand.Parameters.Item(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = SqlCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    SqlCommand.Parameters.Item(NomeParametroSQL_internal).Value = SwPublic


                    Dim AsyncResult As IAsyncResult

                    Try


                        ' Only starts the call. A failure to start becomes 1001, and the check
                        ' below stops the Nothing AsyncResult from being used.
                        AsyncResult = SqlCommand.BeginExecuteNonQuery
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message

                    End Try

                    If ErroreFunzione_internal = False Then
                        ' True leads to collecting the result. False is treated as exceeding
                        ' AsyncQueryTimeOut_internal and ends in cancellation.
                        If MySP.AttendiRitardoQueryAsincrona(AsyncResult,
                                                             AsyncQueryTimeOut_internal,
                                                             SleepThreadTimeOut_internal) Then

                            Try
                                ' Server-side errors surface here as exceptions and map to 1001.
                                ' The output parameters are filled only after this returns.
                                SqlCommand.EndExecuteNonQuery(AsyncResult)

                            Catch ex As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = ex.Message

                            End Try

                            If ErroreFunzione_internal = False Then

                                Try

                                    ' An unconvertible value, such as DBNull, falls back to -1
                                    ' with the exception text.
                                    NumeroErrore_internal = SqlCommand.Parameters.Item("@Ritorno").Value

                                Catch ex As Exception

                                    NumeroErrore_internal = -1

                                    StringaErrore_internal = ex.Message

                                End Try

                                Try

                                    ' Overwrites the message from the previous step; a failed read
                                    ' empties it.
                                    StringaErrore_internal = SqlCommand.Parameters.Item("@StringaErrore").Value

                                Catch ex As Exception

                                    StringaErrore_internal = ""

                                End Try

                                ' Example: @Ritorno 2 is success with the procedure's text kept.
                                ' @Ritorno 0 is an error with the lookup text. -2 is an error with
                                ' the procedure's own text.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True

                                    If Not NumeroErrore_internal = -1 _
                                And Not NumeroErrore_internal = -2 Then
                                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                    End If

                                End If

                            End If

                        Else
                            ' Cancels the pending command, then sets -1002 and the time-limit
                            ' resource text, whatever the server may already have done.
                            MySP.AnnullaQueryAsincrona(SqlCommand, AsyncResult)

                            ErroreFunzione_internal = True
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati

                        End If
                    End If
                End If
            End If


            ' Runs after a successful Open on every outcome, including cancellation.
            SqlConnection.Close()


        Else
            ' Open failed, so no command was attempted. NumeroErrore_internal stays 0 and the
            ' exception text is kept.
            ErroreFunzione_internal = True
        End If
    End Sub

End Class
