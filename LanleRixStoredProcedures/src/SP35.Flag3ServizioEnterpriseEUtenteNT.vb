' Wraps four SQL Server stored procedures, each in its own Friend routine with the same sequence:
' resolve the procedure name through Schema_internal, open a connection built by
' StringaConnessione, check in Sysobjects that the procedure exists under dbo, bind an integer
' @Ritorno and an NVarChar(4000) @StringaErrore as outputs plus the call's inputs, execute, then
' turn the outputs into a result. None of the routines returns a value; each leaves its outcome in
' the shared class fields ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal. Each call resets or overwrites these fields, so a caller must read them
' after one call and before starting another. A step runs only while ErroreFunzione_internal is
' still False, and Close is reached only in the branch that follows a successful Open.
Imports System.Data
Imports System.Data.SqlClient
Imports LanleRix.Database.FunzioniDB


Partial Public Class SP35

    '    *********************************************
    '    *           PROPRIETA' INTERNE              *
    '    *********************************************

    '    ******************************************************************************
    '    Routine interne
    '    ******************************************************************************


    '   *****+_*********************************************************************
    '   Routine SPFlag2ServizioEnterpriseElimina350
    '   ******************************************************************************
    Friend Sub SPFlag2ServizioEnterpriseElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDFlag2ServizioEnterprise As System.Guid)

        ' The stored procedure name comes from the schema lookup by object code, not from a
        ' literal, so the same name feeds both the existence check and the command built later.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag2ServizioEnterpriseElimina).NomeOggetto

        ' Both status fields are reset here because they are shared by every routine in the class
        ' and may still hold the outcome of an earlier call.
        ErroreFunzione_internal = False

        NumeroErrore_internal = 0

        ' Only built here, not opened; the Try below opens it and records whether that worked.
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlCommand

        Dim ErroreSalvaStato As Boolean
        '   *****************************************************************************
        '   Apertura connessione
        '   *****************************************************************************
        Try

            ' A failure here (unreachable server, bad database name, login refused) is caught
            ' rather than thrown to the caller.
            Connessione.Open()

        Catch ex As Exception

            ' A separate local flag is used for the connection, so the outer If can skip every
            ' database step and the Close when Open failed.
            ErroreSalvaStato = True

            StringaErrore_internal = ex.Message

        End Try

        ' Everything up to the Close runs only on an open connection; the Else at the bottom marks
        ' the call as failed and keeps the Open error text.
        If Not ErroreSalvaStato Then

            ' Asks the catalog whether the procedure exists before calling it, so a database
            ' without this procedure gives a readable message instead of a raw execution error.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
            ' The name is passed as a parameter, wrapped as [dbo].[name], so object_id resolves it
            ' in the dbo schema; an unknown name gives NULL and the query returns no rows.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            Try

                ' The reader goes into the shared TabellaSQL_internal field, and only whether it
                ' has rows is used.
                TabellaSQL_internal = ComandoSQL.ExecuteReader()

            Catch ex As Exception

                ErroreFunzione_internal = True

                StringaErrore_internal = ex.Message

            End Try

            If Not ErroreFunzione_internal Then

                With TabellaSQL_internal

                    ' One row means the procedure exists; the error text is cleared so any Open or
                    ' catalog message is gone before the real call.
                    If .HasRows Then

                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else

                        ' No row means the procedure is absent, so the call stops here with the
                        ' localized "not available for this version" message and
                        ' NumeroErrore_internal stays 0.
                        ErroreFunzione_internal = True

                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' The reader must be closed before another command runs on the same
                    ' connection, since an open reader blocks further commands on it.
                    .Close()

                End With

            End If

            '       **************************************************************************
            '       Creazione comando SQL
            '       **************************************************************************
            If Not ErroreFunzione_internal Then

                Try

                    ' The same variable is reused: the catalog query command is replaced by one
                    ' whose text is the procedure name, run as a stored procedure.
                    ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)

                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione_internal = True

                    StringaErrore_internal = ex.Message

                End Try

                '       **************************************************************************
                '       Parametri Input  
                '       **************************************************************************
                If Not ErroreFunzione_internal Then

                    '           Parametro Ritorno ------------------------------------------------------

                    NomeParametroSQL_internal = "@Ritorno"
                    ' @Ritorno carries the procedure's numeric outcome back; it is read after
                    ' execution and decides success or failure below.
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ParametroSQL_internal.Value = 0
                    ' Marked as Output so the value written by the procedure is copied back into
                    ' this parameter after ExecuteNonQuery; the initial 0 is only what is sent in.
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '           Parametro StringaErrore ------------------------------------------------------

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' Size is needed for a variable-length output parameter so the driver reserves
                    ' room for the returned text; up to 4000 characters come back.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '           Parametro SwTestaDirittiEsecuzione -------------------------------------------------

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' Passed straight through; what the flag changes happens inside the procedure.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    '           Parametro SIDOrganizzazione ------------------------------------------------------

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' The two identifiers are sent as uniqueidentifier values matching the Guid
                    ' arguments.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    '           Parametro SIDFlag2ServizioEnterprise ------------------------------------------------------

                    NomeParametroSQL_internal = "@SIDFlag2ServizioEnterprise"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' This routine works on a Flag2 record while the two that follow work on Flag3
                    ' records; the parameter names must match the procedure's own.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFlag2ServizioEnterprise

                    '       **************************************************************************
                    '       Esecuzione comando
                    '       **************************************************************************
                    Try

                        ' Nothing is read from a result set; the outcome comes only through the
                        ' two output parameters.
                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception

                        ErroreFunzione_internal = True
                        ' 1001 marks a failure raised during execution itself, for example a
                        ' parameter the procedure does not accept; the output parameters are not
                        ' read in that case, so this number and the exception text are what the
                        ' caller sees.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message

                    End Try

                    '       **************************************************************************
                    '       Lettura parametri di Output
                    '       **************************************************************************
                    If Not ErroreFunzione_internal Then

                        '               Lettura parametro ritorno ------------------------------------

                        Try

                            ' Any exception while reading or converting @Ritorno is caught below
                            ' and turned into -1.
                            NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value

                        Catch ex As Exception

                            ' -1 is a local code for "return value unreadable"; it also keeps
                            ' StringaDescrizioneErrore35 from replacing the text below.
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message

                        End Try

                        '               Lettura parametro StringaErrore ----------------------------------

                        Try

                            ' Read whether or not @Ritorno was readable; if this read succeeds it
                            ' replaces the exception text set just above.
                            StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value

                        Catch ex As Exception

                            ' An empty string stands in when the output text cannot be read.
                            StringaErrore_internal = ""

                        End Try

                        '               Gestione errori ----------------------------------------------------

                        If NumeroErrore_internal > 0 Then
                            ' Only a positive return code counts as success; for example @Ritorno
                            ' = 1 leaves ErroreFunzione_internal False, while 0 or any negative
                            ' value sets it True.
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' The codes -1 and -2 keep the text already held (from @StringaErrore or
                        ' from the caught exception); every other code, successes included, gets
                        ' its text from StringaDescrizioneErrore35. Both comparisons are always
                        ' evaluated, since And does not short-circuit.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then

                            ' Example: @Ritorno = 0 gives ErroreFunzione_internal True and the
                            ' description found for this procedure and code 0, whereas @Ritorno =
                            ' -2 is also an error but keeps the procedure's own @StringaErrore
                            ' text.
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)

                        End If

                    End If

                End If

            End If

            ' Reached on every path after a successful Open, whether the later steps succeeded or
            ' not.
            Connessione.Close()

        Else

            ' Open failed: the call is marked as failed, NumeroErrore_internal stays 0, and
            ' StringaErrore_internal holds the connection exception message.
            ErroreFunzione_internal = True

        End If

    End Sub
    '   *****************************************************************************
    '   Routine SPFlag3ServizioEnterpriseCreaOModifica350
    '   ******************************************************************************
    Friend Sub SPFlag3ServizioEnterpriseCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDFlag3ServizioEnterprise As System.Guid, ByVal DescrizioneFlag3ServizioEnterprise As String, ByVal SwDisabled As Boolean)

        ' Same sequence as the routine above, applied to the create-or-modify procedure for Flag3
        ' records, which takes two more inputs: a description and a disabled flag.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag3ServizioEnterpriseCreaOModifica).NomeOggetto

        ErroreFunzione_internal = False

        NumeroErrore_internal = 0

        ' Each routine creates its own connection; nothing is kept open between calls.
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlCommand

        Dim ErroreSalvaStato As Boolean
        '   *****************************************************************************
        '   Apertura connessione
        '   *****************************************************************************
        Try

            ' On failure ErroreSalvaStato is set, and the Else at the end of the routine sets
            ' ErroreFunzione_internal.
            Connessione.Open()

        Catch ex As Exception

            ErroreSalvaStato = True

            StringaErrore_internal = ex.Message

        End Try

        ' From here on the connection is open and is closed once at the bottom of this branch.
        If Not ErroreSalvaStato Then

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
            ' If the schema lookup gives a different object name, both this check and the call
            ' below follow it, since both use NomeComando_internal.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            Try

                TabellaSQL_internal = ComandoSQL.ExecuteReader()

            Catch ex As Exception

                ErroreFunzione_internal = True

                StringaErrore_internal = ex.Message

            End Try

            If Not ErroreFunzione_internal Then

                With TabellaSQL_internal

                    ' HasRows is enough here; the catalog columns are never read.
                    If .HasRows Then

                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else

                        ErroreFunzione_internal = True

                        ' ErroreFunzione_internal set True here skips command creation, execution
                        ' and output reading; only the Close below still runs.
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    ' Closing the reader frees the connection for the stored procedure command
                    ' built next.
                    .Close()

                End With

            End If

            '       **************************************************************************
            '       Creazione comando SQL
            '       **************************************************************************
            If Not ErroreFunzione_internal Then

                Try

                    ' If this throws, the message is kept and parameter binding and execution are
                    ' skipped.
                    ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)

                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione_internal = True

                    StringaErrore_internal = ex.Message

                End Try

                '       **************************************************************************
                '       Parametri Input  
                '       **************************************************************************
                If Not ErroreFunzione_internal Then

                    '           Parametro Ritorno ------------------------------------------------------

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' The output parameters are added before the inputs; binding is by name, so
                    ' the order of Add calls does not have to match the procedure's declaration.
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '           Parametro StringaErrore ------------------------------------------------------

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' Same 4000-character limit as in the other routines; longer text returned by
                    ' the procedure would be cut at this size.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '           Parametro SwTestaDirittiEsecuzione -------------------------------------------------

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' Each input is set through the collection by name, which gives the same
                    ' parameter object that Add just returned.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    '           Parametro SIDOrganizzazione ------------------------------------------------------

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    '           Parametro SIDFlag3ServizioEnterprise ------------------------------------------------------

                    NomeParametroSQL_internal = "@SIDFlag3ServizioEnterprise"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' For this procedure the identifier selects the Flag3 record to create or
                    ' change.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFlag3ServizioEnterprise

                    '           Parametro DescrizioneFlag3ServizioEnterprise ------------------------------------------------------

                    NomeParametroSQL_internal = "@DescrizioneFlag3ServizioEnterprise"
                    ' No Size is set, so for input the driver takes the length from the string
                    ' supplied.
                    TipoParametroSQL_internal = SqlDbType.VarChar

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' The description goes in as VarChar, not NVarChar, so characters outside the
                    ' server's code page for the column may not be stored as given.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneFlag3ServizioEnterprise

                    '           Parametro SwDisabled ---------------------------------------------------------------

                    NomeParametroSQL_internal = "@SwDisabled"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' The disabled flag is sent as a bit, like SwTestaDirittiEsecuzione.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwDisabled

                    '       **************************************************************************
                    '       Esecuzione comando
                    '       **************************************************************************
                    Try

                        ' An error raised inside the procedure that surfaces as an exception lands
                        ' in the catch, not in @Ritorno.
                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception

                        ErroreFunzione_internal = True
                        ' Because 1001 is set only here, after the output read is skipped, it
                        ' never passes through StringaDescrizioneErrore35.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message

                    End Try

                    '       **************************************************************************
                    '       Lettura parametri di Output
                    '       **************************************************************************
                    If Not ErroreFunzione_internal Then

                        '               Lettura parametro ritorno ------------------------------------

                        Try

                            ' The procedure signals its result through this value; a positive
                            ' number is taken as success below.
                            NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value

                        Catch ex As Exception

                            ' Setting -1 here makes the result an error and keeps the exception
                            ' text, unless the @StringaErrore read just after succeeds and
                            ' replaces it.
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message

                        End Try

                        '               Lettura parametro StringaErrore ----------------------------------

                        Try

                            ' Whatever the procedure put in @StringaErrore is held here, but for
                            ' any code other than -1 or -2 it is replaced a few lines below.
                            StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value

                        Catch ex As Exception

                            StringaErrore_internal = ""

                        End Try

                        '               Gestione errori ----------------------------------------------------

                        If NumeroErrore_internal > 0 Then
                            ' For example @Ritorno = 2 counts as success, @Ritorno = -5 as
                            ' failure; the exact meaning of each code is not checked here.
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' With @Ritorno = -1 set by the procedure itself, the text also stays as
                        ' returned, just as for the local -1.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then

                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)

                        End If

                    End If

                End If

            End If

            ' Closed after the output parameters have been read, since they are read from the
            ' command after execution.
            Connessione.Close()

        Else

            ' No catalog check or execution happened; the caller sees only the connection error
            ' text.
            ErroreFunzione_internal = True

        End If

    End Sub
    '   *****************************************************************************
    '   Routine SPFlag3ServizioEnterpriseElimina350
    '   ******************************************************************************
    Friend Sub SPFlag3ServizioEnterpriseElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDFlag3ServizioEnterprise As System.Guid)

        ' Deletes a Flag3 record through its own procedure; apart from the procedure code and the
        ' last identifier it matches the Flag2 delete routine at the top.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPFlag3ServizioEnterpriseElimina).NomeOggetto

        ErroreFunzione_internal = False

        NumeroErrore_internal = 0

        ' The connection string comes from server and database names only; any credentials are
        ' handled inside StringaConnessione.
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlCommand

        Dim ErroreSalvaStato As Boolean
        '   *****************************************************************************
        '   Apertura connessione
        '   *****************************************************************************
        Try

            Connessione.Open()

        Catch ex As Exception

            ErroreSalvaStato = True

            StringaErrore_internal = ex.Message

        End Try

        ' A failed Open skips the whole block, including Close.
        If Not ErroreSalvaStato Then

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
            ' The check and the call use the same name, so a renamed procedure in the schema table
            ' needs no change here.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            Try

                TabellaSQL_internal = ComandoSQL.ExecuteReader()

            Catch ex As Exception

                ErroreFunzione_internal = True

                StringaErrore_internal = ex.Message

            End Try

            If Not ErroreFunzione_internal Then

                With TabellaSQL_internal

                    ' When the procedure is missing from this database, the error comes from the
                    ' localized resource text, not from SQL Server.
                    If .HasRows Then

                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else

                        ErroreFunzione_internal = True

                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    .Close()

                End With

            End If

            '       **************************************************************************
            '       Creazione comando SQL
            '       **************************************************************************
            If Not ErroreFunzione_internal Then

                Try

                    ' CommandType.StoredProcedure makes the command text a procedure name, with
                    ' the parameters bound by name.
                    ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)

                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione_internal = True

                    StringaErrore_internal = ex.Message

                End Try

                '       **************************************************************************
                '       Parametri Input  
                '       **************************************************************************
                If Not ErroreFunzione_internal Then

                    '           Parametro Ritorno ------------------------------------------------------

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ParametroSQL_internal.Value = 0
                    ' Output direction is needed so the value set by the procedure is copied back
                    ' after execution.
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '           Parametro StringaErrore ------------------------------------------------------

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '           Parametro SwTestaDirittiEsecuzione -------------------------------------------------

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    '           Parametro SIDOrganizzazione ------------------------------------------------------

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' The organization identifier is sent in every routine of this class that
                    ' takes one; the procedure uses it alongside the record identifier.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    '           Parametro SIDFlag3ServizioEnterprise ------------------------------------------------------

                    NomeParametroSQL_internal = "@SIDFlag3ServizioEnterprise"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' The identifier of the Flag3 record to delete; no local check is made on its
                    ' value before the call.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFlag3ServizioEnterprise

                    '       **************************************************************************
                    '       Esecuzione comando
                    '       **************************************************************************
                    Try

                        ' Only when this call completes do the output parameters get read.
                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception

                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message

                    End Try

                    '       **************************************************************************
                    '       Lettura parametri di Output
                    '       **************************************************************************
                    If Not ErroreFunzione_internal Then

                        '               Lettura parametro ritorno ------------------------------------

                        Try

                            ' A successful delete is reported by the procedure as a positive
                            ' @Ritorno.
                            NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value

                        Catch ex As Exception

                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message

                        End Try

                        '               Lettura parametro StringaErrore ----------------------------------

                        Try

                            StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value

                        Catch ex As Exception

                            ' A failed read of the text leaves an empty string, which is replaced
                            ' below unless the code is -1 or -2.
                            StringaErrore_internal = ""

                        End Try

                        '               Gestione errori ----------------------------------------------------

                        If NumeroErrore_internal > 0 Then
                            ' ErroreFunzione_internal is decided only by the sign of the code; the
                            ' text read above does not affect it.
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then

                            ' The description is looked up by procedure name and code, so the same
                            ' number can give different texts for different procedures.
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)

                        End If

                    End If

                End If

            End If

            ' Close is called once, at the end of the opened-connection branch.
            Connessione.Close()

        Else

            ' ErroreFunzione_internal is set only here on this path because the earlier steps did
            ' not run.
            ErroreFunzione_internal = True

        End If

    End Sub
    '   *****************************************************************************
    '   Routine SPUtenteNTRimuovi350
    '   ******************************************************************************
    Friend Sub SPUtenteNTRimuovi350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal LoginOperatore As String)

        ' Removes a login by its name string instead of by identifiers; there is no organization
        ' or record identifier in this call.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPUtenteNTRimuovi).NomeOggetto

        ErroreFunzione_internal = False

        NumeroErrore_internal = 0

        ' Created before the Try so Close at the end of the opened branch can reach it.
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlCommand

        Dim ErroreSalvaStato As Boolean
        '   *****************************************************************************
        '   Apertura connessione
        '   *****************************************************************************
        Try

            Connessione.Open()

        Catch ex As Exception

            ErroreSalvaStato = True

            StringaErrore_internal = ex.Message

        End Try

        ' The catalog query, the procedure call and Close all need the open connection, so all sit
        ' inside this branch.
        If Not ErroreSalvaStato Then

            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            ComandoSQL = New SqlCommand(StringaSQL_internal, Connessione)
            ' A name containing a closing bracket would change what object_id looks for, since it
            ' is placed between [ ] unescaped.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

            Try

                TabellaSQL_internal = ComandoSQL.ExecuteReader()

            Catch ex As Exception

                ErroreFunzione_internal = True

                StringaErrore_internal = ex.Message

            End Try

            If Not ErroreFunzione_internal Then

                With TabellaSQL_internal

                    ' A row found means the procedure is present under dbo and the call can go
                    ' ahead.
                    If .HasRows Then

                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False

                    Else

                        ErroreFunzione_internal = True

                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione

                    End If

                    .Close()

                End With

            End If

            '       **************************************************************************
            '       Creazione comando SQL
            '       **************************************************************************
            If Not ErroreFunzione_internal Then

                Try

                    ' The catalog query command is dropped here; the variable now holds the stored
                    ' procedure command.
                    ComandoSQL = New SqlCommand(NomeComando_internal, Connessione)

                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione_internal = True

                    StringaErrore_internal = ex.Message

                End Try

                '       **************************************************************************
                '       Parametri Input  
                '       **************************************************************************
                If Not ErroreFunzione_internal Then

                    '           Parametro Ritorno ------------------------------------------------------

                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '           Parametro StringaErrore ------------------------------------------------------

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ParametroSQL_internal.Size = 4000
                    ' The initial empty string is only the value sent in; the procedure's text
                    ' comes back through this same parameter.
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    '           Parametro SwTestaDirittiEsecuzione -------------------------------------------------

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    '           Parametro LoginOperatore ------------------------------------------------------

                    NomeParametroSQL_internal = "@LoginOperatore"
                    ' The login is sent as VarChar with no Size, so its length is taken from the
                    ' value.
                    TipoParametroSQL_internal = SqlDbType.VarChar

                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)

                    ' LoginOperatore is passed as given, with no trimming or case change.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = LoginOperatore

                    '       **************************************************************************
                    '       Esecuzione comando
                    '       **************************************************************************
                    Try

                        ' A timeout or SQL error raised here is caught and reported as code 1001.
                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception

                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        ' The exception text stays as the final message, because the output
                        ' handling below is skipped.
                        StringaErrore_internal = ex.Message

                    End Try

                    '       **************************************************************************
                    '       Lettura parametri di Output
                    '       **************************************************************************
                    If Not ErroreFunzione_internal Then

                        '               Lettura parametro ritorno ------------------------------------

                        Try

                            ' Like the other routines, @Ritorno decides the outcome; a value that
                            ' cannot be read becomes -1.
                            NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value

                        Catch ex As Exception

                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message

                        End Try

                        '               Lettura parametro StringaErrore ----------------------------------

                        Try

                            ' If this read works it overwrites the text from a failed @Ritorno
                            ' read, so the caller may see the procedure's text together with code
                            ' -1.
                            StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value

                        Catch ex As Exception

                            StringaErrore_internal = ""

                        End Try

                        '               Gestione errori ----------------------------------------------------

                        If NumeroErrore_internal > 0 Then
                            ' Zero is treated as failure, the same as a negative code.
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' For example @Ritorno = 3 gives success with the text from
                        ' StringaDescrizioneErrore35 for code 3, and the procedure's own
                        ' @StringaErrore is discarded.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then

                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)

                        End If

                    End If

                End If

            End If

            ' The connection is closed whether or not the removal succeeded.
            Connessione.Close()

        Else

            ' Here StringaErrore_internal holds the Open exception message and
            ' NumeroErrore_internal remains 0.
            ErroreFunzione_internal = True

        End If

    End Sub

End Class
