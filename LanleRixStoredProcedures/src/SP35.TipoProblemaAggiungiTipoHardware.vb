' Wraps three stored procedures that share one fixed sequence: open a connection built from the
' server and database names, confirm the procedure exists in dbo under the name the schema gives
' for its object code, bind the output and input parameters, execute, and translate the return
' code. One procedure takes the organization, three problem-type identifiers and Postazione; the
' other two take the organization, one or two problem-type identifiers and hardware type,
' manufacturer and model identifiers. Results go back through shared fields of the partial class:
' ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal. Each call overwrites
' these fields, along with the command-name, SQL-text, reader and parameter scratch fields, so a
' caller must read them before the next call.
Imports LanleRix.Tabelle.Costanti
Imports LanleRix.Tabelle.Enumerazioni

Imports System.Data.SqlClient

Partial Public Class SP35


#Region "Parametri Vari"
#End Region

    Friend Sub SPTipoProblema3RimuoviPostazioneAutorizzata350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean _
                                             , ByVal SIDOrganizzazione As Guid _
                                             , ByVal TipoProblema1 As Guid _
                                             , ByVal TipoProblema2 As Guid _
                                             , ByVal TipoProblema3 As Guid _
                                             , ByVal Postazione As Guid _
                                             )
        ' The existence check and the call below both use this schema-supplied name. If the schema
        ' returns a name with no matching dbo object, the check reports the not-available resource
        ' message and no call is attempted.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema3RimuoviPostazioneAutorizzata).NomeOggetto

        ' These are reset first so that values from an earlier call on this instance are not left
        ' behind. StringaErrore_internal is not reset here, but every path below writes it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        ' Connessione starts False and is set True only when Open throws, so True means the
        ' connection failed, not that one exists.
        Dim Connessione As Boolean
        Dim Comando As SqlCommand

        Try
            ' A failure to open is caught rather than raised. Only the message is recorded here;
            ' the final Else branch sets the error flag, leaving NumeroErrore_internal at 0.
            ConnessioneSQL.Open()
        Catch ex As Exception
            Connessione = True
            StringaErrore_internal = ex.Message
        End Try

        If Connessione = False Then

            ' object_id returns NULL for an unknown name, so this query yields no rows when the
            ' procedure is absent from the database this connection reaches. The name is always
            ' wrapped as [dbo].[...], so only the dbo schema is searched.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                ' The reader is stored in the shared TabellaSQL_internal field. If ExecuteReader
                ' throws, the error flag skips both the row test and the procedure call.
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' HasRows only tells whether the object exists; no column is read. A missing
                    ' procedure yields the Procedura_non_disponibile_per_questa_versione resource
                    ' text, with NumeroErrore_internal still 0.
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' This Close is needed because a connection without multiple active result
                    ' sets allows only one open reader. With this reader left open, the
                    ' ExecuteNonQuery below would throw.
                    .Close()
                End With
            End If

            If ErroreFunzione_internal = False Then

                Try
                    ' The same open connection is reused. Comando is replaced, so the @NomeOggetto
                    ' parameter of the check does not carry over into the procedure call.
                    Comando = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then

                    ' @Ritorno and @StringaErrore are outputs the procedure fills. With
                    ' CommandType.StoredProcedure, SqlClient binds parameters by name, so each
                    ' name must match the procedure's declaration, while the order of these blocks
                    ' does not matter.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' An output NVarChar needs a non-zero Size, or SqlClient throws at execution.
                    ' The size also caps the returned message at 4000 characters.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' From here on, values are set through the collection by name. That entry is
                    ' the same object just returned into ParametroSQL_internal.
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema1

                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema2

                    NomeParametroSQL_internal = "@SIDTipoProblema3"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema3

                    NomeParametroSQL_internal = "@SIDPostazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = Postazione

                    Try
                        ' Any exception from execution lands here and sets NumeroErrore_internal
                        ' to 1001. ex.Message is kept unchanged because the translation step below
                        ' runs only when no error was flagged.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then
                        Try
                            ' Assigning the Object value to an Integer relies on implicit
                            ' conversion. A DBNull or non-numeric value throws and is recorded as
                            ' -1.
                            NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' This assignment always replaces StringaErrore_internal, so any
                            ' message stored by a failed @Ritorno read does not survive. If this
                            ' read also fails, the message becomes empty.
                            StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Only a positive code means success; zero and negative codes are errors.
                        ' Example: @Ritorno = 1 gives ErroreFunzione_internal False, while 0 or -3
                        ' gives True.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' For -1 and -2, the text read from @StringaErrore (or left from the read
                        ' step) is kept. Every other code, including successful positive ones,
                        ' gets the description StringaDescrizioneErrore35 returns for this
                        ' procedure name and code. Example: -2 keeps the procedure's text, while 5
                        ' or -3 gets the looked-up description.
                        If NumeroErrore_internal = -1 Or NumeroErrore_internal = -2 Then
                        Else
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If

                End If
            End If

            ' Reached on every path once Open succeeded, including a missing procedure, a failed
            ' command creation or a failed execution.
            ConnessioneSQL.Close()

        Else
            ' This is the only path where the connection never opened. The flag is set here
            ' because the earlier catch recorded only the message.
            ErroreFunzione_internal = True
        End If

    End Sub


    ''' <summary>
    ''' Calls the procedure registered under
    ''' CodiceOggetto35.SPTipoProblema1AggiungiTipoHardwareAutorizzato with the organization, the
    ''' first problem-type level and the three hardware identifiers. It follows the Postazione
    ''' routine step for step, differing only in the parameters bound.
    ''' </summary>
    Friend Sub SPTipoProblema1AggiungiTipoHardwareAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean _
                                            , ByVal SIDOrganizzazione As Guid _
                                            , ByVal TipoProblema1 As Guid _
                                            , ByVal TipoHardware As Guid _
                                            , ByVal ProduttoreHardware As Guid _
                                            , ByVal ModelloHardware As Guid _
                                            )
        ' Resolved before the existence check so both the check and the call use the same name.
        ' This assignment also overwrites the shared NomeComando_internal left by any previous
        ' routine.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema1AggiungiTipoHardwareAutorizzato).NomeOggetto
        '***************************************************************
        ' Routine che effettua l'assegnazione di un tipo hardware ad una tipologia di Problema.
        '***************************************************************

        ErroreFunzione_internal = False
        ' After the call, NumeroErrore_internal = 0 with the error flag set can mean either that
        ' the procedure never ran or that it returned 0. Only in the second case does the message
        ' come from StringaDescrizioneErrore35.
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Connessione As Boolean
        Dim Comando As SqlCommand

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ' Open failure: the message is kept, and the Else branch at the end raises the error
            ' flag.
            Connessione = True
            StringaErrore_internal = ex.Message
        End Try

        If Connessione = False Then

            ' Same dbo existence test as the first routine, parameterised with the resolved
            ' procedure name.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' A row means the procedure exists. Clearing the message here ensures an old
                    ' message cannot be reported after a later success.
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the stored-procedure command executes on
                    ' this connection.
                    .Close()
                End With
            End If

            If ErroreFunzione_internal = False Then

                Try
                    ' Errors while creating the command are recorded like the others and skip both
                    ' parameter binding and execution.
                    Comando = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then

                    ' The two outputs carry the procedure's return code and message. Their initial
                    ' values 0 and "" are what is sent in.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' The Boolean argument is passed through unchanged as a bit. This routine
                    ' applies no rights logic of its own.
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema1

                    ' The hardware type, manufacturer and model identifiers are passed as
                    ' UniqueIdentifier values. This routine does not validate them before the
                    ' call.
                    NomeParametroSQL_internal = "@SIDTipoHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoHardware

                    NomeParametroSQL_internal = "@SIDProduttoreHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ProduttoreHardware

                    NomeParametroSQL_internal = "@SIDModelloHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ModelloHardware

                    Try
                        ' Execution failure gives code 1001 and the raw exception text, skipping
                        ' the @Ritorno and @StringaErrore reads entirely.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then
                        Try
                            ' A DBNull return value cannot convert to Integer; it becomes -1,
                            ' which also keeps the message from @StringaErrore untranslated.
                            NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Success is decided solely by the sign of the return code. Any message
                        ' read from @StringaErrore plays no part in this decision.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' The empty Then branch intentionally preserves the procedure's text for
                        ' -1 and -2. All other codes are mapped to a description through
                        ' StringaDescrizioneErrore35.
                        If NumeroErrore_internal = -1 Or NumeroErrore_internal = -2 Then
                        Else
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If

                End If
            End If

            ' Closes the connection on every path after a successful Open, whatever the outcome of
            ' the check or execution.
            ConnessioneSQL.Close()

        Else
            ' Connection failure: the error flag is raised here with NumeroErrore_internal still
            ' 0.
            ErroreFunzione_internal = True
        End If

    End Sub


    Friend Sub SPTipoProblema2AggiungiTipoHardwareAutorizzato350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean _
                                            , ByVal SIDOrganizzazione As Guid _
                                            , ByVal TipoProblema1 As Guid _
                                            , ByVal TipoProblema2 As Guid _
                                            , ByVal TipoHardware As Guid _
                                            , ByVal ProduttoreHardware As Guid _
                                            , ByVal ModelloHardware As Guid _
                                            )
        ' The name comes from the schema object for this code, so the dbo check and the call
        ' always target the same procedure.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoProblema2AggiungiTipoHardwareAutorizzato).NomeOggetto
        '***************************************************************
        ' Routine che effettua l'assegnazione di un tipo hardware ad una tipologia di Problema.
        '***************************************************************

        ErroreFunzione_internal = False
        ' Reset so that a code from a previous routine cannot be mistaken for this call's result
        ' on the paths that never reach the procedure.
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim Connessione As Boolean
        Dim Comando As SqlCommand

        Try
            ' Connection errors are swallowed into StringaErrore_internal. Nothing is thrown to
            ' the caller, which must inspect the shared fields.
            ConnessioneSQL.Open()
        Catch ex As Exception
            Connessione = True
            StringaErrore_internal = ex.Message
        End Try

        If Connessione = False Then

            ' Verifies the procedure exists before calling it, so a database lacking it reports
            ' the resource message instead of an SQL execution error.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL_internal, ConnessioneSQL)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                ' If the lookup itself throws, the error flag skips both the row test and the
                ' procedure call.
                TabellaSQL_internal = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' An empty result means object_id found nothing. That becomes an error with
                    ' the not-available resource message and NumeroErrore_internal left at 0.
                    If .HasRows = True Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed inside the With block on both branches, so the connection is free for
                    ' the procedure call.
                    .Close()
                End With
            End If

            If ErroreFunzione_internal = False Then

                Try
                    ' A fresh command is used so the check's parameter is not sent to the
                    ' procedure.
                    Comando = New SqlCommand(NomeComando_internal, ConnessioneSQL)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then

                    ' The output parameters are declared before the inputs. Because binding is by
                    ' name, this order has no effect on the call.
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Without this size, SqlClient rejects the variable-length output parameter
                    ' when the command runs.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    ' Both problem-type levels are sent. TipoProblema1 and TipoProblema2 go to
                    ' separate named parameters, so swapping the arguments would swap what the
                    ' procedure receives.
                    NomeParametroSQL_internal = "@SIDTipoProblema1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema1

                    NomeParametroSQL_internal = "@SIDTipoProblema2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoProblema2

                    NomeParametroSQL_internal = "@SIDTipoHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = TipoHardware

                    NomeParametroSQL_internal = "@SIDProduttoreHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ProduttoreHardware

                    ' The model identifier is the last input; every input here is a non-nullable
                    ' Guid or Boolean, so no parameter is sent as NULL.
                    NomeParametroSQL_internal = "@SIDModelloHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = ModelloHardware

                    Try
                        ' On an exception, 1001 and ex.Message are final for this call, because
                        ' the result-reading block below requires the flag to be False.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then
                        Try
                            ' The return code is read only after a successful execution. A
                            ' conversion failure yields -1 together with the exception text.
                            NumeroErrore_internal = Comando.Parameters("@Ritorno").Value
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' Overwrites any message from the previous step. Falls back to an
                            ' empty string if the output cannot be read as text.
                            StringaErrore_internal = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Positive codes are success, and anything else is an error. Example: a
                        ' return of 2 clears the flag, while 0 sets it.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If
                        ' Codes -1 and -2 keep the text read from @StringaErrore. Other codes are
                        ' looked up by procedure name and number; for example, -5 is replaced by
                        ' StringaDescrizioneErrore35's description for this procedure and -5.
                        If NumeroErrore_internal = -1 Or NumeroErrore_internal = -2 Then
                        Else
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If

                End If
            End If

            ' Every path that opened the connection ends here, so the connection is closed whether
            ' or not the procedure ran.
            ConnessioneSQL.Close()

        Else
            ' Reached only when Open failed; the error text was already stored by the catch block.
            ErroreFunzione_internal = True
        End If

    End Sub



End Class
