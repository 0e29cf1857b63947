' Each of the three methods runs one stored procedure that records a rating and rating notes for a
' ticket identified by organization, ticket type, reference year and number. Each method opens its
' own SQL Server connection and looks up the procedure name from Schema_internal. It checks in
' Sysobjects that the procedure exists under dbo, then calls it with @Ritorno and @StringaErrore
' output parameters. The return code becomes the shared fields ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, which callers read afterwards and which the
' next call on the same instance overwrites. The first method runs asynchronously through SP's
' wait and cancel helpers, and the other two block until the procedure ends.
Imports LanleRix.Functions.DB
Imports System.Data.SqlClient

Partial Public Class SP35
#Region " Variabili Private "
#End Region
    Friend Sub SPChiamataValuta350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, _
ByVal SwIgnoraScadenzaTempo As Boolean, ByVal Valutazione As Byte, ByVal NoteValutazione As String)
        Dim Funzioni As SP
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlCommand
        Dim Errore As Boolean
        ' Handle of the pending run, shared by the wait, EndExecuteNonQuery and the cancel call,
        ' so all three refer to the same execution.
        Dim Rit As IAsyncResult


        ' Only this asynchronous method needs an SP instance, for its wait and cancel helpers; the
        ' synchronous methods below create none.
        Funzioni = New SP(ConnectionTimeOut_internal)
        ' The resolved name is used three times: in the existence check, as the command text and
        ' as the key for the error-description lookup.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataValuta).NomeOggetto
        ' Resetting the flag and the number keeps a previous call's outcome from leaking into this
        ' one. StringaErrore_internal is only assigned later, on the paths that set it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        '-----------------------------------------------------------------
        Connessione = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        ' An open failure goes to the local Errore, not the shared flag. The Else at the end then
        ' sets the flag and leaves NumeroErrore_internal at 0, with the exception text as the
        ' message.
        Try
            Connessione.Open()
        Catch Ex As Exception
            Errore = True
            StringaErrore_internal = Ex.Message
        End Try
        If Not Errore Then
            ' object_id returns NULL for a name that does not exist, so the query yields no rows
            ' exactly when the procedure is missing from this database.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            ' The name is wrapped as [dbo].[name] and passed as a parameter value, so object_id
            ' resolves it in the dbo schema even if it contains spaces or reserved words.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = Comando.ExecuteReader
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
            End Try
            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' No row means the database lacks this procedure. The call is then skipped and
                    ' the resource message about the procedure being unavailable for this version
                    ' is reported.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection. Without multiple active result sets, an open reader makes any
                    ' further command on it fail.
                    .Close()
                End With
            End If
            If Not ErroreFunzione_internal Then
                Try
                    ' Comando is replaced by a new command. Its text is only the bare procedure
                    ' name, so it works only with the stored-procedure command type set next.
                    Comando = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = 4    'CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ex.Message
                End Try
                If Not ErroreFunzione_internal Then
                    '@Ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    ' @Ritorno is declared as an Output parameter, not ReturnValue, so the
                    ' procedure must expose an OUTPUT parameter with that name; a RETURN statement
                    ' alone would not fill it.
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    '@StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' String output parameters need an explicit Size, because the empty initial
                    ' value would imply zero length. A message longer than 4000 characters comes
                    ' back truncated.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    '@SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The .NET types line up with the declared SQL types: Boolean to Bit, Guid to
                    ' UniqueIdentifier, Short to SmallInt, Integer to Int and Byte to TinyInt, so
                    ' Valutazione is always within 0 to 255.
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    '@SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    '@SIDTipoChiamata
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                    '@AnnoRiferimento
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                    '@NumeroChiamata
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                    '@SwIgnoraScadenzaTempo
                    NomeParametroSQL_internal = "@SwIgnoraScadenzaTempo"
                    ' Only this asynchronous method sends @SwIgnoraScadenzaTempo; the two
                    ' synchronous procedures are called without it.
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwIgnoraScadenzaTempo
                    '@Valutazione
                    NomeParametroSQL_internal = "@Valutazione"
                    TipoParametroSQL_internal = SqlDbType.TinyInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = Valutazione
                    '@NoteValutazione
                    NomeParametroSQL_internal = "@NoteValutazione"
                    ' No Size is set, so the parameter length is inferred from the length of
                    ' NoteValutazione at execution time.
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NoteValutazione
                    '-----------------------------------------------------------------
                    Try
                        ' Only the start of the run is issued here. Exceptions thrown while
                        ' starting are caught and reported as 1001, the same code used for
                        ' failures in EndExecuteNonQuery.
                        Rit = Comando.BeginExecuteNonQuery
                    Catch Ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Ex.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        ' AttendiRitardoQueryAsincrona decides whether the run finished in time.
                        ' On False the code cancels the call and reports -1002, so
                        ' no output value is read.
                        If Funzioni.AttendiRitardoQueryAsincrona(Rit, AsyncQueryTimeOut_internal, SleepThreadTimeOut_internal) Then
                            Try
                                ' EndExecuteNonQuery completes the run and rethrows any server
                                ' error. Output parameters hold their final values only after this
                                ' call, so they are read after it.
                                Comando.EndExecuteNonQuery(Rit)
                            Catch Ex As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = Ex.Message
                            End Try
                            If Not ErroreFunzione_internal Then
                                Try
                                    ' If @Ritorno comes back as DBNull or something not
                                    ' convertible, the cast throws. -1 is then recorded with the
                                    ' conversion message.
                                    NumeroErrore_internal = CType(Comando.Parameters("@Ritorno").Value, Integer)
                                Catch Ex As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = Ex.Message
                                End Try
                                Try
                                    ' This overwrites any message set just above: a DBNull
                                    ' @StringaErrore cannot be cast to String and leaves an empty
                                    ' message instead.
                                    StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
                                Catch Ex As Exception
                                    StringaErrore_internal = ""
                                End Try
                                ' Only a positive code means success. Example: return 1 keeps the
                                ' procedure's message and clears the flag, while return -5 sets
                                ' the flag and replaces the message with the description looked up
                                ' for -5.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                    ' Codes -1 and -2 keep the text already in
                                    ' StringaErrore_internal, either the procedure's own message
                                    ' or the conversion exception. Every other non-positive code
                                    ' gets a looked-up description.
                                    If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                                    End If
                                End If
                            End If
                        Else
                            ' The pending run is cancelled through the helper before -1002 is
                            ' reported, so no output parameter is read on this path.
                            Funzioni.AnnullaQueryAsincrona(Comando, Rit)
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If
            ' Reached after success or after any of the caught failures once the connection was
            ' open, so those paths release the connection here.
            Connessione.Close()
        Else
            ' Only path where the connection never opened; no command was created.
            ErroreFunzione_internal = True
        End If
    End Sub
    Friend Sub SPEvaluateATicketCreatedByMe350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, _
ByVal Valutazione As Byte, ByVal NoteValutazione As String)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Errore As Boolean
        ' The resolved name drives the existence check, the command text and the error-description
        ' lookup.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPEvaluateATicketCreatedByMe).NomeOggetto
        ' Reset so a previous call's flag and number do not survive into this call.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        '-----------------------------------------------------------------
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            ' A failure here leaves NumeroErrore_internal at 0 and the exception text in
            ' StringaErrore_internal. The Else at the end sets the shared flag.
            Connessione.Open()
        Catch Ex As Exception
            Errore = True
            StringaErrore_internal = Ex.Message
        End Try
        If Not Errore Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                ' An empty result from this existence query means the procedure is absent, and the
                ' call below is skipped.
                TabellaSQL_internal = Comando.ExecuteReader
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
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
                    ' The reader is closed before the stored-procedure command reuses this
                    ' connection.
                    .Close()
                End With
            End If
            If Not ErroreFunzione_internal Then
                Try
                    Comando = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = 4    'CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ex.Message
                End Try
                If Not ErroreFunzione_internal Then
                    '@Ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' As in the asynchronous method, @Ritorno is an Output parameter, so the
                    ' procedure must declare it as OUTPUT.
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    '@StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The explicit size lets the output string come back; without it, the empty
                    ' initial value would imply zero length.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    '@SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    '@SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    '@SIDTipoChiamata
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                    '@AnnoRiferimento
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                    '@NumeroChiamata
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                    '@Valutazione
                    NomeParametroSQL_internal = "@Valutazione"
                    TipoParametroSQL_internal = SqlDbType.TinyInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = Valutazione
                    '@NoteValutazione
                    NomeParametroSQL_internal = "@NoteValutazione"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The NVarChar length follows the length of NoteValutazione, because no Size
                    ' is set.
                    Comando.Parameters(NomeParametroSQL_internal).Value = NoteValutazione
                    '-----------------------------------------------------------------
                    Try
                        ' Blocks until the procedure finishes. Server errors and timeouts surface
                        ' as exceptions, which are reported as 1001.
                        Comando.ExecuteNonQuery()
                    Catch Ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Ex.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        Try
                            ' A DBNull or non-integer @Ritorno makes the cast throw, giving -1 and
                            ' the exception text.
                            NumeroErrore_internal = CType(Comando.Parameters("@Ritorno").Value, Integer)
                        Catch Ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Ex.Message
                        End Try
                        Try
                            ' Runs even after a failed @Ritorno read, so the text from that
                            ' failure is replaced by the procedure's message or by an empty
                            ' string.
                            StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
                        Catch Ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Only a positive code clears the flag; 0 and negative codes set it.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Unlike the asynchronous method, this lookup also runs on success.
                        ' Example: return 3 clears the flag and still replaces the procedure's
                        ' message with the description for 3, while -1 and -2 keep their existing
                        ' text.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            '-----------------------------------------------------------------
            Connessione.Close()
        Else
            ' Connection never opened: the flag is set, the number stays 0 and the message holds
            ' the open exception.
            ErroreFunzione_internal = True
        End If
    End Sub
    ''' <summary>
    ''' Same sequence as SPEvaluateATicketCreatedByMe350, but against the procedure mapped to
    ''' CodiceOggetto35.SPEvaluateATicketWhereWelteRiaTheContact.
    ''' </summary>
    Friend Sub SPEvaluateATicketWhereWelteRiaTheContact350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, _
ByVal Valutazione As Byte, ByVal NoteValutazione As String)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Errore As Boolean
        ' The CodiceOggetto35 key chosen here is the only thing that decides which procedure this
        ' method checks for and calls.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPEvaluateATicketWhereWelteRiaTheContact).NomeOggetto
        ' Reset so a prior call's outcome does not carry over.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        '-----------------------------------------------------------------
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            ' On failure, the Else branch at the end reports the error with NumeroErrore_internal
            ' left at 0.
            Connessione.Open()
        Catch Ex As Exception
            Errore = True
            StringaErrore_internal = Ex.Message
        End Try
        If Not Errore Then
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlClient.SqlCommand(StringaSQL_internal, Connessione)
            ' The name is checked in the dbo schema; a missing procedure yields no rows and the
            ' resource message is reported.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"
            Try
                TabellaSQL_internal = Comando.ExecuteReader
            Catch Ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = Ex.Message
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
                    ' The reader is closed before the connection runs the stored procedure.
                    .Close()
                End With
            End If
            If Not ErroreFunzione_internal Then
                Try
                    Comando = New SqlClient.SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = 4    'CommandType.StoredProcedure
                Catch Ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = Ex.Message
                End Try
                If Not ErroreFunzione_internal Then
                    '@Ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ' The procedure must expose @Ritorno as an OUTPUT parameter for a code to come
                    ' back.
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    '@StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A size is needed for the output string; messages over 4000 characters are
                    ' cut.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    '@SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    '@SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    '@SIDTipoChiamata
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata
                    '@AnnoRiferimento
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento
                    '@NumeroChiamata
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata
                    '@Valutazione
                    NomeParametroSQL_internal = "@Valutazione"
                    TipoParametroSQL_internal = SqlDbType.TinyInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = Valutazione
                    '@NoteValutazione
                    NomeParametroSQL_internal = "@NoteValutazione"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NoteValutazione
                    '-----------------------------------------------------------------
                    Try
                        ' Synchronous call; ADO.NET exceptions, including command timeouts, become
                        ' code 1001.
                        Comando.ExecuteNonQuery()
                    Catch Ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = Ex.Message
                    End Try
                    If Not ErroreFunzione_internal Then
                        Try
                            ' A DBNull or non-convertible @Ritorno results in -1 with the
                            ' conversion message.
                            NumeroErrore_internal = CType(Comando.Parameters("@Ritorno").Value, Integer)
                        Catch Ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = Ex.Message
                        End Try
                        Try
                            ' The procedure's message, or an empty string, replaces any text left
                            ' by the step above.
                            StringaErrore_internal = CType(Comando.Parameters("@StringaErrore").Value, String)
                        Catch Ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Positive codes are success; 0 and negative codes set the error flag.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' This lookup runs for any code except -1 and -2, success included, so a
                        ' positive code's message also comes from StringaDescrizioneErrore35.
                        If (NumeroErrore_internal <> -1) And (NumeroErrore_internal <> -2) Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            '-----------------------------------------------------------------
            Connessione.Close()
        Else
            ' Connection failed to open; no command was run and NumeroErrore_internal stays 0.
            ErroreFunzione_internal = True
        End If
    End Sub
End Class
