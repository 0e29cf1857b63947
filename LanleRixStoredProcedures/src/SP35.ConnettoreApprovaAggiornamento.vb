' Four Friend routines that each call one SQL Server stored procedure. Each passes the
' execute-rights switch and the connector GUID, plus its own inputs: a minutes count, the fields
' of a log row, or an object GUID with approval notes. Every routine runs the same fixed sequence.
' It resolves the procedure name through Schema_internal and CodiceOggetto35, opens a
' SqlConnection built by StringaConnessione, and checks Sysobjects for a dbo object of that name.
' It then builds the command with the output parameters @Ritorno and @StringaErrore and the
' inputs, executes it, and translates the result. Nothing is returned: the outcome is left in the
' shared fields ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, which
' each call overwrites, so they must be read after a call and before the next. Each step runs only
' while ErroreFunzione_internal is still False, so the first failure skips everything after it
' except the final Close of an opened connection.
Imports System.Data.SqlClient

Partial Public Class SP35

    ' ATTENZIONE SI POSSONO AGGIUNGERE SOLO PROCEDURE O APPLICARE BUG FIX CHIAMABILI
    ' TRAMITE L'ENGINE DI AGGIORNAMENTO - EVITARE L'ELIMINA VE LA RINOMINA DI
    ' PROCEDURE ESISTENTI FARE

    Friend Sub SPConnettoreEliminaListaApprovazionePostazioni350(NomeServer As String, NomeDataBase As String,
                        SwTestaDirittiEsecuzione As Boolean, GUIDConnettore As Guid, MinutiDaTenere As Integer)
        '*******************************************************************
        '*                                                                 *
        '* Creazione                              05/10/2004           *
        '*                                                                 *
        '*******************************************************************

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPConnettoreEliminaListaApprovazionePostazioni).NomeOggetto

        ' azzeramento risultato
        ErroreFunzione_internal = False
        ' Resetting the flag and number first matters because these fields are shared across
        ' calls; without it a caller could see values left by an earlier routine.
        ' StringaErrore_internal is not cleared here because every exit path below assigns it.
        NumeroErrore_internal = 0
        ' **** COLLEGAMENTO AL SERVER
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        ' The same variable serves twice: first for the Sysobjects lookup, then it is replaced by
        ' the stored-procedure command on the same connection.
        Dim ComandoSQL As SqlCommand
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ' If the server cannot be reached, the routine leaves at once with the exception text
            ' and the flag set. NumeroErrore_internal stays 0, and no Close is attempted because
            ' the connection never opened.
            StringaErrore_internal = ex.Message
            ErroreFunzione_internal = True
            Exit Sub
        End Try
        ' **** CONTROLLO ESISTENZA OGGETTO
        StringaSQL_internal = "Select * from Sysobjects"
        ' The bracketed name is assembled on the server from the @NomeComando parameter, so the
        ' procedure name never enters the SQL text. For a name P the lookup is
        ' object_id(N'[dbo].[P]'), which yields NULL when no such object exists and therefore
        ' matches no row.
        StringaSQL_internal = StringaSQL_internal & " where id = object_id(N'[dbo].[' + @NomeComando + N']')"
        ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 4000).Value = NomeComando_internal
        Try
            ' A reader is opened only to test HasRows: any row means the object exists, and its
            ' columns are never read.
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ' No row means the connected database does not contain the resolved procedure.
                    ' The resource text Procedura_non_disponibile_per_questa_versione becomes the
                    ' error, and NumeroErrore_internal stays 0.
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is closed before the stored procedure runs on the same connection. A
                ' SqlConnection without multiple active result sets accepts no other command while
                ' a reader is open.
                .Close()
            End With
        End If
        ' **** PREPARAZIONE COMANDO
        If ErroreFunzione_internal = False Then
            ' creazione comando
            Try
                ' The command text is the resolved name itself. With CommandType.StoredProcedure
                ' the inputs are bound by name, so each parameter name below must match the
                ' procedure's own declaration.
                ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            ' preparazione parametri
            If ErroreFunzione_internal = False Then
                ' valore di ritorno
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' @Ritorno is an Output parameter, not a ReturnValue. The procedure must therefore
                ' declare an output argument of exactly that name, and its RETURN value is
                ' ignored.
                ParametroSQL_internal.Direction = ParameterDirection.Output
                ' stringa di errore in uscita
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A variable-length output parameter needs an explicit Size, or SqlClient rejects
                ' the command when it executes. The 4000 also caps the text the procedure can hand
                ' back.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output
                ' SwTestaDirittiEsecuzione
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The value is set through a lookup by name, which reaches the same object Add has
                ' just returned.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                ' GUIDConnettore
                NomeParametroSQL_internal = "@GUIDConnettore"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = GUIDConnettore

                ' MinutiDaTenere
                NomeParametroSQL_internal = "@MinutiDaTenere"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The minutes value passes through unchanged. No range check is made here, so zero
                ' or negative values reach the procedure as given.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = MinutiDaTenere

                ' **** ESECUZIONE COMANDO
                Try
                    ' The procedure's rows, if any, are discarded; only its output parameters are
                    ' inspected afterwards.
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    ' 1001 marks a failure of the execution itself, as distinct from a code
                    ' returned by the procedure. Because the result check below is skipped, 1001
                    ' and the exception text are what the caller sees.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try
                ' **** VERIFICA RISULTATO
                If ErroreFunzione_internal = False Then
                    ' lettura valore ritorno
                    Try
                        ' Value is an Object converted implicitly to Integer. If the procedure
                        ' leaves @Ritorno as DBNull, the conversion throws and the catch records
                        ' -1.
                        NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    ' lettura stringa di errore
                    Try
                        ' A DBNull text likewise fails the conversion to String and leaves an
                        ' empty string. This read runs even after the -1 case, so it replaces that
                        ' exception message.
                        StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try
                    ' controllo risultato
                    If NumeroErrore_internal > 0 Then
                        ' Only a strictly positive code counts as success. Zero, the value the
                        ' parameter was primed with, and every negative code set the flag: a
                        ' return of 3 clears it, while a return of 0 or -2 sets it.
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' gestione codice di errore
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        ' For every code except -1 and -2, the text is replaced by the description
                        ' StringaDescrizioneErrore35 gives for this procedure and code, success
                        ' codes included. A return of 1 therefore yields the description for code
                        ' 1 with the flag clear. The procedure's own @StringaErrore text survives
                        ' only with -2 or -1.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
        End If
        ' **** CHIUSURA CONNESSIONE
        ConnessioneSQL.Close()

    End Sub
    ''' <summary>
    ''' Appends one log row through its procedure using the same sequence as the routine above.
    ''' Besides the rights switch and connector GUID, it sends a server name, a row code, the row
    ''' text, an object type and an object name.
    ''' </summary>
    Friend Sub SPConnettoreLogAggiungiLinea350(NomeServer As String, NomeDataBase As String,
                        SwTestaDirittiEsecuzione As Boolean, GUIDConnettore As Guid,
                            ServerConnettore As String, CodiceRiga As Byte, TestoRiga As String,
                            TipoOggetto As Byte, NomeOggetto As String)
        '*******************************************************************
        '*                                                                 *
        '* Creazione                              08/10/2004           *
        '*                                                                 *
        '*******************************************************************

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPConnettoreLogAggiungiLinea).NomeOggetto

        ' azzeramento risultato
        ErroreFunzione_internal = False
        ' Reset for the same reason as in every routine here: the result fields are shared and
        ' would otherwise carry the previous call's outcome.
        NumeroErrore_internal = 0
        ' **** COLLEGAMENTO AL SERVER
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlCommand
        Try
            ' A failed Open returns immediately with the exception text, so none of the log row is
            ' sent.
            ConnessioneSQL.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            ErroreFunzione_internal = True
            Exit Sub
        End Try
        ' **** CONTROLLO ESISTENZA OGGETTO
        StringaSQL_internal = "Select * from Sysobjects"
        ' Same existence check as above: the name goes in as a parameter and the brackets are
        ' added server side.
        StringaSQL_internal = StringaSQL_internal & " where id = object_id(N'[dbo].[' + @NomeComando + N']')"
        ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 4000).Value = NomeComando_internal
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The lookup reader is closed before the procedure runs, since the connection
                ' cannot run a second command while it is open.
                .Close()
            End With
        End If
        ' **** PREPARAZIONE COMANDO
        If ErroreFunzione_internal = False Then
            ' creazione comando
            Try
                ' From here on, parameter names such as @NomeServerConnettore and @RigaLog must
                ' match the procedure's declaration, not the argument names of this method.
                ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            ' preparazione parametri
            If ErroreFunzione_internal = False Then
                ' valore di ritorno
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output
                ' stringa di errore in uscita
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Without this Size, the output text could not be bound and execution would throw;
                ' it also sets the 4000-character limit on the returned message.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output
                ' SwTestaDirittiEsecuzione
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                ' GUIDConnettore
                NomeParametroSQL_internal = "@GUIDConnettore"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = GUIDConnettore
                ' ServerConnettore
                NomeParametroSQL_internal = "@NomeServerConnettore"
                ' The Char inputs have no Size set, so SqlClient derives each one from the length
                ' of the string passed in.
                TipoParametroSQL_internal = SqlDbType.Char
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ServerConnettore

                ' CodiceRiga
                NomeParametroSQL_internal = "@CodiceRiga"
                ' Byte arguments map onto TinyInt. Both cover 0 to 255, so every CodiceRiga or
                ' TipoOggetto value fits the parameter.
                TipoParametroSQL_internal = SqlDbType.TinyInt
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = CodiceRiga

                ' TestoRiga
                NomeParametroSQL_internal = "@RigaLog"
                TipoParametroSQL_internal = SqlDbType.Char
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The row text is sent as given, with no trimming or length check here.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoRiga
                ' TipoOggetto
                NomeParametroSQL_internal = "@TipoOggetto"
                TipoParametroSQL_internal = SqlDbType.TinyInt
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TipoOggetto

                ' NomeOggetto
                NomeParametroSQL_internal = "@NomeOggetto"
                TipoParametroSQL_internal = SqlDbType.Char
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NomeOggetto

                ' **** ESECUZIONE COMANDO
                Try
                    ' Any server-side error while inserting the row ends up in the catch below
                    ' rather than propagating to the caller.
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    ' 1001 together with the exception text is the final result here, because the
                    ' result translation that follows is skipped.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try
                ' **** VERIFICA RISULTATO
                If ErroreFunzione_internal = False Then
                    ' lettura valore ritorno
                    Try
                        ' A DBNull in @Ritorno cannot convert to Integer; the catch records -1,
                        ' which later keeps the text from being replaced by a looked-up
                        ' description.
                        NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    ' lettura stringa di errore
                    Try
                        StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try
                    ' controllo risultato
                    If NumeroErrore_internal > 0 Then
                        ' As above, success requires a code greater than zero; a procedure that
                        ' never assigns @Ritorno leaves the primed 0 and is reported as a failure.
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' gestione codice di errore
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        ' Except for -1 and -2, the caller receives the description looked up for
                        ' this procedure and code instead of the text the procedure returned.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
        End If
        ' **** CHIUSURA CONNESSIONE
        ConnessioneSQL.Close()

    End Sub
    ''' <summary>
    ''' Sends the connector GUID, an object GUID and free-text notes to the procedure resolved from
    ''' SPConnettoreApprovaAggiornamentoOggettoHardware. Apart from that resolved name it matches
    ''' SPConnettoreApprovaAggiornamentoPostazione350 step for step, so a change to the shared
    ''' pattern must be repeated in both and in the two routines above.
    ''' </summary>
    Friend Sub SPConnettoreApprovaAggiornamentoOggettoHardware350(NomeServer As String, NomeDataBase As String,
                        SwTestaDirittiEsecuzione As Boolean, GUIDConnettore As Guid,
                         GUIDOggetto As Guid, NoteApprovazione As String)
        '*******************************************************************
        '*                                                                 *
        '* Creazione                              03/01/2020           *
        '*                                                                 *
        '*******************************************************************

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPConnettoreApprovaAggiornamentoOggettoHardware).NomeOggetto

        ' azzeramento risultato
        ErroreFunzione_internal = False
        ' The flag and number are cleared before anything can fail, so even an early exit reports
        ' this call's outcome.
        NumeroErrore_internal = 0
        ' **** COLLEGAMENTO AL SERVER
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlCommand
        Try
            ' On failure the routine exits at once, before the existence check, leaving
            ' NumeroErrore_internal at 0.
            ConnessioneSQL.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            ErroreFunzione_internal = True
            Exit Sub
        End Try
        ' **** CONTROLLO ESISTENZA OGGETTO
        StringaSQL_internal = "Select * from Sysobjects"
        ' A missing procedure gives no row here, because object_id returns NULL and no id equals
        ' NULL.
        StringaSQL_internal = StringaSQL_internal & " where id = object_id(N'[dbo].[' + @NomeComando + N']')"
        ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 4000).Value = NomeComando_internal
        Try
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' The caller receives the resource message with a zero error number, which
                    ' distinguishes this case from a failed execution (1001).
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closing here frees the connection for the stored-procedure command built next.
                .Close()
            End With
        End If
        ' **** PREPARAZIONE COMANDO
        If ErroreFunzione_internal = False Then
            ' creazione comando
            Try
                ' The resolved name becomes the command text, so the name from the schema table
                ' must be exactly what the database holds.
                ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            ' preparazione parametri
            If ErroreFunzione_internal = False Then
                ' valore di ritorno
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' Direction Output means the procedure fills @Ritorno itself; the 0 assigned above
                ' is what the later check sees if the procedure leaves it unchanged.
                ParametroSQL_internal.Direction = ParameterDirection.Output
                ' stringa di errore in uscita
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The explicit Size is what allows SqlClient to bind this variable-length output;
                ' it also limits the returned text to 4000 characters.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output
                ' SwTestaDirittiEsecuzione
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                ' GUIDConnettore
                NomeParametroSQL_internal = "@GUIDConnettore"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The connector GUID is passed as a UniqueIdentifier with no conversion.
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = GUIDConnettore

                ' Guid.Empty is an ordinary UniqueIdentifier value, so it reaches the procedure as
                ' such rather than as NULL.
                NomeParametroSQL_internal = "@GUIDOggetto"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = GUIDOggetto

                ' NoteApprovazione
                NomeParametroSQL_internal = "@NoteApprovazione"
                ' The notes are Unicode NVarChar with no Size set, so the length is taken from the
                ' value passed in.
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteApprovazione

                ' **** ESECUZIONE COMANDO
                Try
                    ' Any exception here, including one raised by the procedure, lands in the
                    ' catch and skips the result translation.
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    ' Marking the failure with 1001 separates execution errors from codes the
                    ' procedure returns itself.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try
                ' **** VERIFICA RISULTATO
                If ErroreFunzione_internal = False Then
                    ' lettura valore ritorno
                    Try
                        ' The returned Object is converted implicitly; if that conversion fails,
                        ' the code becomes -1.
                        NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    ' lettura stringa di errore
                    Try
                        StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                    Catch ex As Exception
                        ' A text that cannot be read becomes empty instead of leaving the previous
                        ' message.
                        StringaErrore_internal = ""
                    End Try
                    ' controllo risultato
                    If NumeroErrore_internal > 0 Then
                        ' Only codes above zero clear the flag; 0 and negatives, including -1 from
                        ' a failed read, leave it set.
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If
                    ' gestione codice di errore
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        ' Codes other than -1 and -2 are replaced by the description from
                        ' StringaDescrizioneErrore35 for this procedure, whatever text the
                        ' procedure returned.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
        End If
        ' **** CHIUSURA CONNESSIONE
        ConnessioneSQL.Close()

    End Sub

    ''' <summary>
    ''' Takes the same inputs as the hardware routine above and differs from it only in the
    ''' procedure resolved through CodiceOggetto35.
    ''' </summary>
    Friend Sub SPConnettoreApprovaAggiornamentoPostazione350(NomeServer As String, NomeDataBase As String,
                        SwTestaDirittiEsecuzione As Boolean, GUIDConnettore As Guid,
                         GUIDOggetto As Guid, NoteApprovazione As String)
        '*******************************************************************
        '*                                                                 *
        '* Creazione                              03/01/2020           *
        '*                                                                 *
        '*******************************************************************

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPConnettoreApprovaAggiornamentoPostazione).NomeOggetto

        ' azzeramento risultato
        ErroreFunzione_internal = False
        ' The reset covers the flag and number; the message is assigned later on every path.
        NumeroErrore_internal = 0
        ' **** COLLEGAMENTO AL SERVER
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoSQL As SqlCommand
        Try
            ' Open is the only step that leaves the routine early; every later failure falls
            ' through to the Close at the end.
            ConnessioneSQL.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            ErroreFunzione_internal = True
            Exit Sub
        End Try
        ' **** CONTROLLO ESISTENZA OGGETTO
        StringaSQL_internal = "Select * from Sysobjects"
        ' The name goes in as a parameter, so a name containing quotes cannot alter this query
        ' text.
        StringaSQL_internal = StringaSQL_internal & " where id = object_id(N'[dbo].[' + @NomeComando + N']')"
        ComandoSQL = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
        ComandoSQL.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 4000).Value = NomeComando_internal
        Try
            ' If this query throws, the flag is set and every step below is skipped apart from
            ' closing the connection.
            TabellaSQL_internal = ComandoSQL.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows = True Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    ' A missing procedure is reported through the resource message, with the error
                    ' number left at 0.
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader has to be closed here, or executing the procedure on this same
                ' connection would fail.
                .Close()
            End With
        End If
        ' **** PREPARAZIONE COMANDO
        If ErroreFunzione_internal = False Then
            ' creazione comando
            Try
                ' The command runs as a stored procedure named by NomeComando_internal, with the
                ' parameters below bound by name.
                ComandoSQL = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                ComandoSQL.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            ' preparazione parametri
            If ErroreFunzione_internal = False Then
                ' valore di ritorno
                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ' @Ritorno must exist as an output argument of the procedure, because the result
                ' is read from it and not from a RETURN value.
                ParametroSQL_internal.Direction = ParameterDirection.Output
                ' stringa di errore in uscita
                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Size 4000 is needed to bind the output text and is the most the procedure can
                ' return through it.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output
                ' SwTestaDirittiEsecuzione
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                ' GUIDConnettore
                NomeParametroSQL_internal = "@GUIDConnettore"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = GUIDConnettore

                ' The GUIDs are bound as UniqueIdentifier, matching .NET Guid directly.
                NomeParametroSQL_internal = "@GUIDOggetto"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = GUIDOggetto

                ' NoteApprovazione
                NomeParametroSQL_internal = "@NoteApprovazione"
                ' The notes go to the procedure unchanged, with no length check on this side.
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NoteApprovazione

                ' **** ESECUZIONE COMANDO
                Try
                    ' Any rows the procedure produces are discarded; only the output parameters
                    ' matter.
                    ComandoSQL.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    ' 1001 signals that execution failed, and it is left as the final code because
                    ' the translation below does not run.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try
                ' **** VERIFICA RISULTATO
                If ErroreFunzione_internal = False Then
                    ' lettura valore ritorno
                    Try
                        ' A DBNull or non-numeric @Ritorno falls into the catch and becomes -1.
                        NumeroErrore_internal = ComandoSQL.Parameters("@Ritorno").Value
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try
                    ' lettura stringa di errore
                    Try
                        StringaErrore_internal = ComandoSQL.Parameters("@StringaErrore").Value
                    Catch ex As Exception
                        ' The text falls back to empty when the output value cannot be read as a
                        ' String.
                        StringaErrore_internal = ""
                    End Try
                    ' controllo risultato
                    If NumeroErrore_internal > 0 Then
                        ErroreFunzione_internal = False
                    Else
                        ' Here 0 and every negative code set the flag; only a positive code counts
                        ' as success.
                        ErroreFunzione_internal = True
                    End If
                    ' gestione codice di errore
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        ' The -1 and -2 codes keep the text read above; every other code, success
                        ' or failure, gets the looked-up description for this procedure and code.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                    End If
                End If
            End If
        End If
        ' **** CHIUSURA CONNESSIONE
        ConnessioneSQL.Close()

    End Sub

End Class
