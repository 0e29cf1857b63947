' Changes the support assignment of a call through two stored procedures: one runs asynchronously
' with a bounded wait, the other runs synchronously. Both take the same path. They resolve the
' procedure name from the schema table, open a connection and check in sysobjects that a dbo
' object of that name exists. Then they bind the inputs plus the @Ritorno and @StringaErrore
' outputs, execute, and turn the return code into an outcome. Neither returns a value; both report
' through the shared fields ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal, which the caller must read before another call on the same instance
' overwrites them. A positive @Ritorno means success, while zero or a negative value means
' failure.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region " Variabili private del tipo di oggetto "

#End Region

#Region " Procedure interne "

    ''' <summary>
    ''' Runs the procedure registered under CodiceOggetto35.SPChiamataMiaModificaSupportoInterno
    ''' without blocking on the execute call, then passes AsyncQueryTimeOut_internal and
    ''' SleepThreadTimeOut_internal to the wait call. If the wait reports that time ran out, the
    ''' command is cancelled and the result is -1002.
    ''' </summary>
    Friend Sub SPChiamataMiaModificaSupportoInterno350_ASYNC _
         (ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, _
          ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDTipoGruppoSupporto1 As Guid, _
          ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDGruppoSupporto As Guid, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

        Dim DataBaseSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        ' Stays False unless Open throws, and it alone decides whether any database work is
        ' attempted.
        Dim ErroreAperturaSQL As Boolean
        ' Used in this method only for the wait and cancel calls on the asynchronous command.
        Dim FunzioniComuni As New SP(ConnectionTimeOut_internal)

        ' Handle returned by BeginExecuteNonQuery; the same handle must go to the wait, to
        ' EndExecuteNonQuery and to the cancel call, or they would refer to a different execution.
        Dim ISincrona As System.IAsyncResult

        ' ************************************************************************
        ' Se il DB di LanleRix non è in multilingua
        ' la stored procedure viene risolta nella lingua corrente
        ' Normalmente:
        '       1 - La stored procedure ha solo la versione italiana
        '       2 - Tutti i messaggi di errore sono ancora in italiano
        ' ************************************************************************   
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaModificaSupportoInterno).NomeOggetto

        ' Reset first so codes left by an earlier call on this instance don't leak into this one;
        ' StringaErrore_internal is not reset here because every path below assigns it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0


        ' Apro la connessione al database
        ' ===============================
        DataBaseSQL = New System.Data.SqlClient.SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        ' A failed Open skips every query, and the closing Else marks the call as failed with
        ' NumeroErrore_internal still 0 and the exception text kept.
        Try
            DataBaseSQL.Open()

        Catch ex As Exception

            ErroreAperturaSQL = True
            StringaErrore_internal = ex.Message
        End Try
        '
        If Not (ErroreAperturaSQL) Then
            ' Esegue la ricerca dell'esistenza dell'oggetto
            ' =============================================                       
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id returns NULL for an unknown name, so the query yields no rows when the
            ' procedure is absent; the name goes in as a parameter, not as part of the SQL text.
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, DataBaseSQL)
            ' Builds the schema-qualified name, so a procedure named X is looked up as [dbo].[X]
            ' and only an object in the dbo schema counts.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                ' The reader is stored in a shared field rather than a local and is closed right
                ' after HasRows is checked.
                TabellaSQL_internal = ComandoSQL.ExecuteReader

            Catch ex As Exception

                ' A failed lookup skips the execution block but still reaches the connection close
                ' further down.
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            ' HasRows decides availability: no row means this database lacks the procedure, which
            ' is reported with the resource message and nothing is executed.
            If Not (ErroreFunzione_internal) Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the stored procedure runs, because a
                    ' SqlConnection without multiple active result sets can't run a second command
                    ' while a reader is open on it.
                    .Close()
                End With
            End If

            ' Esegue il comando sul database 
            ' ==============================
            If Not (ErroreFunzione_internal) Then

                Try
                    ' A new command on the same open connection whose text is just the procedure
                    ' name; CommandType.StoredProcedure makes SqlClient call it by that name.
                    ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando_internal, DataBaseSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not (ErroreFunzione_internal) Then

                    ' @Ritorno and @StringaErrore are outputs the procedure fills; they are read
                    ' back by these exact names after execution, so renaming one here means
                    ' changing those reads too.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' Value 0 is only a starting value; for an Output parameter the value read
                    ' after execution is whatever the procedure returns.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' An NVarChar output needs an explicit size, since SqlClient can't infer how
                    ' much room the returned text needs.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Each input is added with its SQL type and then valued through a lookup by
                    ' name; the names must match the procedure's parameter names, because stored
                    ' procedure parameters are bound by name.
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
                    ' Short maps onto SmallInt, so any year the caller can pass fits the SQL type;
                    ' the explicit Input direction matches the default.
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1

                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2

                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                    ' No size is set, so SqlClient derives it from the length of the text at
                    ' execution.
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    ' Esegue il comando SQL Asincronamente
                    ' =====================================
                    Try
                        ' Starts the procedure without waiting for it; a failure to start is
                        ' reported as 1001, the same code used for a failure when collecting the
                        ' result.
                        ISincrona = ComandoSQL.BeginExecuteNonQuery()

                    Catch ex As Exception

                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    ' The wait is reached only when the command started. A True result from it
                    ' means the command finished in time and its outcome is collected, while False
                    ' leads to the cancel branch.
                    If Not (ErroreFunzione_internal) Then

                        ' Attende fino a quando la query è terminata o è scaduto il ritardo massimo prestabilito
                        ' ======================================================================================
                        If FunzioniComuni.AttendiRitardoQueryAsincrona(ISincrona, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) Then

                            ' Ricava le informazioni al termine dell'esecuzione
                            ' ==================================================
                            Try
                                ' EndExecuteNonQuery completes the call and throws any SQL error
                                ' raised by the procedure; the output parameters only hold the
                                ' procedure's values once it has returned.
                                ComandoSQL.EndExecuteNonQuery(ISincrona)

                            Catch ex As Exception

                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = ex.Message
                            End Try

                            If Not (ErroreFunzione_internal) Then

                                ' Verifica se la stored procedure ha restituito un errore applicativo
                                ' ===================================================================
                                Try
                                    ' A value that can't convert to Integer, such as DBNull when
                                    ' the procedure left @Ritorno unset, throws here and is mapped
                                    ' to -1 with the exception text.
                                    NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value

                                Catch ex As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = ex.Message
                                End Try

                                Try
                                    ' Runs even after a failed @Ritorno read, so whenever this
                                    ' parameter is readable StringaErrore_internal becomes the
                                    ' procedure's own message, replacing the exception text set
                                    ' just above.
                                    StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value

                                Catch ex As Exception
                                    StringaErrore_internal = ""
                                End Try

                                ' Worked cases: @Ritorno 5 is success with the procedure's message
                                ' kept, and 0 is failure with the text from
                                ' StringaDescrizioneErrore35 for code 0. -1 and -2 are failures
                                ' that keep whatever text StringaErrore_internal already holds.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                    If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                    End If
                                End If
                            End If

                        Else
                            ' The command is cancelled through the same handle before the
                            ' connection closes, and the timeout gets -1002 with its own resource
                            ' message, distinct from the 1001 execution errors.
                            FunzioniComuni.AnnullaQueryAsincrona(ComandoSQL, ISincrona)
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If

                    End If
                End If
            End If

            ' Chiude la connessione al database
            ' =================================
            DataBaseSQL.Close()

        Else
            ' Reached only when Open failed; that failure's message is already stored in
            ' StringaErrore_internal.
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Synchronous counterpart that runs the procedure registered under
    ''' CodiceOggetto35.SPChiamataModificaSupportoEsterno. It passes supplier, contract, coverage,
    ''' priority, external code, due date and completion percentage besides the common call keys,
    ''' and opens its connection with StringaConnessione rather than the asynchronous builder.
    ''' </summary>
    Friend Sub SPChiamataModificaSupportoEsterno350(ByVal NomeServer As String,
                                                    ByVal NomeDataBase As String,
                                                    ByVal SwTestaDirittiEsecuzione As Boolean,
                                                    ByVal SIDOrganizzazione As Guid,
                                                    ByVal SIDTipoChiamata As Guid,
                                                    ByVal AnnoRiferimento As Short,
                                                    ByVal NumeroChiamata As Integer,
                                                    ByVal SIDFornitoreSupporto As Guid,
                                                    ByVal SIDContratto As Guid,
                                                    ByVal SIDCopertura As Guid,
                                                    ByVal SIDPriorità As Guid,
                                                    ByVal CodiceChiamataEsterna As String,
                                                    ByVal DataScadenzaAttività As DateTime,
                                                    ByVal PercentualeCompletamento As Byte,
                                                    ByVal TestoWorkinfo As String,
                                                    ByVal SwPublic As Boolean)

        Dim DataBaseSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        Dim ErroreAperturaSQL As Boolean

        ' ************************************************************************
        ' Se il DB di LanleRix non è in multilingua
        ' la stored procedure viene risolta nella lingua corrente
        ' Normalmente:
        '       1 - La stored procedure ha solo la versione italiana
        '       2 - Tutti i messaggi di errore sono ancora in italiano
        ' ************************************************************************   
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataModificaSupportoEsterno).NomeOggetto

        ' Same reset as in the asynchronous method; StringaErrore_internal is again assigned on
        ' every later path.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Apro la connessione al database
        ' ===============================
        DataBaseSQL = New System.Data.SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        ' An Open failure follows the same path as above: no query runs and the final Else flags
        ' the error.
        Try
            DataBaseSQL.Open()

        Catch ex As Exception

            ErroreAperturaSQL = True
            StringaErrore_internal = ex.Message
        End Try
        '
        If Not (ErroreAperturaSQL) Then
            ' Esegue la ricerca dell'esistenza dell'oggetto
            ' =============================================
            StringaSQL_internal = "Select * from Sysobjects"
            ' Same existence check; a missing dbo procedure stops here with the resource message
            ' and nothing is executed.
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL_internal, DataBaseSQL)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader

            Catch ex As Exception

                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not (ErroreFunzione_internal) Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing here frees the connection for the procedure call that follows on it.
                    .Close()
                End With
            End If

            ' Esegue il comando sul database 
            ' ==============================
            If Not (ErroreFunzione_internal) Then

                Try
                    ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando_internal, DataBaseSQL)
                    ' Adds @Ritorno and @StringaErrore with the same names, directions and size as
                    ' the asynchronous method, since the reads after execution depend on them.
                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If Not (ErroreFunzione_internal) Then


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
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Direction = ParameterDirection.Input
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    NomeParametroSQL_internal = "@SIDFornitoreSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFornitoreSupporto

                    NomeParametroSQL_internal = "@SIDContratto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDContratto

                    NomeParametroSQL_internal = "@SIDCopertura"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDCopertura

                    NomeParametroSQL_internal = "@SIDPriorità"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDPriorità

                    NomeParametroSQL_internal = "@CodiceChiamataEsterna"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = CodiceChiamataEsterna

                    NomeParametroSQL_internal = "@DataScadenzaAttività"
                    ' SqlDbType.DateTime only holds dates from 1753 on, so a value such as
                    ' DateTime.MinValue makes the execution throw, and the caller sees error 1001.
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DataScadenzaAttività

                    NomeParametroSQL_internal = "@PercentualeCompletamento"
                    ' Byte maps onto TinyInt, so the percentage can range from 0 to 255; nothing
                    ' here limits it to 100.
                    TipoParametroSQL_internal = SqlDbType.TinyInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = PercentualeCompletamento

                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    ' Esegue il comando SQL
                    ' =====================
                    Try
                        ' Runs on the calling thread, bounded only by the command's timeout. Any
                        ' exception, including a timeout, becomes 1001, with a further resource
                        ' message appended after the exception text.
                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception

                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message & " " & My.Resources.Resources.Se_l_errore_restituito_è_un_errore_di_timeout_verificare_che_il_server_di_posta_sia_raggiungibile_dal_database_di_LanleRix
                    End Try

                    If Not (ErroreFunzione_internal) Then

                        ' Verifica se la stored procedure ha restituito un errore applicativo
                        ' ===================================================================
                        Try
                            NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value

                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try

                        Try
                            StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value

                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Same sign rule as the asynchronous method: a positive code is success,
                        ' while zero or a negative value is failure.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Unlike the asynchronous method, this lookup sits outside the failure
                        ' branch, so it also runs on success. For example, @Ritorno 3 leaves
                        ' ErroreFunzione_internal False and replaces the procedure's message with
                        ' StringaDescrizioneErrore35 for code 3; only -1 and -2 keep the existing
                        ' text.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If

                    End If

                End If
            End If

            ' Chiude la connessione al database
            ' =================================
            DataBaseSQL.Close()

        Else
            ' Open failed, so no command ran and NumeroErrore_internal stays 0 while
            ' StringaErrore_internal holds the exception text.
            ErroreFunzione_internal = True
        End If
    End Sub


#End Region

End Class
