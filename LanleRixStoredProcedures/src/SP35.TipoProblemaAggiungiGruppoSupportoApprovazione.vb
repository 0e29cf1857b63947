' Each method calls one stored procedure whose name is looked up by object code in
' Schema_internal, passing an organization id, one to three problem-type ids, two
' support-group-type ids and a support-group id. All three methods follow the same fixed sequence:
' resolve the name, open a connection, confirm the object exists through sysobjects, bind two
' output parameters and the caller's ids, execute, then turn the returned code into a success flag
' and a message. Nothing is returned directly. The outcome is left in the class-level fields
' NomeComando_internal, ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal,
' which each method assigns on every path. A caller must therefore read those fields right after
' one call and before making another call on the same instance.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "Dichiarazione variabili"

    'Property procedure

    'Generica

    'Oggetti

    'Stringhe

#End Region

#Region "Stored Procedure"


    ''' <summary>
    ''' Calls the procedure stored under SPTipoProblema3RimuoviGruppoSupportoAutorizzatoChiusura and
    ''' is the only method here that passes all three problem-type ids. On exit,
    ''' ErroreFunzione_internal is False only when the procedure ran and reported a positive code.
    ''' StringaErrore_internal then holds one of three things: an exception message, the
    ''' unavailability resource text, or the description built from the code.
    ''' </summary>
    Friend Sub SPTipoProblema3RimuoviGruppoSupportoAutorizzatoChiusura350(ByVal NomeServer As String, ByVal NomeDataBase As String, _
                                                                          ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, _
                                                                          ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, _
                                                                          ByVal SIDTipoProblema3 As Guid, _
                                                                          ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, _
                                                                          ByVal SIDGruppoSupporto As Guid)


        ' Both commands below are held in this one variable. The existence-check command is
        ' replaced by the stored-procedure command, so the parameters of one never end up on the
        ' other.
        Dim MyCommand As SqlCommand
        Dim MyConnection As SqlConnection
        ' Defaults to False and is set only when Open throws. It alone decides whether any
        ' database work, and the final Close, happen.
        Dim ErroreConnessione As Boolean


        'Inizializzo la procedura
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3RimuoviGruppoSupportoAutorizzatoChiusura).NomeOggetto
        ' Cleared first because every later step tests this flag for False. A True left over from
        ' an earlier call on the same instance would otherwise skip all the work.
        ErroreFunzione_internal = False
        ' Stays 0 on every exit that happens before execution: a connection failure, a missing
        ' procedure or a command creation error. A procedure that itself returns 0 also ends with
        ' 0 here.
        NumeroErrore_internal = 0

        'Apro la connessione al server
        MyConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        'Tento la connessione
        Try
            ' Failures such as an unreachable server, bad credentials or an unknown database are
            ' caught, so this method does not throw to its caller for them. Only the exception
            ' text is kept.
            MyConnection.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        'Provo ad eseguire la stored procedure
        If ErroreConnessione = False Then

            'Controllo l'esistenza della Stored Procedure
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id gives the id of the named object in the current database, or NULL when
            ' there is none. The query therefore returns a row exactly when the procedure is
            ' installed. For example, a database that lacks it yields no rows.
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            MyCommand = New SqlCommand(StringaSQL_internal, MyConnection)
            ' The name is sent as a parameter, wrapped in brackets and prefixed with dbo. It
            ' resolves as one identifier even if it contains spaces, and the check passes only for
            ' a procedure in the dbo schema.
            MyCommand.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                ' If this query throws, TabellaSQL_internal keeps whatever reader it held before.
                ' The flag set in the Catch keeps the With block below from using that reader.
                TabellaSQL_internal = MyCommand.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' Only the presence of a row matters, so no column is read.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' A missing procedure is reported with a resource text rather than a code,
                        ' and NumeroErrore_internal stays 0.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader has to be closed before the stored procedure runs. A
                    ' SqlConnection without multiple active result sets allows only one open
                    ' reader, so ExecuteNonQuery would throw otherwise.
                    .Close()
                End With
            End If

            'Creo il comando
            If ErroreFunzione_internal = False Then
                Try
                    MyCommand = New SqlCommand(NomeComando_internal, MyConnection)
                    ' With CommandType.StoredProcedure, the command text is taken as the procedure
                    ' name and parameters are bound by name. Every name added below must therefore
                    ' match a parameter the procedure declares.
                    MyCommand.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                'Creo i parametri
                If ErroreFunzione_internal = False Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' @Ritorno is added with Output direction, not ReturnValue. The procedure must
                    ' declare it as OUTPUT and assign it, and any RETURN value the procedure
                    ' produces is not read.
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit Size or execution
                    ' fails. 4000 is the longest non-MAX nvarchar, so a longer message from the
                    ' procedure would come back cut to 4000 characters.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Each parameter is first added with its type, then given its value through
                    ' the collection indexer, which returns the same parameter object just added.
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    ' Guids are sent as UniqueIdentifier. The order in which parameters are added
                    ' does not affect the call, because stored-procedure parameters are bound by
                    ' name.
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1
                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2
                    NomeParametroSQL_internal = "@SIDTipoProblema3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema3
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2
                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                    'Eseguo la stored procedure
                    Try
                        ' A SQL error raised by the procedure, a timeout or a parameter it does
                        ' not accept shows up here as an exception. It is recorded with the fixed
                        ' code 1001 and its own message. The code-reading branch below is then
                        ' skipped, so that message is not replaced by a description.
                        MyCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    'Controllo il codice di errore
                    If ErroreFunzione_internal = False Then

                        'Leggo il codice di ritorno
                        Try
                            ' CInt throws when @Ritorno comes back as DBNull, that is, when the
                            ' procedure never assigned it. That case is mapped to -1, which counts
                            ' as a failure below.
                            NumeroErrore_internal = CInt(MyCommand.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            ' The @StringaErrore read just below overwrites this text. With -1,
                            ' the caller therefore sees either the procedure's own text or an
                            ' empty string.
                            StringaErrore_internal = ex.Message
                        End Try

                        Try
                            ' The procedure's own text survives only when the code is -1 or -2.
                            ' For any other code it is replaced a few lines below.
                            StringaErrore_internal = CStr(MyCommand.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Only a positive code means success. For example, @Ritorno = 1 leaves
                        ' ErroreFunzione_internal False, while 0 or any negative value, including
                        ' the -1 set above, makes it True.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' For -1 and -2 the text already in StringaErrore_internal is kept. Every
                        ' other code, whether success or failure, is turned into a description
                        ' keyed by procedure name and code; for example, 1 yields the description
                        ' for code 1 of this procedure.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            ' CType to CodiciErrore35 accepts any Integer, even one with no named
                            ' member, so unknown codes still reach StringaDescrizioneErrore35.
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' Reached on every path where Open succeeded, including all the error branches, since
            ' none of them leaves the method early.
            MyConnection.Close()
        Else
            ' After a failed Open, the existence check and execution are skipped. The connection's
            ' exception text is already in StringaErrore_internal and NumeroErrore_internal is 0.
            ErroreFunzione_internal = True
        End If

    End Sub

    Friend Sub SPTipoProblema1AggiungiGruppoSupportoAutorizzatoApprovazione350(ByVal NomeServer As String, ByVal NomeDataBase As String, _
                                                                ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, _
                                                                ByVal SIDTipoProblema1 As Guid, _
                                                                ByVal SIDTipoGruppoSupporto1 As Guid, _
                                                                ByVal SIDTipoGruppoSupporto2 As Guid, _
                                                                ByVal SIDGruppoSupporto As Guid)


        Dim MyCommand As SqlCommand
        Dim MyConnection As SqlConnection
        Dim ErroreConnessione As Boolean


        'Inizializzo la procedura
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1AggiungiGruppoSupportoAutorizzatoApprovazione).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        'Apro la connessione al server
        MyConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        'Tento la connessione
        Try
            MyConnection.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        'Provo ad eseguire la stored procedure
        If ErroreConnessione = False Then

            'Controllo l'esistenza della Stored Procedure
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            MyCommand = New SqlCommand(StringaSQL_internal, MyConnection)
            ' If the schema maps this code to a name the database does not contain, the check
            ' fails with the unavailability text rather than an execution exception with code
            ' 1001.
            MyCommand.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = MyCommand.ExecuteReader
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
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            'Creo il comando
            If ErroreFunzione_internal = False Then
                Try
                    MyCommand = New SqlCommand(NomeComando_internal, MyConnection)
                    MyCommand.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                'Creo i parametri
                If ErroreFunzione_internal = False Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' Output values become readable only after ExecuteNonQuery returns. The values
                    ' set before execution are overwritten by whatever the procedure assigns.
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Only the top-level problem-type id is bound. The procedure receives no
                    ' second or third level.
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2
                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                    'Eseguo la stored procedure
                    Try
                        ' A failure here sets code 1001 and keeps the exception text. Because
                        ' ErroreFunzione_internal is then True, the code-reading branch is
                        ' skipped.
                        MyCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    'Controllo il codice di errore
                    If ErroreFunzione_internal = False Then

                        'Leggo il codice di ritorno
                        Try
                            NumeroErrore_internal = CInt(MyCommand.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try

                        Try
                            StringaErrore_internal = CStr(MyCommand.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' For example, if the procedure returns -5, ErroreFunzione_internal
                        ' becomes True. Since -5 is neither -1 nor -2, the message becomes the
                        ' description for -5.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' Closing here returns the connection in both outcomes: after a successful execution
            ' and after any error caught above.
            MyConnection.Close()
        Else
            ErroreFunzione_internal = True
        End If

    End Sub

    ''' <summary>
    ''' Follows the same sequence again, calling the procedure stored under
    ''' SPTipoProblema2AggiungiGruppoSupportoAutorizzatoApprovazione. It passes the first two
    ''' problem-type ids, one more than the single-level method and one fewer than the removal
    ''' method.
    ''' </summary>
    Friend Sub SPTipoProblema2AggiungiGruppoSupportoAutorizzatoApprovazione350(ByVal NomeServer As String, ByVal NomeDataBase As String, _
                                                                  ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, _
                                                                  ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, _
                                                                  ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, _
                                                                  ByVal SIDGruppoSupporto As Guid)


        Dim MyCommand As SqlCommand
        Dim MyConnection As SqlConnection
        Dim ErroreConnessione As Boolean


        'Inizializzo la procedura
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2AggiungiGruppoSupportoAutorizzatoApprovazione).NomeOggetto
        ErroreFunzione_internal = False
        ' Reset so that a code left from an earlier call, such as 1001, cannot appear as the
        ' result of this one.
        NumeroErrore_internal = 0

        'Apro la connessione al server
        MyConnection = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        'Tento la connessione
        Try
            MyConnection.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        'Provo ad eseguire la stored procedure
        If ErroreConnessione = False Then

            'Controllo l'esistenza della Stored Procedure
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            MyCommand = New SqlCommand(StringaSQL_internal, MyConnection)
            ' The same dbo-bracketed lookup as in the other methods, so this procedure also has to
            ' live in the dbo schema to be found.
            MyCommand.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = MyCommand.ExecuteReader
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
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed whether or not a row was found. The connection is free again for the
                    ' stored-procedure command, or for the Close at the end when the check fails.
                    .Close()
                End With
            End If

            'Creo il comando
            If ErroreFunzione_internal = False Then
                Try
                    MyCommand = New SqlCommand(NomeComando_internal, MyConnection)
                    MyCommand.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                'Creo i parametri
                If ErroreFunzione_internal = False Then
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema1
                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' @SIDTipoProblema2 is bound here alongside @SIDTipoProblema1, while
                    ' @SIDTipoProblema3 is not sent.
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoProblema2
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2
                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto

                    'Eseguo la stored procedure
                    Try
                        MyCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' In this file, 1001 is assigned only when ExecuteNonQuery throws. A
                        ' procedure returning 1001 would instead go through the description lookup
                        ' below.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    'Controllo il codice di errore
                    If ErroreFunzione_internal = False Then

                        'Leggo il codice di ritorno
                        Try
                            NumeroErrore_internal = CInt(MyCommand.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try

                        Try
                            ' This read is attempted even if reading @Ritorno failed, so the
                            ' procedure's text is still captured for the -1 case.
                            StringaErrore_internal = CStr(MyCommand.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' For example, if the procedure sets @Ritorno = -2 and some text,
                        ' ErroreFunzione_internal is True and the text stays exactly as the
                        ' procedure wrote it.
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            MyConnection.Close()
        Else
            ' A connection failure is reported through the same fields as a procedure error. A
            ' caller checks ErroreFunzione_internal first, then reads StringaErrore_internal for
            ' the reason.
            ErroreFunzione_internal = True
        End If

    End Sub

#End Region

End Class
