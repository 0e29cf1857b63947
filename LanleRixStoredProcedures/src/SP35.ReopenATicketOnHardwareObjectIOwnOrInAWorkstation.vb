' Calls a SQL Server stored procedure chosen by one of three reopen object codes, passing the
' organisation and call-type GUIDs, a reference year, a call number, a work-info text and a public
' flag. Each sub follows the same path. It opens a connection from the server and database names,
' confirms the procedure exists under dbo, binds two output parameters and seven inputs, executes,
' then reads the return code and message back. Nothing is returned; results are left in the shared
' fields ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal, which every
' call resets and overwrites. A caller must read them right after the call, because two
' overlapping calls on one instance would overwrite each other's results. A strictly positive
' return code marks success; zero, a negative code or a caught exception marks failure.
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class SP35


End Class

Partial Public Class SP35

    Friend Sub SPReopenATicketOnAnHardwareObjectIOwn350(ByVal NomeServer As String, _
                                                        ByVal NomeDataBase As String, _
                                                        ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                        ByVal SIDOrganizzazione As System.Guid, _
                                                        ByVal SIDTipoChiamata As System.Guid, _
                                                        ByVal AnnoRiferimento As Short, _
                                                        ByVal NumeroChiamata As Integer, _
                                                        ByVal TestoWorkinfo As String, _
                                                        ByVal SwPublic As Boolean)

        ' Opened once per call; both commands in this sub run on it, and it is closed only at the
        ' end of the branch where opening succeeded.
        Dim Connessione As SqlConnection

        ' Reused for two commands in turn: first the existence query, then the stored procedure
        ' itself.
        Dim Comando As SqlCommand

        ' Starts at the Visual Basic default False and turns True only if Open throws; in that
        ' case every later step is skipped.
        Dim ErroreConnessione As Boolean

        'Carica il nome della stored procedure
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPReopenATicketOnAnHardwareObjectIOwn).NomeOggetto

        'Inizilizza la variabile che riceverà il numero di errore di ritorno da SQL Server
        ErroreFunzione_internal = False
        ' Reset because it is a shared field still holding the previous call's outcome. A failure
        ' before execution leaves it at 0, which callers can tell apart from the 1001 and -1 codes
        ' set further down.
        NumeroErrore_internal = 0

        'Instanzia l'oggetto connessione e comando verso SQL Server
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        '
        '*** Verifica l'esistenza della stored procedure sul data base 
        '
        'Apre la connessione
        Try
            ' A failed open is caught rather than rethrown, so callers must inspect the fields
            ' instead of expecting an exception.
            Connessione.Open()
        Catch ExceptionSQL As Exception
            ErroreConnessione = True
            StringaErrore_internal = ExceptionSQL.Message
        End Try

        ' Everything that needs the open connection sits inside this branch, including the Close
        ' call.
        If ErroreConnessione = False Then

            '
            '*** Verifica l'esistenza della stored procedure sul data base 
            '
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id returns NULL for a name that does not exist, and id = NULL matches no row,
            ' so a missing procedure shows up as an empty result instead of an error.
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            'Carica il comando
            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' The name is wrapped as [dbo].[name] and sent as a parameter value, so only a
            ' procedure in the dbo schema passes the check.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            'Esegue il comando
            Try
                ' The reader is kept in a shared field and has to be closed before the connection
                ' can run another command, since one connection allows only one open reader by
                ' default.
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ExceptionSQL As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ExceptionSQL.Message
            End Try

            If Not ErroreFunzione_internal Then
                With TabellaSQL_internal
                    ' Only the presence of a row matters; no column is read.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' Set when the check finds no such procedure; NumeroErrore_internal stays
                        ' 0 and the procedure is never called.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed in both branches so the connection is free for the stored procedure
                    ' call below.
                    .Close()
                End With
            End If

            '
            '*** Esegue la stored procedure
            '
            If Not ErroreFunzione_internal Then
                'Carica il comando
                Try
                    ' With CommandType.StoredProcedure the parameters bind by name, so every name
                    ' added below must match one declared by the procedure.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ExceptionSQL As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ExceptionSQL.Message
                End Try

                If Not ErroreFunzione_internal Then
                    'Imposta il parametro numero di errore
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' The 0 given here is replaced by whatever the procedure assigns, because the
                    ' parameter is marked Output just after.
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'Imposta il parametro stringa di errore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' An output NVarChar needs an explicit size, since none can be inferred from
                    ' the empty starting value. 4000 is the largest size short of nvarchar(max),
                    ' so longer messages come back cut.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'Imposta i parametri della stored procedure 
                    'Verifica la congruenza dei diritti di esecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Values are set through Parameters(name) from here on; that lookup and
                    ' ParametroSQL_internal point at the same parameter just added.
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    'Imposta il parametro Guid organizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    'Imposta il parametro Guid Tipo Chiamata
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    'Imposta il parametro AnnoRiferimento
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Short maps directly onto SmallInt, so the whole Short range fits without
                    ' conversion.
                    Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    'Imposta il parametro NumeroChiamata
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    'Imposta il parametro TestoWorkinfo
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' No Size is set, so SqlClient sizes this parameter from the length of the
                    ' string it receives.
                    Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    'Imposta il parametro SwPublic
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    'Esegue il comando
                    Try
                        ' The row count returned here is ignored, because the procedure's result
                        ' travels in @Ritorno. Any exception, including a SQL error raised inside
                        ' the procedure, sets code 1001 and skips the result handling below.
                        Comando.ExecuteNonQuery()
                    Catch ExceptionSQL As Exception
                        ErroreFunzione_internal = True
                        ' Being positive, 1001 never reaches the success test below, because that
                        ' test runs only when execution did not throw.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ExceptionSQL.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        'Verifica l'errore di ritorno
                        Try
                            ' Output values exist only after execution. If @Ritorno comes back as
                            ' something that cannot become an Integer, such as DBNull, the catch
                            ' records -1.
                            NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
                        Catch ExceptionSQL As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ExceptionSQL.Message
                        End Try

                        'Verifica l'errore di ritorno
                        Try
                            ' Runs even after a -1 above, so the exception text set there is
                            ' replaced by the procedure's own message when that can be read, or by
                            ' an empty string when it cannot.
                            StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
                        Catch ExceptionSQL As Exception
                            StringaErrore_internal = ""
                        End Try

                        '
                        '*** Marca la funzione come conclusa positivamente 
                        '
                        If NumeroErrore_internal > 0 Then
                            ' Only a strictly positive code counts as success: for example, 3
                            ' gives success, while 0, -1 or -5 all mark the call failed.
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' Codes -1 and -2 keep the text already read from @StringaErrore. Every
                        ' other code, successes included, is replaced by the description for this
                        ' procedure and code. For example, code 3 yields
                        ' StringaDescrizioneErrore35(name, 3), while -2 keeps the procedure's own
                        ' message.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If

            'Chiude la connessione
            Connessione.Close()

        Else
            ' Reached only when Open failed. StringaErrore_internal already holds the exception
            ' message, NumeroErrore_internal stays 0, and no Close is attempted.
            ErroreFunzione_internal = True

        End If

    End Sub

End Class

Partial Public Class SP35

    ''' <summary>
    ''' Same flow as the sub above, but the procedure name comes from the
    ''' SPReopenATicketOnAnHardwareObjectInAWorkstationIAssist code. The same nine parameter names
    ''' are bound, so that procedure must declare all of them.
    ''' </summary>
    Friend Sub SPReopenATicketOnAnHardwareObjectInAWorkstationIAssist350(ByVal NomeServer As String, _
                                                                         ByVal NomeDataBase As String, _
                                                                         ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                         ByVal SIDOrganizzazione As System.Guid, _
                                                                         ByVal SIDTipoChiamata As System.Guid, _
                                                                         ByVal AnnoRiferimento As Short, _
                                                                         ByVal NumeroChiamata As Integer, _
                                                                         ByVal TestoWorkinfo As String, _
                                                                         ByVal SwPublic As Boolean)

        Dim Connessione As SqlConnection

        Dim Comando As SqlCommand

        Dim ErroreConnessione As Boolean

        'Carica il nome della stored procedure
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPReopenATicketOnAnHardwareObjectInAWorkstationIAssist).NomeOggetto

        'Inizilizza la variabile che riceverà il numero di errore di ritorno da SQL Server
        ErroreFunzione_internal = False
        ' Clearing the flag first matters, because the outcome of the existence check is later
        ' read from this same field.
        NumeroErrore_internal = 0

        'Instanzia l'oggetto connessione e comando verso SQL Server
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        '
        '*** Verifica l'esistenza della stored procedure sul data base 
        '
        'Apre la connessione
        Try
            ' Uses the connection string StringaConnessione builds from the given server and
            ' database; if opening fails, nothing is executed.
            Connessione.Open()
        Catch ExceptionSQL As Exception
            ErroreConnessione = True
            StringaErrore_internal = ExceptionSQL.Message
        End Try

        ' All of the query and execution steps below run only on a connection that opened.
        If ErroreConnessione = False Then

            '
            '*** Verifica l'esistenza della stored procedure sul data base 
            '
            StringaSQL_internal = "Select * from Sysobjects"
            ' Sysobjects lists the objects of the current database, so the check applies to the
            ' database named in NomeDataBase.
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            'Carica il comando
            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' AddWithValue types the bracketed name as NVarChar from the string, which object_id
            ' accepts.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            'Esegue il comando
            Try
                ' If this throws, the reader field keeps whatever an earlier call left in it, but
                ' the flag set in the catch stops it from being read below.
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ExceptionSQL As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ExceptionSQL.Message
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
                    ' Closing here rather than at the end keeps the single reader slot free for
                    ' the procedure call.
                    .Close()
                End With
            End If

            '
            '*** Esegue la stored procedure
            '
            If Not ErroreFunzione_internal Then
                'Carica il comando
                Try
                    ' A new SqlCommand starts with an empty parameter collection, so the
                    ' @NomeOggetto parameter of the existence query is not carried over.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ExceptionSQL As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ExceptionSQL.Message
                End Try

                If Not ErroreFunzione_internal Then
                    'Imposta il parametro numero di errore
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ' Without Output direction, the code written by the procedure would never
                    ' reach Parameters("@Ritorno").Value after execution.
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'Imposta il parametro stringa di errore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ' Marked Output so the procedure's message can be read back after
                    ' ExecuteNonQuery.
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'Imposta i parametri della stored procedure 
                    'Verifica la congruenza dei diritti di esecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The flag is only forwarded as a Bit; no rights check happens in this code.
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    'Imposta il parametro Guid organizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    'Imposta il parametro Guid Tipo Chiamata
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    'Imposta il parametro AnnoRiferimento
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    'Imposta il parametro NumeroChiamata
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Int matches the Integer NumeroChiamata, which is passed unchanged.
                    Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    'Imposta il parametro TestoWorkinfo
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' If TestoWorkinfo is Nothing, the parameter is sent with no value. Unless the
                    ' procedure gives it a default, the call then fails into the 1001 branch
                    ' below.
                    Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    'Imposta il parametro SwPublic
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    'Esegue il comando
                    Try
                        ' Runs under the default command timeout of 30 seconds; exceeding it
                        ' raises an exception, handled like any other as code 1001.
                        Comando.ExecuteNonQuery()
                    Catch ExceptionSQL As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ExceptionSQL.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        'Verifica l'errore di ritorno
                        Try
                            ' Any value that converts to Integer is accepted here; its sign alone
                            ' decides success below.
                            NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
                        Catch ExceptionSQL As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ExceptionSQL.Message
                        End Try

                        'Verifica l'errore di ritorno
                        Try
                            ' The message is read whether or not the code indicated an error.
                            StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
                        Catch ExceptionSQL As Exception
                            StringaErrore_internal = ""
                        End Try

                        '
                        '*** Marca la funzione come conclusa positivamente 
                        '
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ' Zero also lands here, so a procedure that never assigns @Ritorno is
                            ' treated as failed.
                            ErroreFunzione_internal = True
                        End If

                        ' The description lookup runs for successful codes as well, so a success
                        ' also ends with a message text from StringaDescrizioneErrore35.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If

            'Chiude la connessione
            Connessione.Close()

        Else
            ' Connection failure: only the flag is set here; the message was stored by the catch
            ' around Open.
            ErroreFunzione_internal = True

        End If

    End Sub

End Class

Partial Public Class SP35

    ''' <summary>
    ''' Third variant with the same flow, bound to the
    ''' SPReopenATicketOnAnHardwareObjectInAWorkstationIOwn code. The three subs share no helper, so
    ''' a change to the parameters or the result handling has to be repeated in each to keep them
    ''' consistent.
    ''' </summary>
    Friend Sub SPReopenATicketOnAnHardwareObjectInAWorkstationIOwn350(ByVal NomeServer As String, _
                                                                      ByVal NomeDataBase As String, _
                                                                      ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                      ByVal SIDOrganizzazione As System.Guid, _
                                                                      ByVal SIDTipoChiamata As System.Guid, _
                                                                      ByVal AnnoRiferimento As Short, _
                                                                      ByVal NumeroChiamata As Integer, _
                                                                      ByVal TestoWorkinfo As String, _
                                                                      ByVal SwPublic As Boolean)

        Dim Connessione As SqlConnection

        Dim Comando As SqlCommand

        Dim ErroreConnessione As Boolean

        'Carica il nome della stored procedure
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPReopenATicketOnAnHardwareObjectInAWorkstationIOwn).NomeOggetto

        'Inizilizza la variabile che riceverà il numero di errore di ritorno da SQL Server
        ErroreFunzione_internal = False
        ' Starts at 0 so that every exit before execution reports code 0 rather than a previous
        ' call's code.
        NumeroErrore_internal = 0

        'Instanzia l'oggetto connessione e comando verso SQL Server
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        '
        '*** Verifica l'esistenza della stored procedure sul data base 
        '
        'Apre la connessione
        Try
            ' Opening is the first step that can fail; its exception text becomes the only error
            ' information for that case.
            Connessione.Open()
        Catch ExceptionSQL As Exception
            ErroreConnessione = True
            StringaErrore_internal = ExceptionSQL.Message
        End Try

        ' When this is False, ErroreFunzione_internal is still False from the reset above, and the
        ' next steps rely on that.
        If ErroreConnessione = False Then

            '
            '*** Verifica l'esistenza della stored procedure sul data base 
            '
            StringaSQL_internal = "Select * from Sysobjects"
            ' An empty result means the name is not a dbo object in this database, whatever its
            ' type.
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"

            'Carica il comando
            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' The procedure name is sent as a value, not spliced into the query text.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            'Esegue il comando
            Try
                ' A failure here sets the flag, which skips both the reader handling and the
                ' procedure call.
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ExceptionSQL As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ExceptionSQL.Message
            End Try

            If Not ErroreFunzione_internal Then
                ' The With block works on the reader stored in the shared field by the line above.
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Released before the stored procedure command reuses the connection.
                    .Close()
                End With
            End If

            '
            '*** Esegue la stored procedure
            '
            If Not ErroreFunzione_internal Then
                'Carica il comando
                Try
                    ' The procedure name confirmed above becomes the command text, now run as a
                    ' stored procedure rather than as SQL text.
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ExceptionSQL As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ExceptionSQL.Message
                End Try

                ' Only in this branch are parameters bound and the procedure executed.
                If Not ErroreFunzione_internal Then
                    'Imposta il parametro numero di errore
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ' Output direction lets the procedure's result code come back in this
                    ' parameter.
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'Imposta il parametro stringa di errore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Same 4000-character limit as in the other subs; a longer message from the
                    ' procedure arrives cut.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    'Imposta i parametri della stored procedure 
                    'Verifica la congruenza dei diritti di esecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' First of the seven input parameters, all set after the two output ones.
                    ' Their order does not matter, since binding is by name.
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    'Imposta il parametro Guid organizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    'Imposta il parametro Guid Tipo Chiamata
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    'Imposta il parametro AnnoRiferimento
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' SmallInt is the SQL type matching the Short AnnoRiferimento.
                    Comando.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    'Imposta il parametro NumeroChiamata
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    'Imposta il parametro TestoWorkinfo
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    'Imposta il parametro SwPublic
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    'Esegue il comando
                    Try
                        ' From here on, a thrown exception is the only way the 1001 code arises.
                        Comando.ExecuteNonQuery()
                    Catch ExceptionSQL As Exception
                        ErroreFunzione_internal = True
                        ' 1001 is positive, but the flag is already True, and the success test is
                        ' never reached on this path.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ExceptionSQL.Message
                    End Try

                    If Not ErroreFunzione_internal Then

                        'Verifica l'errore di ritorno
                        Try
                            ' Output values can be read only after execution; a failed read sets
                            ' -1 and is recorded without being rethrown.
                            NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
                        Catch ExceptionSQL As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ExceptionSQL.Message
                        End Try

                        'Verifica l'errore di ritorno
                        Try
                            ' Overwrites any exception text recorded by the read above whenever
                            ' @StringaErrore can be read.
                            StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
                        Catch ExceptionSQL As Exception
                            StringaErrore_internal = ""
                        End Try

                        '
                        '*** Marca la funzione come conclusa positivamente 
                        '
                        If NumeroErrore_internal > 0 Then
                            ' Success requires a code above zero: 1 succeeds, 0 does not.
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' Every code other than -1 and -2 takes its text from
                        ' StringaDescrizioneErrore35 for this procedure name, discarding the text
                        ' the procedure returned.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If

            'Chiude la connessione
            Connessione.Close()

        Else
            ' Only the failed-open path reaches here; NumeroErrore_internal is still 0 from the
            ' reset at the start.
            ErroreFunzione_internal = True

        End If

    End Sub

End Class
