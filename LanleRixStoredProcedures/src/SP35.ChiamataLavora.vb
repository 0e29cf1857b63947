' Runs stored procedures on SQL Server. Each one is looked up by code in Schema_internal and
' addressed by organization and call-type GUIDs, a year and a number, plus a workinfo text and a
' public flag. Every method follows the same order: open a connection, confirm through sysobjects
' that the procedure exists in dbo, build a StoredProcedure command with two output parameters and
' the inputs, execute it, then translate @Ritorno into the shared fields. No method returns a
' value. Callers read ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal
' afterwards, and the next call on the same instance overwrites them. The _ASYNC variants start
' the call with BeginExecuteNonQuery and pass the wait, and any cancel, to an SP object.
Imports System.Data.SqlClient

Partial Public Class SP35

    Friend Sub SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo350_ASYNC( _
                ByVal NomeServer As String, _
                ByVal NomeDataBase As String, _
                ByVal SwTestaDirittiEsecuzione As Boolean, _
                ByVal SIDOrganizzazione As Guid, _
                ByVal SIDTipoChiamata As Guid, _
                ByVal AnnoRiferimento As Short, _
                ByVal NumeroChiamata As Integer, _
                ByVal SIDOperatoreAssegnato() As Byte, _
                ByVal TestoWorkinfo As String, _
                ByVal SwPublic As Boolean)

        Dim ConnessioneSQL As SqlConnection
        ' ErroreSQL starts as False by VB default, so it becomes True only when Open throws.
        Dim ErroreSQL As Boolean
        Dim ComandoSQL As SqlCommand
        ' Attendi holds the handle returned by BeginExecuteNonQuery and ties the later
        ' EndExecuteNonQuery or cancel call to that one execution.
        Dim Attendi As IAsyncResult
        ' OggettoSP is built with ConnectionTimeOut_internal and is used only after
        ' BeginExecuteNonQuery, for the wait and the cancel.
        Dim OggettoSP As New SP(ConnectionTimeOut_internal)

        ' The name is kept in a field because the existence check, the command text and
        ' StringaDescrizioneErrore35 all read it.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo).NomeOggetto

        ' Both result fields are reset so that values from an earlier call on this instance don't
        ' carry over; StringaErrore_internal is not reset here, but every path below assigns it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ConnessioneSQL = New SqlConnection()
        ' The async variants take their string from StringaConnessioneAsincrona, while
        ' SPChiamataLavora350 uses StringaConnessione.
        ConnessioneSQL.ConnectionString = StringaConnessioneAsincrona(NomeServer, NomeDataBase)

        'Connessione al DB
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreSQL = True
            StringaErrore_internal = ex.Message
        End Try
        ' A failed Open exits without Close because nothing was opened; the caller then sees
        ' ErroreFunzione_internal True with code 0 and the exception text.
        If ErroreSQL = True Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        'Verifica la presenza del comando nel server SQL
        StringaSQL_internal = "Select * from Sysobjects"
        ' object_id resolves the bracketed name to an id, or to NULL when no such object exists,
        ' so this select yields one row or none.
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ' The name is bound as a parameter and wrapped as [dbo].[name], so only the dbo schema is
        ' searched.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            ' The reader is used only to learn whether a row exists, and it is held in the shared
            ' TabellaSQL_internal.
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        ' HasRows True means the procedure exists and clears both result fields; no rows records
        ' the localized resource message and stops the call before any parameter is built.
        With TabellaSQL_internal
            'Se il comando cercato non e' presente ...
            If .HasRows = True Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader must be closed before the next command runs on this connection, because
            ' SqlClient allows one open reader per connection unless multiple active result sets
            ' are enabled.
            TabellaSQL_internal.Close()
        End With

        If ErroreFunzione_internal = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        'Prepara il comando
        Try
            ' With CommandType.StoredProcedure the text is the bare procedure name and parameters
            ' are bound by name, so every name added below must match one the procedure declares.
            ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If


        '@Ritorno
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ' @Ritorno is an output parameter that the procedure must declare; it is not the
        ' procedure's RETURN value. The 0 set here is replaced by whatever the procedure writes.
        ParametroSQL_internal.Direction = ParameterDirection.Output

        '@StringaErrore
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' An output NVarChar needs an explicit Size or SqlClient rejects the command at execution;
        ' 4000 is the largest non-max NVarChar length.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        '@SwTestaDirittiEsecuzione 
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        '@SIDOrganizzazione 
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        '@SIDTipoChiamata 
        NomeParametroSQL_internal = "@SIDTipoChiamata"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

        '@AnnoRiferimento 
        NomeParametroSQL_internal = "@AnnoRiferimento"
        ' A Short maps to SmallInt, so the year range is -32768 to 32767.
        TipoParametroSQL_internal = SqlDbType.SmallInt
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

        '@NumeroChiamata 
        NomeParametroSQL_internal = "@NumeroChiamata"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

        '@SIDOperatoreAssegnato 
        NomeParametroSQL_internal = "@SIDOperatoreAssegnato"
        ' The operator identifier travels as raw bytes in an Image parameter, and the array's
        ' length sets the size sent.
        TipoParametroSQL_internal = SqlDbType.Image
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOperatoreAssegnato

        '@TestoWorkinfo
        NomeParametroSQL_internal = "@TestoWorkinfo"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' No Size is set, so SqlClient derives it from the string's length when the command runs.
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

        '@SwPublic
        NomeParametroSQL_internal = "@SwPublic"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic


        'Exec del comando
        Try
            ' BeginExecuteNonQuery only starts the procedure; the output parameters are not filled
            ' until EndExecuteNonQuery returns.
            Attendi = ComandoSQL.BeginExecuteNonQuery
        Catch ex As Exception
            ErroreFunzione_internal = True
            ' The same code 1001 is used for a failed start here and a failed finish below; only
            ' the exception text tells them apart.
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        'Attende la terminazione della query asincrona
        If OggettoSP.AttendiRitardoQueryAsincrona(Attendi, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) Then
            Try
                ' EndExecuteNonQuery completes the call and rethrows any error the server raised.
                ' It is reached only when AttendiRitardoQueryAsincrona returns True.
                ComandoSQL.EndExecuteNonQuery(Attendi)
            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = True Then
                ConnessioneSQL.Close()
                Exit Sub
            End If
            Try
                ' CInt throws when @Ritorno came back NULL, and that case maps to -1. The next
                ' block always assigns StringaErrore_internal, so the message left for the caller
                ' comes from @StringaErrore.
                NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
            Catch ex As Exception
                NumeroErrore_internal = -1
                StringaErrore_internal = ex.Message
            End Try
            Try
                ' A readable @StringaErrore is kept; one that can't be converted becomes an empty
                ' string.
                StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
            Catch ex As Exception
                StringaErrore_internal = ""
            End Try

            ' A positive @Ritorno is success, and zero or any negative value is failure. For
            ' example, 5 gives ErroreFunzione_internal False and keeps the procedure's text, while
            ' 0 gives True.
            If NumeroErrore_internal > 0 Then
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                ' VB's And evaluates both comparisons. The test is True for every code except -1
                ' and -2, and those two keep the text read from @StringaErrore.
                If NumeroErrore_internal <> -1 And _
                    NumeroErrore_internal <> -2 Then
                    ' Other non-positive codes are cast to CodiciErrore35, and the cast doesn't
                    ' fail for undefined values; the description found for this procedure and code
                    ' replaces the @StringaErrore text.
                    StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                End If
            End If
        Else
            ' Runs when AttendiRitardoQueryAsincrona returns False; no output parameter is read on
            ' this path.
            OggettoSP.AnnullaQueryAsincrona(ComandoSQL, Attendi)
            'Il timeout scade nel non ricavare una risposta
            ErroreFunzione_internal = True
            ' The wait gave up: the call is cancelled, and the connection is closed
            ' below.
            NumeroErrore_internal = -1002
            ' After this branch the caller sees ErroreFunzione_internal True,
            ' NumeroErrore_internal -1002 and the localized timeout text.
            StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
        End If

        'Chiusura della connessione 
        ConnessioneSQL.Close()

    End Sub

    ''' <summary>
    ''' Synchronous counterpart of SPChiamataLavora350_ASYNC, with the same procedure, check and
    ''' parameters. ExecuteNonQuery blocks the calling thread, so no -1002 outcome can arise here.
    ''' </summary>
    Friend Sub SPChiamataLavora350( _
            ByVal NomeServer As String, _
            ByVal NomeDataBase As String, _
            ByVal SwTestaDirittiEsecuzione As Boolean, _
            ByVal SIDOrganizzazione As Guid, _
            ByVal SIDTipoChiamata As Guid, _
            ByVal AnnoRiferimento As Short, _
            ByVal NumeroChiamata As Integer, _
            ByVal SwAvviaLavorazione As Boolean, _
            ByVal TestoWorkinfo As String, _
            ByVal SwPublic As Boolean)

        ' Uses the same schema code as the async variant, so both reach one procedure and share
        ' its error descriptions.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataLavora).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Uses the plain StringaConnessione builder; this method makes no Begin/End calls on the
        ' connection.
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ErroreSQL As Boolean

        'Connessione al DB
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreSQL = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreSQL = True Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        'Verifica la presenza del comando nel server SQL
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        Dim ComandoSQL As New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ' The existence check matches the async methods: only a [dbo]-qualified object with this
        ' name counts.
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        ' If no row comes back, the method stops here with the resource message and
        ' NumeroErrore_internal still 0.
        With TabellaSQL_internal
            'Se il comando cercato non e' presente ...
            If .HasRows = True Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' Closing the reader frees the connection for the procedure call that follows.
            TabellaSQL_internal.Close()
        End With

        If ErroreFunzione_internal = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        'Prepara il comando
        Try
            ' ComandoSQL is pointed at a new command; the sysobjects command is no longer
            ' referenced.
            ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If


        '@Ritorno
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        '@StringaErrore
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' As in the async methods, dropping this Size would make SqlClient reject the output
        ' parameter.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        '@SwTestaDirittiEsecuzione 
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        '@SIDOrganizzazione 
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        '@SIDTipoChiamata 
        NomeParametroSQL_internal = "@SIDTipoChiamata"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

        '@AnnoRiferimento 
        NomeParametroSQL_internal = "@AnnoRiferimento"
        TipoParametroSQL_internal = SqlDbType.SmallInt
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

        '@NumeroChiamata 
        NomeParametroSQL_internal = "@NumeroChiamata"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

        '@SwAvviaLavorazione 
        NomeParametroSQL_internal = "@SwAvviaLavorazione"
        ' @SwAvviaLavorazione is the input this procedure takes in place of the assignment
        ' method's @SIDOperatoreAssegnato.
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwAvviaLavorazione

        '@TestoWorkinfo
        NomeParametroSQL_internal = "@TestoWorkinfo"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

        '@SwPublic
        NomeParametroSQL_internal = "@SwPublic"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic


        'Exec del comando
        Try
            ' No CommandTimeout is set, so the SqlCommand default of 30 seconds applies; a timeout
            ' surfaces as an exception and is recorded as 1001.
            ComandoSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        Try
            ' The outputs can be read as soon as ExecuteNonQuery returns; a NULL @Ritorno becomes
            ' -1, as in the async variants.
            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try
        Try
            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try

        ' The success rule matches the async variants: only a code above zero clears the error
        ' flag.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If
        ' This check sits outside the failure branch. For example, @Ritorno 1 replaces the
        ' procedure's message with the StringaDescrizioneErrore35 text for 1, while
        ' ErroreFunzione_internal stays False.
        If NumeroErrore_internal <> -1 And _
            NumeroErrore_internal <> -2 Then
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
        End If

        'Chiusura della connessione 
        ConnessioneSQL.Close()

    End Sub


    ''' <summary>
    ''' Asynchronous variant of SPChiamataLavora350. It adds the wait through OggettoSP and the
    ''' -1002 outcome when that wait returns False.
    ''' </summary>
    Friend Sub SPChiamataLavora350_ASYNC( _
            ByVal NomeServer As String, _
            ByVal NomeDataBase As String, _
            ByVal SwTestaDirittiEsecuzione As Boolean, _
            ByVal SIDOrganizzazione As Guid, _
            ByVal SIDTipoChiamata As Guid, _
            ByVal AnnoRiferimento As Short, _
            ByVal NumeroChiamata As Integer, _
            ByVal SwAvviaLavorazione As Boolean, _
            ByVal TestoWorkinfo As String, _
            ByVal SwPublic As Boolean)

        Dim ConnessioneSQL As SqlConnection
        Dim ErroreSQL As Boolean
        Dim ComandoSQL As SqlCommand
        Dim Attendi As IAsyncResult
        ' Besides ConnectionTimeOut_internal given here, the wait call below receives
        ' AsyncQueryTimeOut_internal and SleepThreadTimeOut_internal.
        Dim OggettoSP As New SP(ConnectionTimeOut_internal)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataLavora).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ConnessioneSQL = New SqlConnection()
        ' Assigning the string after construction has the same effect as the constructor argument
        ' used in the synchronous variant.
        ConnessioneSQL.ConnectionString = StringaConnessioneAsincrona(NomeServer, NomeDataBase)

        'Connessione al DB
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreSQL = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreSQL = True Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        'Verifica la presenza del comando nel server SQL
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            ' The existence query still runs synchronously; only the procedure call is started
            ' asynchronously.
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        With TabellaSQL_internal
            'Se il comando cercato non e' presente ...
            If .HasRows = True Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' Closing this reader lets the procedure call reuse the connection.
            TabellaSQL_internal.Close()
        End With

        If ErroreFunzione_internal = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        'Prepara il comando
        Try
            ' A failure here leaves code 0 and the exception text, because nothing has executed
            ' yet.
            ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
            ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If


        '@Ritorno
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        '@StringaErrore
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        '@SwTestaDirittiEsecuzione 
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        '@SIDOrganizzazione 
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        '@SIDTipoChiamata 
        NomeParametroSQL_internal = "@SIDTipoChiamata"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

        '@AnnoRiferimento 
        NomeParametroSQL_internal = "@AnnoRiferimento"
        TipoParametroSQL_internal = SqlDbType.SmallInt
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

        '@NumeroChiamata 
        NomeParametroSQL_internal = "@NumeroChiamata"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

        '@SwAvviaLavorazione 
        NomeParametroSQL_internal = "@SwAvviaLavorazione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwAvviaLavorazione

        '@TestoWorkinfo
        NomeParametroSQL_internal = "@TestoWorkinfo"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

        '@SwPublic
        NomeParametroSQL_internal = "@SwPublic"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic


        'Exec del comando
        Try
            ' If this throws, Attendi stays unset and the method exits before any wait, so the
            ' wait never receives a missing handle.
            Attendi = ComandoSQL.BeginExecuteNonQuery
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then
            ConnessioneSQL.Close()
            Exit Sub
        End If

        'Attende la terminazione della query asincrona
        If OggettoSP.AttendiRitardoQueryAsincrona(Attendi, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) Then
            Try
                ' Calling EndExecuteNonQuery is the only way to collect the outputs and surface
                ' server errors from the pending call.
                ComandoSQL.EndExecuteNonQuery(Attendi)
            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = True Then
                ConnessioneSQL.Close()
                Exit Sub
            End If
            Try
                ' As in the other methods, a NULL or non-numeric @Ritorno yields -1.
                NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
            Catch ex As Exception
                NumeroErrore_internal = -1
                StringaErrore_internal = ex.Message
            End Try
            Try
                StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
            Catch ex As Exception
                StringaErrore_internal = ""
            End Try

            ' For example, @Ritorno -2 gives ErroreFunzione_internal True and keeps the
            ' @StringaErrore text, while -5 gives True and a description looked up for -5.
            If NumeroErrore_internal > 0 Then
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                If NumeroErrore_internal <> -1 And _
                    NumeroErrore_internal <> -2 Then
                    StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                End If
            End If
        Else
            ' Runs only when AttendiRitardoQueryAsincrona returns False, and receives both the
            ' command and its pending handle.
            OggettoSP.AnnullaQueryAsincrona(ComandoSQL, Attendi)
            'Il timeout scade nel non ricavare una risposta
            ErroreFunzione_internal = True
            ' Timeout path: the query is cancelled before the connection is closed.
            NumeroErrore_internal = -1002
            ' Final state on this path: ErroreFunzione_internal True, NumeroErrore_internal -1002
            ' and the localized timeout text; @Ritorno is never read.
            StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
        End If

        'Chiusura della connessione 
        ConnessioneSQL.Close()

    End Sub

End Class
