' Four routines that each call one stored procedure on the SQL Server database named by server and
' database, following the same fixed sequence. Each one gets the procedure name from the schema
' table by its object code and opens a connection. It then confirms in Sysobjects that the
' procedure exists and calls it, passing two output parameters (@Ritorno, @StringaErrore) ahead of
' its own inputs. Nothing is returned directly: the outcome is left in the shared fields
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, which every call
' resets first, so a caller must read them before starting another call. A positive return code
' counts as success, and zero or a negative code as failure.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System


Partial Public Class SP35



    '*******************************************************************
    'F'
    '*******************************************************************

    Friend Sub SPQueryRentadorFlag1ComponenteElimina350( _
                                ByVal NomeServer As String, _
                               ByVal NomeDataBase As String, _
                               ByVal SwTestaDirittiEsecuzione As Boolean, _
                               ByVal SIDQGFlag1 As System.Guid, _
                               ByVal SIDOrganizzazione As System.Guid, _
                               ByVal SIDFlag1 As System.Guid)

        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        ' Set only by the connection attempt; it decides whether the routine leaves before any
        ' query is sent.
        Dim IrisError As Boolean

        ' The object name comes from the schema table by this routine's object code, and the same
        ' name feeds both the existence check and the stored procedure call.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorFlag1ComponenteElimina).NomeOggetto
        ' Reset the shared result fields so values from an earlier call cannot leak into this one;
        ' NumeroErrore_internal stays 0 on every path that fails before the procedure itself runs.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' StringaConnessione builds the connection string from the server and database names
        ' passed in.
        ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' A failed open records the exception text and exits at once with the error flag set and
        ' error number 0; no query is attempted.
        Try
            ConnessioneSQL.Open()
            IrisError = False
        Catch excpt As System.Exception
            IrisError = True
            StringaErrore_internal = excpt.Message
        End Try

        If IrisError = True Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        ' Test Esistenza Stored Procedure nel DB
        StringaSQL_internal = "Select * from Sysobjects"
        ' object_id yields NULL for an unknown name, so the query then returns no row; QUOTENAME
        ' brackets the name, and the name travels as a parameter rather than being spliced into
        ' the SQL text.
        StringaSQL_internal &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

        ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ' 4000 is the largest fixed length an NVarChar parameter can declare.
        ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 4000).Value = NomeComando_internal
        Try
            ' The reader is kept in the shared field TabellaSQL_internal; if the query throws, the
            ' error flag makes the routine skip the existence test and every later step.
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch excpt As System.Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = excpt.Message
        End Try

        ' Test Esistenza Stored Procedure e quindi del giusto DB installato
        If Not (ErroreFunzione_internal) Then
            With TabellaSQL_internal
                ' Any row means the procedure exists under dbo; no row sets the resource text
                ' saying the procedure is not available for this version, which stops the call
                ' with error number 0.
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader has to be closed before another command runs on this connection,
                ' since by default an open data reader blocks further commands on it.
                .Close()
            End With
        End If

        If Not (ErroreFunzione_internal) Then
            Try
                ' The command variable is reused: its text is now only the procedure name, and
                ' CommandType.StoredProcedure makes the client call it by name with named
                ' parameters.
                ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch excpt As System.Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = excpt.Message
            End Try
        End If

        If Not (ErroreFunzione_internal) Then
            ' The two output parameters come first; the procedure reports its outcome through them
            ' rather than through a result set.
            NomeParametroSQL_internal = "@Ritorno"
            TipoParametroSQL_internal = SqlDbType.Int
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' An output NVarChar needs an explicit Size so the client has a buffer for the
            ' returned text; 4000 caps the message length.
            ParametroSQL_internal.Size = 4000
            ParametroSQL_internal.Value = ""
            ParametroSQL_internal.Direction = ParameterDirection.Output

            ' The inputs are bound by name, so each name must match a parameter declared by the
            ' procedure.
            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

            NomeParametroSQL_internal = "@SIDQGFlag1"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDQGFlag1

            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

            NomeParametroSQL_internal = "@SIDFlag1"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' Three GUID inputs: the Flag1 group key, the organisation key and the Flag1 key.
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFlag1

            Try
                ' Any exception here, whether a timeout or an error raised on the server, sets
                ' error number 1001 and keeps the exception text; the output parameters are then
                ' not read and no description lookup runs.
                ComandoSQL.ExecuteNonQuery()
            Catch excpt As System.Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = excpt.Message
            End Try

            If Not (ErroreFunzione_internal) Then
                Try
                    ' A DBNull or unconvertible @Ritorno makes CType throw, so the code falls back
                    ' to -1 and keeps the exception text for now.
                    NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                Catch excpt As System.Exception
                    NumeroErrore_internal = -1
                    StringaErrore_internal = excpt.Message
                End Try
                Try
                    ' This read runs whether or not the return code read succeeded, so the
                    ' procedure's own text replaces any exception message set just before; a
                    ' failed conversion leaves an empty string.
                    StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                Catch excpt As System.Exception
                    StringaErrore_internal = ""
                End Try
                ' Only a positive return counts as success: for example 1 clears the error flag,
                ' while 0 or -5 sets it.
                If NumeroErrore_internal > 0 Then
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                End If
                ' For -1 and -2 the text taken from @StringaErrore (or the empty fallback) stays;
                ' any other code, success or failure, gets the description looked up for this
                ' procedure name and number, so a return of 3 yields the text for that procedure
                ' and 3.
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If
        End If

        ' Reached on every path except the failed open, where the early exit happens before the
        ' connection was ever opened.
        ConnessioneSQL.Close()


    End Sub
    '*******************************************************************
    'F'
    '*******************************************************************

    Friend Sub SPQueryRentadorFlag2CreaOModifica350( _
                                ByVal NomeServer As String, _
                               ByVal NomeDataBase As String, _
                               ByVal SwTestaDirittiEsecuzione As Boolean, _
                               ByVal SIDQGFlag2 As System.Guid, _
                               ByVal DescrizioneQGFlag2 As String)

        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        Dim IrisError As Boolean

        ' Same sequence as SPQueryRentadorFlag1ComponenteElimina350, but with the object code for
        ' this Flag2 procedure; only the input parameters differ.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorFlag2CreaOModifica).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        ' On a failed open the routine leaves with the error flag set, the exception text stored
        ' and error number 0.
        Try
            ConnessioneSQL.Open()
            IrisError = False
        Catch excpt As System.Exception
            IrisError = True
            StringaErrore_internal = excpt.Message
        End Try

        If IrisError = True Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        ' Test Esistenza Stored Procedure nel DB
        StringaSQL_internal = "Select * from Sysobjects"
        ' Existence check: a row from Sysobjects is required before the procedure is called.
        StringaSQL_internal &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

        ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 4000).Value = NomeComando_internal
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch excpt As System.Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = excpt.Message
        End Try

        ' Test Esistenza Stored Procedure e quindi del giusto DB installato
        If Not (ErroreFunzione_internal) Then
            ' No row gives the resource message for a procedure missing from this database
            ' version, and the call is abandoned.
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closing the reader frees the connection for the stored procedure command that
                ' follows.
                .Close()
            End With
        End If

        If Not (ErroreFunzione_internal) Then
            Try
                ' Replaces the lookup command; the procedure name alone is the command text.
                ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch excpt As System.Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = excpt.Message
            End Try
        End If

        If Not (ErroreFunzione_internal) Then
            NomeParametroSQL_internal = "@Ritorno"
            TipoParametroSQL_internal = SqlDbType.Int
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' Without this Size the output string would have no buffer length; 4000 bounds the
            ' returned message.
            ParametroSQL_internal.Size = 4000
            ParametroSQL_internal.Value = ""
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

            ' Inputs: the GUID key of the Flag2 group and its description text.
            NomeParametroSQL_internal = "@SIDQGFlag2"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDQGFlag2

            NomeParametroSQL_internal = "@DescrizioneQGFlag2"
            ' The description is sent as VarChar with no Size, so the client takes the length from
            ' the string value supplied.
            TipoParametroSQL_internal = SqlDbType.VarChar
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = DescrizioneQGFlag2

            Try
                ' A thrown exception gives error number 1001 with its message, and the
                ' result-reading block below is skipped, so that message is kept as is.
                ComandoSQL.ExecuteNonQuery()
            Catch excpt As System.Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = excpt.Message
            End Try

            If Not (ErroreFunzione_internal) Then
                Try
                    ' Falls back to -1 when @Ritorno cannot be converted to Integer.
                    NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                Catch excpt As System.Exception
                    NumeroErrore_internal = -1
                    StringaErrore_internal = excpt.Message
                End Try
                Try
                    ' The procedure's message overwrites any earlier text; on a conversion failure
                    ' it becomes empty.
                    StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                Catch excpt As System.Exception
                    StringaErrore_internal = ""
                End Try
                ' Success needs a return above zero; a return of 0 is reported as an error.
                If NumeroErrore_internal > 0 Then
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                End If
                ' Codes other than -1 and -2 get their text from the shared description lookup
                ' keyed by procedure name and number.
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If
        End If

        ' Runs once the procedure call, or an earlier failed step, is done; the connection was
        ' opened successfully on every path that gets here.
        ConnessioneSQL.Close()


    End Sub
    '*******************************************************************
    'F'
    '*******************************************************************

    Friend Sub SPQueryRentadorFlag2ComponenteCreaOModifica350( _
                                ByVal NomeServer As String, _
                               ByVal NomeDataBase As String, _
                               ByVal SwTestaDirittiEsecuzione As Boolean, _
                               ByVal SIDQGFlag2 As System.Guid, _
                               ByVal SIDOrganizzazione As System.Guid, _
                               ByVal SIDFlag2 As System.Guid)

        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        Dim IrisError As Boolean

        ' Object code for the Flag2 component procedure; the name it resolves to is used for both
        ' the Sysobjects check and the call.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorFlag2ComponenteCreaOModifica).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            ' Opening can fail on a bad server or database name, missing rights or a timeout; all
            ' of them end the routine here.
            ConnessioneSQL.Open()
            IrisError = False
        Catch excpt As System.Exception
            IrisError = True
            StringaErrore_internal = excpt.Message
        End Try

        If IrisError = True Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        ' Test Esistenza Stored Procedure nel DB
        StringaSQL_internal = "Select * from Sysobjects"
        ' The name is bracketed by QUOTENAME and checked under the dbo schema only.
        StringaSQL_internal &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

        ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 4000).Value = NomeComando_internal
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch excpt As System.Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = excpt.Message
        End Try

        ' Test Esistenza Stored Procedure e quindi del giusto DB installato
        If Not (ErroreFunzione_internal) Then
            With TabellaSQL_internal
                ' A missing procedure sets the version message and leaves the error number at 0,
                ' which keeps it apart from the codes returned by the procedure.
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closed in both branches so the next command can use the connection.
                .Close()
            End With
        End If

        If Not (ErroreFunzione_internal) Then
            Try
                ' Wrapped in a Try so that a failure building the command stops the call with its
                ' message.
                ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch excpt As System.Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = excpt.Message
            End Try
        End If

        If Not (ErroreFunzione_internal) Then
            NomeParametroSQL_internal = "@Ritorno"
            TipoParametroSQL_internal = SqlDbType.Int
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' Sized output string so the server's message has room to come back.
            ParametroSQL_internal.Size = 4000
            ParametroSQL_internal.Value = ""
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

            NomeParametroSQL_internal = "@SIDQGFlag2"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' Three GUID inputs follow: the Flag2 group key, the organisation key and the Flag2
            ' key, all bound by name.
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDQGFlag2

            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

            NomeParametroSQL_internal = "@SIDFlag2"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDFlag2

            Try
                ' Failure here means 1001 plus the exception text; the output values are then left
                ' unread.
                ComandoSQL.ExecuteNonQuery()
            Catch excpt As System.Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = excpt.Message
            End Try

            If Not (ErroreFunzione_internal) Then
                Try
                    ' An unreadable return code becomes -1, which later also prevents the
                    ' description lookup.
                    NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                Catch excpt As System.Exception
                    NumeroErrore_internal = -1
                    StringaErrore_internal = excpt.Message
                End Try
                Try
                    ' Whatever text the procedure put in @StringaErrore becomes the current
                    ' message, replacing any conversion error text.
                    StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                Catch excpt As System.Exception
                    StringaErrore_internal = ""
                End Try
                ' For example a return of 2 clears the error flag and 0 sets it.
                If NumeroErrore_internal > 0 Then
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                End If
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    ' For codes other than -1 and -2 the stored text is replaced by the
                    ' description for this procedure and code.
                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If
        End If

        ' Closes the connection opened at the start of the routine.
        ConnessioneSQL.Close()


    End Sub
    '*******************************************************************
    'F'
    '*******************************************************************

    Friend Sub SPQueryRentadorFlag2Elimina350( _
                                ByVal NomeServer As String, _
                               ByVal NomeDataBase As String, _
                               ByVal SwTestaDirittiEsecuzione As Boolean, _
                               ByVal SIDQGFlag2 As System.Guid)

        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand
        Dim IrisError As Boolean

        ' The shortest routine here: the same steps, with a single key as input.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorFlag2Elimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ConnessioneSQL = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Try
            ' A failure here leaves the routine with ErroreFunzione_internal set and no command
            ' run.
            ConnessioneSQL.Open()
            IrisError = False
        Catch excpt As System.Exception
            IrisError = True
            StringaErrore_internal = excpt.Message
        End Try

        If IrisError = True Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        ' Test Esistenza Stored Procedure nel DB
        StringaSQL_internal = "Select * from Sysobjects"
        ' A row is returned only if a dbo object with exactly this name exists.
        StringaSQL_internal &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

        ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 4000).Value = NomeComando_internal
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader()
        Catch excpt As System.Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = excpt.Message
        End Try

        ' Test Esistenza Stored Procedure e quindi del giusto DB installato
        If Not (ErroreFunzione_internal) Then
            With TabellaSQL_internal
                ' Without a row the routine reports the procedure as unavailable for this database
                ' version and goes no further.
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed here, or the stored procedure call on the same
                ' connection would be blocked.
                .Close()
            End With
        End If

        If Not (ErroreFunzione_internal) Then
            Try
                ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                ' A new command object now calls the procedure by name.
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch excpt As System.Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = excpt.Message
            End Try
        End If

        If Not (ErroreFunzione_internal) Then
            NomeParametroSQL_internal = "@Ritorno"
            TipoParametroSQL_internal = SqlDbType.Int
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' Output text parameter with a 4000-character buffer for the procedure's message.
            ParametroSQL_internal.Size = 4000
            ParametroSQL_internal.Value = ""
            ParametroSQL_internal.Direction = ParameterDirection.Output

            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

            ' The only input after the execution rights flag is the Flag2 group key.
            NomeParametroSQL_internal = "@SIDQGFlag2"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDQGFlag2

            Try
                ' On an exception the error number is 1001, and the block that reads the outputs
                ' does not run.
                ComandoSQL.ExecuteNonQuery()
            Catch excpt As System.Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = excpt.Message
            End Try

            If Not (ErroreFunzione_internal) Then
                Try
                    ' If the return cannot be read as Integer, -1 is used, which marks the failure
                    ' and skips the lookup.
                    NumeroErrore_internal = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                Catch excpt As System.Exception
                    NumeroErrore_internal = -1
                    StringaErrore_internal = excpt.Message
                End Try
                Try
                    ' The procedure's text is taken next; DBNull or a bad value leaves an empty
                    ' string.
                    StringaErrore_internal = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                Catch excpt As System.Exception
                    StringaErrore_internal = ""
                End Try
                ' Only a return greater than zero means the procedure succeeded.
                If NumeroErrore_internal > 0 Then
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                End If
                ' Apart from -1 and -2, every code gets the shared description for this procedure
                ' and number, replacing the procedure's own text.
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If
        End If

        ' Ends the routine; the results stay in the shared fields for the caller to read.
        ConnessioneSQL.Close()


    End Sub

End Class
