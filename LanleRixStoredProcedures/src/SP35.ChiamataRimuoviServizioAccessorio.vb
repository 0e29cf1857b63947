' Runs stored procedures that remove an accessory service from a call, identified by organisation,
' call type, reference year and call number, and reports each outcome through the class's shared
' fields rather than a return value. Every routine follows the same sequence: open a connection,
' confirm in sysobjects that the procedure exists in the physical database, build a
' stored-procedure command with two output parameters and eight inputs, execute it, then turn the
' output code into ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal. Two
' routines execute through BeginExecuteNonQuery and a wait on an SP helper, cancelling when that
' wait fails; the third executes synchronously. Because results live in instance fields, a caller
' must read them before making another call on the same instance.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "Sottoprogrammi Pubblici"

    Friend Sub SPChiamataRimuoviServizioAccessorio350_ASYNC( _
    ByVal NomeServer As String, _
    ByVal NomeDataBase As String, _
    ByVal SwTestaDirittiEsecuzione As Boolean, _
    ByVal SIDOrganizzazione As Guid, _
    ByVal SIDTipoChiamata As Guid, _
    ByVal AnnoRiferimento As Short, _
    ByVal NumeroChiamata As Integer, _
    ByVal SIDServizioAccessorio As Guid, _
    ByVal TestoWorkinfo As String, _
    ByVal SwPublic As Boolean)

        ' The helper is used only for the wait and the cancellation further down; it is built with
        ' the connection timeout, while the wait itself is given AsyncQueryTimeOut_internal and
        ' SleepThreadTimeOut_internal.
        Dim SP As New SP(ConnectionTimeOut_internal)

        Dim SQLConnessione_locale As SqlConnection
        Dim SQLComando_locale As SqlCommand
        Dim ErroreP As Boolean
        Dim RisultatoAsincrono As System.IAsyncResult

        ' The procedure name comes from the logical schema by code, and the same name drives the
        ' existence check, the command text and the error-description lookup, so a name missing
        ' from the database is caught by the existence check with the version message rather than
        ' failing at execution.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataRimuoviServizioAccessorio).NomeOggetto
        ' The outcome fields must be reset first: the checks below test ErroreFunzione_internal,
        ' which would otherwise still hold the result of an earlier call on this instance and make
        ' the routine exit early.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The connection is local to this call; each Exit Sub after a successful Open is preceded
        ' by Close, as is the normal end of the routine.
        SQLConnessione_locale = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

        'lista delle colonne e tipi di parametro
        ' Ritorno                   Int                 4
        ' @SwTestaDirittiEsecuzione Bit                 1
        ' @SIDOrganizzazione        Uniqueidentifier    16
        ' @SIDTipoChiamata          Uniqueidentifier    16
        ' @AnnoRiferimento          Smallint            2
        ' @NumeroChiamata           Int                 4
        ' @SIDServizioAccessorio    Uniqueidentifier    16
        ' @TestoWorkinfo            NVarChar
        ' @SwPublic                 Bit                 1

        'blocco di apertura
        Try
            SQLConnessione_locale.Open()
            ErroreP = False
        Catch ex As Exception
            ErroreP = True
            StringaErrore_internal = ex.Message
        End Try

        ' A failed Open returns without Close because the connection never opened; the caller sees
        ' ErroreFunzione_internal True, the driver's message and NumeroErrore_internal still 0.
        If ErroreP = True Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        'se il db fisico è di versione inferiore alla versione dello schema logico 
        'non è necessario e neanche utile continuare
        StringaSQL_internal = "Select * from Sysobjects"
        ' object_id resolves the bracketed dbo name and the query returns a row only when the
        ' procedure exists, so a database older than the logical schema yields an empty result
        ' instead of an error at execution time.
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        SQLComando_locale = New SqlCommand(StringaSQL_internal, SQLConnessione_locale)
        ' The name is passed as a query parameter rather than concatenated into the SQL text; the
        ' brackets quote it as an identifier inside the dbo schema.
        SQLComando_locale.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            TabellaSQL_internal = SQLComando_locale.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        ' When ExecuteReader threw, TabellaSQL_internal was not assigned by this call, so the
        ' routine has to leave before the With block reads it.
        If ErroreFunzione_internal = True Then
            SQLConnessione_locale.Close()
            Exit Sub
        End If
        ' HasRows alone decides availability. The reader is closed before the procedure command
        ' runs on the same connection, because a connection carries only one open reader at a time
        ' unless multiple active result sets are enabled.
        With TabellaSQL_internal
            If .HasRows = True Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            'blocco di rilascio
            .Close()
        End With
        If ErroreFunzione_internal = True Then
            SQLConnessione_locale.Close()
            Exit Sub
        End If
        'preparazione
        Try
            ' A new command replaces the existence-check command, so the parameter collection
            ' starts empty; StoredProcedure makes the text a procedure name and binds the
            ' parameters below by name.
            SQLComando_locale = New SqlCommand(NomeComando_internal, SQLConnessione_locale)
            SQLComando_locale.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = True Then
            SQLConnessione_locale.Close()
            Exit Sub
        End If
        ' ************************************************ parametri di ritorno e testo errore
        'Ritorno
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ' @Ritorno has Output direction, not ReturnValue, so the procedure must declare it as an
        ' OUTPUT argument; its value is read back only after execution completes.
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output
        'StringaErrore
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Variable-length output parameters need an explicit size; with an empty initial value the
        ' inferred size would be 0, which SqlClient rejects, so 4000 characters are reserved for
        ' the procedure's message.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        ' ************************************************ parametri facoltativi di testa
        'SwTestaDirittiEsecuzione
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Every input gets an explicit SqlDbType so values are not inferred from their .NET type;
        ' names must match the procedure's arguments exactly, otherwise the server rejects the
        ' call and the routine reports 1001.
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
        ' ************************************************ parametri composti per tabella
        ' @SIDOrganizzazione        Uniqueidentifier
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
        ' @SIDTipoChiamata          Uniqueidentifier
        NomeParametroSQL_internal = "@SIDTipoChiamata"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
        ' @AnnoRiferimento          Smallint
        NomeParametroSQL_internal = "@AnnoRiferimento"
        TipoParametroSQL_internal = SqlDbType.SmallInt
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' The Short argument matches SmallInt directly, so no range conversion happens at this
        ' point.
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
        ' @NumeroChiamata           Int
        NomeParametroSQL_internal = "@NumeroChiamata"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
        ' @SIDServizioAccessorio    Uniqueidentifier
        NomeParametroSQL_internal = "@SIDServizioAccessorio"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = SIDServizioAccessorio
        ' @TestoWorkinfo            NVarChar
        NomeParametroSQL_internal = "@TestoWorkinfo"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' A Nothing TestoWorkinfo leaves Value as Nothing, which SqlClient treats as a parameter
        ' not supplied, unlike DBNull.Value, which sends an explicit NULL.
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

        ' @SwPublic                 Bit
        NomeParametroSQL_internal = "@SwPublic"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = SwPublic

        Try
            ' BeginExecuteNonQuery returns a handle immediately; an exception while starting is
            ' reported as 1001 and the routine exits before waiting.
            RisultatoAsincrono = SQLComando_locale.BeginExecuteNonQuery
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then
            SQLConnessione_locale.Close()
            Exit Sub
        End If

        ' The result is collected only when this wait returns True. On False the Else branch
        ' cancels the call and reports a timeout.
        If SP.AttendiRitardoQueryAsincrona(RisultatoAsincrono, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) Then
            ' EndExecuteNonQuery completes the call and rethrows any server error raised by the
            ' procedure, which is mapped to 1001; output parameters hold their final values only
            ' after it returns.
            Try
                SQLComando_locale.EndExecuteNonQuery(RisultatoAsincrono)
            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = True Then
                SQLConnessione_locale.Close()
                Exit Sub
            End If
            Try
                ' The output value reaches the Integer field through implicit conversion; if the
                ' procedure left @Ritorno NULL, converting DBNull throws and the code becomes -1.
                NumeroErrore_internal = SQLComando_locale.Parameters("@Ritorno").Value
            Catch ex As Exception
                NumeroErrore_internal = -1
                ' blocco dell' errore
                StringaErrore_internal = ex.Message
            End Try
            Try
                ' A NULL @StringaErrore likewise throws on conversion to String and yields an
                ' empty message; since this step follows the previous one, its result replaces any
                ' message set there.
                StringaErrore_internal = SQLComando_locale.Parameters("@StringaErrore").Value
            Catch ex As Exception
                StringaErrore_internal = ""
            End Try
            'controllo errori (se NumeroErrore minore del lower bound dei codici di errore specifici < 0
            If NumeroErrore_internal > 0 Then
                ' Only positive codes mean success: a return of 5 leaves ErroreFunzione_internal
                ' False, while 0 or -7 sets it True.
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                'gestire gli errori specifici
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    ' For error codes other than -1 and -2 the procedure's text is replaced by the
                    ' description StringaDescrizioneErrore35 gives for this procedure and code;
                    ' for -1 and -2 the text read from @StringaErrore, or the empty fallback, is
                    ' kept. Example: a return of -7 yields the looked-up description, a return of
                    ' -2 keeps the procedure's own message.
                    StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If
        Else
            ' When the wait returns False the helper cancels the pending command before the
            ' connection closes; the outcome is fixed at -1002 with the timeout resource message
            ' and no output parameter is read.
            SP.AnnullaQueryAsincrona(SQLComando_locale, RisultatoAsincrono)
            ErroreFunzione_internal = True
            NumeroErrore_internal = -1002
            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
        End If
        ' chiusura
        SQLConnessione_locale.Close()

    End Sub

    ''' <summary>
    ''' Synchronous counterpart for the procedure registered under
    ''' CodiceOggetto35.SPChiamataMiaRimuoviServizioAccessorio, with the same existence check,
    ''' parameters and outcome fields. ExecuteNonQuery blocks until the procedure finishes, so code
    ''' -1002 never appears here; a command timeout surfaces as an exception and is reported as
    ''' 1001. The error-description lookup at the end is placed differently from the asynchronous
    ''' routines.
    ''' </summary>
    Friend Sub SPChiamataMiaRimuoviServizioAccessorio350( _
                            ByVal NomeServer As String, _
                            ByVal NomeDataBase As String, _
                            ByVal SwTestaDirittiEsecuzione As Boolean, _
                            ByVal SIDOrganizzazione As Guid, _
                            ByVal SIDTipoChiamata As Guid, _
                            ByVal AnnoRiferimento As Short, _
                            ByVal NumeroChiamata As Integer, _
                            ByVal SIDServizioAccessorio As Guid, _
                            ByVal TestoWorkinfo As String, _
                            ByVal SwPublic As Boolean _
                            )
        Dim SQLConnessione_locale As SqlConnection
        Dim SQLComando_locale As SqlCommand
        Dim ErroreP As Boolean

        ' Same name lookup as in the asynchronous variant of this procedure, so both routines
        ' target one database object.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaRimuoviServizioAccessorio).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' Unlike the two asynchronous routines, the connection string here comes from
        ' StringaConnessione.
        SQLConnessione_locale = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        'lista delle colonne e tipi di parametro
        ' Ritorno                   Int                 4
        ' @SwTestaDirittiEsecuzione Bit                 1
        ' @SIDOrganizzazione        Uniqueidentifier    16
        ' @SIDTipoChiamata          Uniqueidentifier    16
        ' @AnnoRiferimento          Smallint            2
        ' @NumeroChiamata           Int                 4
        ' @SIDServizioAccessorio    Uniqueidentifier    16
        ' @TestoWorkinfo            NVarChar
        ' @SwPublic                 Bit                 1

        'blocco di apertura
        Try
            SQLConnessione_locale.Open()
            ErroreP = False
        Catch ex As Exception
            ErroreP = True
            StringaErrore_internal = ex.Message
        End Try

        ' As above, a failed Open returns with NumeroErrore_internal 0 and no Close, since nothing
        ' was opened.
        If ErroreP = True Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        'se il db fisico è di versione inferiore alla versione dello schema logico 
        'non è necessario e neanche utile continuare
        StringaSQL_internal = "Select * from Sysobjects"
        ' Existence check identical to the first routine: no row for the dbo name means this
        ' database does not yet have the procedure.
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        SQLComando_locale = New SqlCommand(StringaSQL_internal, SQLConnessione_locale)
        SQLComando_locale.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            TabellaSQL_internal = SQLComando_locale.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        ' Leaving here is required because TabellaSQL_internal was not assigned by this call when
        ' ExecuteReader threw.
        If ErroreFunzione_internal = True Then
            SQLConnessione_locale.Close()
            Exit Sub
        End If
        ' The reader has to be closed inside this block, before ExecuteNonQuery reuses the same
        ' connection further down.
        With TabellaSQL_internal
            If .HasRows = True Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            'blocco di rilascio
            .Close()
        End With
        If ErroreFunzione_internal = True Then
            SQLConnessione_locale.Close()
            Exit Sub
        End If
        'preparazione
        Try
            ' Replacing the command discards the @NomeOggetto parameter of the existence check, so
            ' the collection is rebuilt from scratch below.
            SQLComando_locale = New SqlCommand(NomeComando_internal, SQLConnessione_locale)
            SQLComando_locale.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = True Then
            SQLConnessione_locale.Close()
            Exit Sub
        End If
        ' ************************************************ parametri di ritorno e testo errore

        'Ritorno
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ' @Ritorno and @StringaErrore must be added as outputs before execution; reading them
        ' afterwards relies on these exact names.
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output
        'StringaErrore
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' The explicit size is needed here for the same reason as in the asynchronous routines: an
        ' empty initial value would otherwise imply a size of 0.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        ' ************************************************ parametri facoltativi di testa

        'SwTestaDirittiEsecuzione
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' The inputs follow the column list at the top of the routine; each needs the name and
        ' type the procedure declares.
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        ' ************************************************ parametri composti per tabella

        ' @SIDOrganizzazione        Uniqueidentifier
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        ' @SIDTipoChiamata          Uniqueidentifier
        NomeParametroSQL_internal = "@SIDTipoChiamata"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

        ' @AnnoRiferimento          Smallint
        NomeParametroSQL_internal = "@AnnoRiferimento"
        TipoParametroSQL_internal = SqlDbType.SmallInt
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

        ' @NumeroChiamata           Int
        NomeParametroSQL_internal = "@NumeroChiamata"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata


        ' @SIDServizioAccessorio    Uniqueidentifier
        NomeParametroSQL_internal = "@SIDServizioAccessorio"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = SIDServizioAccessorio

        ' @TestoWorkinfo            NVarChar
        NomeParametroSQL_internal = "@TestoWorkinfo"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' A Nothing TestoWorkinfo is sent as not supplied, the same as in the asynchronous
        ' routines.
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

        ' @SwPublic                 Bit
        NomeParametroSQL_internal = "@SwPublic"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = SwPublic

        Try
            ' Any exception here, including a command timeout or a server error raised by the
            ' procedure, is reported as 1001 and ends the call before the outputs are read.
            SQLComando_locale.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = True Then
            SQLConnessione_locale.Close()
            Exit Sub
        End If

        'recupero ritorno
        Try
            ' A NULL @Ritorno makes the implicit conversion throw, so the code becomes -1 and the
            ' lookup below is skipped.
            NumeroErrore_internal = SQLComando_locale.Parameters("@Ritorno").Value
        Catch ex As Exception
            NumeroErrore_internal = -1
            ' blocco dell' errore
            StringaErrore_internal = ex.Message
        End Try
        Try
            ' A NULL @StringaErrore falls back to an empty string; this replaces any message set
            ' by the previous step.
            StringaErrore_internal = SQLComando_locale.Parameters("@StringaErrore").Value
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try
        'controllo errori (se NumeroErrore minore del lower bound dei codici di errore specifici < 0
        If NumeroErrore_internal > 0 Then
            ' Same success rule as the asynchronous routines: a return of 5 clears the error flag,
            ' 0 or -7 sets it.
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If
        'gestire gli errori specifici
        'gestione degli errori specifici
        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
            ' This lookup sits outside the success test, so it also runs for positive codes: a
            ' return of 5 marks success yet replaces the procedure's message with the description
            ' found for code 5, while -1 and -2 keep the text already held.
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If

        ' chiusura
        SQLConnessione_locale.Close()
    End Sub

    ''' <summary>
    ''' Asynchronous variant for the same procedure as the synchronous routine above. Apart from the
    ''' schema code it matches the first routine step for step, including the outcome codes 0, 1001,
    ''' -1, -1002 and the procedure's own values, so keep the two in step when changing either.
    ''' </summary>
    Friend Sub SPChiamataMiaRimuoviServizioAccessorio350_ASYNC( _
                                ByVal NomeServer As String, _
                                ByVal NomeDataBase As String, _
                                ByVal SwTestaDirittiEsecuzione As Boolean, _
                                ByVal SIDOrganizzazione As Guid, _
                                ByVal SIDTipoChiamata As Guid, _
                                ByVal AnnoRiferimento As Short, _
                                ByVal NumeroChiamata As Integer, _
                                ByVal SIDServizioAccessorio As Guid, _
                                ByVal TestoWorkinfo As String, _
                                ByVal SwPublic As Boolean _
                                )
        ' The helper is needed only for the wait and the cancellation after BeginExecuteNonQuery.
        Dim SP As New SP(ConnectionTimeOut_internal)

        Dim SQLConnessione_locale As SqlConnection
        Dim SQLComando_locale As SqlCommand
        Dim ErroreP As Boolean
        Dim RisultatoAsincrono As System.IAsyncResult

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaRimuoviServizioAccessorio).NomeOggetto
        ' Resetting the outcome fields keeps a failure from an earlier call from stopping this one
        ' at the first flag check.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The asynchronous connection string is used here, as in the first routine.
        SQLConnessione_locale = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

        'lista delle colonne e tipi di parametro
        ' Ritorno                   Int                 4
        ' @SwTestaDirittiEsecuzione Bit                 1
        ' @SIDOrganizzazione        Uniqueidentifier    16
        ' @SIDTipoChiamata          Uniqueidentifier    16
        ' @AnnoRiferimento          Smallint            2
        ' @NumeroChiamata           Int                 4
        ' @SIDServizioAccessorio    Uniqueidentifier    16
        ' @TestoWorkinfo            NVarChar
        ' @SwPublic                 Bit                 1

        'blocco di apertura
        Try
            SQLConnessione_locale.Open()
            ErroreP = False
        Catch ex As Exception
            ErroreP = True
            StringaErrore_internal = ex.Message
        End Try


        If ErroreP = True Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        'se il db fisico è di versione inferiore alla versione dello schema logico 
        'non è necessario e neanche utile continuare
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        SQLComando_locale = New SqlCommand(StringaSQL_internal, SQLConnessione_locale)
        ' The bracketed dbo name goes in as a parameter; a row back means the procedure exists in
        ' this database.
        SQLComando_locale.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

        Try
            TabellaSQL_internal = SQLComando_locale.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        ' Leaving here is required because TabellaSQL_internal was not assigned by this call when
        ' ExecuteReader threw.
        If ErroreFunzione_internal = True Then
            SQLConnessione_locale.Close()
            Exit Sub
        End If
        ' The reader is closed before the procedure command runs on this connection.
        With TabellaSQL_internal
            If .HasRows = True Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            'blocco di rilascio
            .Close()
        End With
        If ErroreFunzione_internal = True Then
            SQLConnessione_locale.Close()
            Exit Sub
        End If
        'preparazione
        Try
            ' Replacing the command starts an empty parameter collection for the procedure call.
            SQLComando_locale = New SqlCommand(NomeComando_internal, SQLConnessione_locale)
            SQLComando_locale.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreFunzione_internal = True Then
            SQLConnessione_locale.Close()
            Exit Sub
        End If
        ' ************************************************ parametri di ritorno e testo errore

        'Ritorno
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ' Output parameters are read only after EndExecuteNonQuery has returned.
        ParametroSQL_internal.Direction = ParameterDirection.Output
        'StringaErrore
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' 4000 characters are reserved so the procedure's message has a buffer; a size of 0 would
        ' be rejected.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        ' ************************************************ parametri facoltativi di testa

        'SwTestaDirittiEsecuzione
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        ' ************************************************ parametri composti per tabella

        ' @SIDOrganizzazione        Uniqueidentifier
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        ' @SIDTipoChiamata          Uniqueidentifier
        NomeParametroSQL_internal = "@SIDTipoChiamata"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

        ' @AnnoRiferimento          Smallint
        NomeParametroSQL_internal = "@AnnoRiferimento"
        TipoParametroSQL_internal = SqlDbType.SmallInt
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

        ' @NumeroChiamata           Int
        NomeParametroSQL_internal = "@NumeroChiamata"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata


        ' @SIDServizioAccessorio    Uniqueidentifier
        NomeParametroSQL_internal = "@SIDServizioAccessorio"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = SIDServizioAccessorio

        ' @TestoWorkinfo            NVarChar
        NomeParametroSQL_internal = "@TestoWorkinfo"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

        ' @SwPublic                 Bit
        NomeParametroSQL_internal = "@SwPublic"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = SQLComando_locale.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' All eight inputs must be in place before BeginExecuteNonQuery, since the collection is
        ' sent when execution starts.
        SQLComando_locale.Parameters(NomeParametroSQL_internal).Value = SwPublic

        Try
            ' A failure to start execution is reported as 1001 and the connection is closed
            ' without waiting.
            RisultatoAsincrono = SQLComando_locale.BeginExecuteNonQuery
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = True Then
            SQLConnessione_locale.Close()
            Exit Sub
        End If

        ' As in the first routine, the result is collected only when the wait returns True.
        If SP.AttendiRitardoQueryAsincrona(RisultatoAsincrono, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) Then
            Try
                ' Server errors from the procedure surface here and are reported as 1001, before
                ' any output is read.
                SQLComando_locale.EndExecuteNonQuery(RisultatoAsincrono)
            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = True Then
                SQLConnessione_locale.Close()
                Exit Sub
            End If
            Try
                ' A NULL @Ritorno throws on conversion and yields -1, which keeps the lookup below
                ' from replacing the message.
                NumeroErrore_internal = SQLComando_locale.Parameters("@Ritorno").Value
            Catch ex As Exception
                NumeroErrore_internal = -1
                ' blocco dell' errore
                StringaErrore_internal = ex.Message
            End Try
            Try
                ' A NULL @StringaErrore yields an empty message and replaces whatever the previous
                ' step set.
                StringaErrore_internal = SQLComando_locale.Parameters("@StringaErrore").Value
            Catch ex As Exception
                StringaErrore_internal = ""
            End Try
            'controllo errori (se NumeroErrore minore del lower bound dei codici di errore specifici < 0
            If NumeroErrore_internal > 0 Then
                ' Positive codes are success, so a return of 5 clears the flag and keeps the
                ' procedure's own message.
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                'gestire gli errori specifici
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    ' Here the lookup runs only for failures other than -1 and -2; a return of -7
                    ' gets the description for this procedure and code -7.
                    StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If
        Else
            ' Cancellation happens before the connection closes; the caller then sees -1002 and
            ' the timeout resource message.
            SP.AnnullaQueryAsincrona(SQLComando_locale, RisultatoAsincrono)
            ErroreFunzione_internal = True
            NumeroErrore_internal = -1002
            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
        End If
        ' chiusura
        SQLConnessione_locale.Close()
    End Sub

#End Region
End Class
