' Calls SQL Server stored procedures that create, modify or delete Flag3 records and create or
' modify Flag1Hardware records for one organisation, each identified by Guid values. Every method
' runs the same sequence: read the procedure name from Schema, open a new connection, check that
' the procedure exists under dbo, call it by name with an output @Ritorno code, then turn that
' code into a message. The Flag3 methods ending in 300 choose the message from a fixed Select Case
' over resource strings. The 303 methods and the Flag1Hardware method also read an output
' @StringaErrore and, for every code except -1 and -2, replace it with StringaDescrizioneErrore30.
' No method returns a value: each leaves its outcome in the fields ErroreFunzione, NumeroErrore
' and StringaErrore and also overwrites NomeComando, StringaSQL, TabellaSQL and the parameter
' fields, so a caller must read the outcome before making the next call.
Partial Public Class SP30

    ''' <summary>
    ''' Creates or modifies a Flag3 of an organisation and maps the returned code to a resource
    ''' message here. Results are left in ErroreFunzione, NumeroErrore and StringaErrore.
    ''' </summary>
    Friend Sub SPFlag3CreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Flag3 As System.Guid, Descrizione As String)
        ' The name is looked up again on each call. It serves as the value for the existence
        ' check, as the command text for the call and inside the Case Else message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag3CreaOModifica).NomeOggetto

        ' Both fields are reset at entry so that values from an earlier call do not carry over.
        ' StringaErrore is not cleared here, but every path below assigns it before the method
        ' returns.
        ErroreFunzione = False

        NumeroErrore = 0

        ' This local flag covers only the open step. Later steps record failure in ErroreFunzione,
        ' which is why the final Else copies the failure there.
        Dim errore As Boolean

        Dim MyCn As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim MyCmd As SqlClient.SqlCommand

        Try
            MyCn.Open()
        Catch ex As Exception
            ' A failed open skips every later step. ErroreFunzione is set at the end, and
            ' StringaErrore keeps the exception text.
            errore = True
            StringaErrore = ex.Message
        End Try

        If errore = False Then

            'verifica presenza comando
            StringaSQL = "Select * from Sysobjects"
            ' The name is bracketed by QUOTENAME and looked up under dbo only, so a procedure in
            ' another schema counts as missing.
            StringaSQL += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

            MyCmd = New SqlClient.SqlCommand(StringaSQL, MyCn)
            ' 128 matches the sysname length. Nothing becomes an empty name, which resolves to no
            ' object and so to the "not available for this version" message.
            MyCmd.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 128).Value = If(NomeComando, "")

            Try
                ' The check only asks whether any row comes back; the Sysobjects columns are never
                ' read.
                TabellaSQL = MyCmd.ExecuteReader

            Catch ex As Exception

                ' From this step on, failure is written straight to ErroreFunzione, because that
                ' is the flag each later gate tests.
                ErroreFunzione = True
                StringaErrore = ex.Message

            End Try

            ' The same gate comes before each later step. The first step that fails sets
            ' ErroreFunzione, every later block is skipped, and StringaErrore keeps that step's
            ' message.
            If ErroreFunzione = False Then

                With TabellaSQL

                    ' object_id yields NULL for a name that does not exist, and id = NULL matches
                    ' no row, so an empty reader means the procedure is absent.
                    If .HasRows = True Then
                        ' This clears text left by an earlier call. On success it is overwritten
                        ' later by the message chosen after the procedure runs.
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' NumeroErrore stays 0 on this path, so the caller sees ErroreFunzione
                        ' True, code 0 and this message.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' The reader must be closed before the procedure runs, because the same
                    ' connection allows one open reader at a time.
                    .Close()

                End With

            End If

            If ErroreFunzione = False Then

                Try

                    ' MyCmd is reused for the call itself. The lookup command is no longer needed
                    ' once its reader has been closed.
                    MyCmd = New SqlClient.SqlCommand(NomeComando, MyCn)
                    ' With StoredProcedure, SqlClient binds parameters by name. The order of the
                    ' Add calls below therefore does not have to follow the procedure's
                    ' declaration, but every name must match one that the procedure declares.
                    MyCmd.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione = True
                    StringaErrore = ex.Message

                End Try

                If ErroreFunzione = False Then

                    ' @Ritorno is an ordinary output parameter, not the procedure's RETURN value,
                    ' so the procedure must declare it as OUTPUT and assign the code to it.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int

                    ' ParametroSQL, NomeParametroSQL and TipoParametroSQL are reused for each
                    ' parameter in turn. When the method returns, they still describe the last
                    ' parameter added.
                    ParametroSQL = MyCmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ' Sent in as 0 and read back after the call. A procedure that never sets it
                    ' returns 0, which falls to Case Else as an unspecified error ending in "(name
                    ' [0])".
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = MyCmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ' Guid is a value type, so this parameter always carries a value and is never
                    ' sent as NULL.
                    MyCmd.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDFlag3"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = MyCmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    MyCmd.Parameters(NomeParametroSQL).Value = Flag3

                    NomeParametroSQL = "@DescrizioneFlag3"
                    ' Sent as non-Unicode VarChar, with its size taken from the value. A Nothing
                    ' Descrizione leaves the parameter without a value, and SqlClient then does
                    ' not send it.
                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = MyCmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    MyCmd.Parameters(NomeParametroSQL).Value = Descrizione


                    Try
                        ' An error reported by the server while the procedure runs, or a lost
                        ' connection, surfaces here as an exception and skips the code mapping
                        ' entirely.
                        MyCmd.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 lies outside the codes the procedure returns, so callers can tell
                        ' an exception from a returned code.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then

                        ' The Object value is converted implicitly to the numeric field. For
                        ' example, a return of 2 gives ErroreFunzione False with the "modified"
                        ' message, and -5 gives True with the read-only organisation message.
                        NumeroErrore = MyCmd.Parameters("@Ritorno").Value

                        ' Any positive code counts as success, whatever message the Select Case
                        ' below picks for it.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' -1 and -2 map to the same message, so a caller can tell them apart only
                        ' by NumeroErrore, not by the text.
                        Select Case NumeroErrore

                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case -2
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            ' For this procedure -7 means the object does not exist. The delete
                            ' procedures use -9 for that and -7 for a flag still in use.
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            Case Else
                                ' Unknown codes keep the command name and number in the text. For
                                ' example, -10 gives "... (name [-10])".
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                        End Select


                    End If

                End If

            End If

            ' Reached only when the open succeeded; the failed-open path has no connection to
            ' close.
            MyCn.Close()

        Else

            ' NumeroErrore stays 0 here, as it does when the procedure is missing. Only
            ' StringaErrore, which holds the exception text from the open, tells the two cases
            ' apart.
            ErroreFunzione = True


        End If

    End Sub
    Friend Sub SPFlag3CreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Flag3 As System.Guid, Descrizione As String)
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag3CreaOModifica).NomeOggetto

        ErroreFunzione = False

        NumeroErrore = 0

        Dim errore As Boolean

        Dim MyCn As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim MyCmd As SqlClient.SqlCommand

        Try
            MyCn.Open()
        Catch ex As Exception
            errore = True
            StringaErrore = ex.Message
        End Try

        If errore = False Then

            'verifica presenza comando
            StringaSQL = "Select * from Sysobjects"
            ' The procedure name travels as a parameter and is treated only as an identifier
            ' inside QUOTENAME; it is never joined into the SQL text.
            StringaSQL += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

            MyCmd = New SqlClient.SqlCommand(StringaSQL, MyCn)
            MyCmd.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 128).Value = If(NomeComando, "")

            Try
                ' If this throws, the With block below is skipped because ErroreFunzione is
                ' already True.
                TabellaSQL = MyCmd.ExecuteReader

            Catch ex As Exception

                ErroreFunzione = True
                StringaErrore = ex.Message

            End Try

            If ErroreFunzione = False Then

                With TabellaSQL

                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Closed before the procedure runs on the same connection, as in the 300
                    ' method.
                    .Close()

                End With

            End If

            If ErroreFunzione = False Then

                Try

                    MyCmd = New SqlClient.SqlCommand(NomeComando, MyCn)
                    MyCmd.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione = True
                    StringaErrore = ex.Message

                End Try

                If ErroreFunzione = False Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int

                    ParametroSQL = MyCmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    ' NVarChar keeps the returned message as Unicode, unlike the VarChar used for
                    ' the description that is sent in.
                    TipoParametroSQL = SqlDbType.NVarChar

                    ParametroSQL = MyCmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ' A variable-length output parameter needs an explicit Size. 4000 is the
                    ' largest non-MAX nvarchar length.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = MyCmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    MyCmd.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDFlag3"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = MyCmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    MyCmd.Parameters(NomeParametroSQL).Value = Flag3

                    NomeParametroSQL = "@DescrizioneFlag3"
                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = MyCmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    MyCmd.Parameters(NomeParametroSQL).Value = Descrizione


                    Try
                        ' The exception path matches the 300 method: code 1001 and the exception
                        ' text, and @StringaErrore is never read.
                        MyCmd.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then

                        ' For example, a return of -1 with server text "x" leaves ErroreFunzione
                        ' True and StringaErrore "x". A return of 1 leaves ErroreFunzione False
                        ' and StringaErrore set to the text from StringaDescrizioneErrore30.
                        NumeroErrore = MyCmd.Parameters("@Ritorno").Value

                        Try
                            ' A NULL from the server arrives as DBNull, which does not convert to
                            ' String. The catch turns that case into empty text.
                            StringaErrore = MyCmd.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' A code of 0 counts as failure here as well, so an @Ritorno that is never
                        ' set ends as an error.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' For -1 and -2 the procedure's own text is kept. Every other code,
                        ' success included, is replaced by StringaDescrizioneErrore30: a return of
                        ' 2 gives the looked-up description, while -1 keeps the server text.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            ' The lookup receives the procedure name and the code, and its result
                            ' replaces the server text completely.
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)

                        End If

                    End If

                End If

            End If

            ' By this point the reader from the existence check has been closed on every path that
            ' opened it.
            MyCn.Close()

        Else

            ErroreFunzione = True


        End If

    End Sub

    ''' <summary>
    ''' Deletes a Flag3 of an organisation. It sends no description, and it maps return codes with
    ''' its own table, which differs from the create table.
    ''' </summary>
    Friend Sub SPFlag3Elimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Flag As System.Guid)
        ' This uses the delete procedure's code, so its existence is checked separately from the
        ' create procedure; one can be present while the other is missing.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag3Elimina).NomeOggetto

        ErroreFunzione = False

        NumeroErrore = 0

        Dim errore As Boolean

        Dim MyCn As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim MyCmd As SqlClient.SqlCommand

        Try
            MyCn.Open()
        Catch ex As Exception
            errore = True
            StringaErrore = ex.Message
        End Try

        If errore = False Then

            'verifica presenza comando
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

            MyCmd = New SqlClient.SqlCommand(StringaSQL, MyCn)
            MyCmd.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 128).Value = If(NomeComando, "")

            Try
                TabellaSQL = MyCmd.ExecuteReader

            Catch ex As Exception

                ErroreFunzione = True
                StringaErrore = ex.Message

            End Try

            If ErroreFunzione = False Then

                With TabellaSQL

                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Closed before the procedure runs on the same connection.
                    .Close()

                End With

            End If

            If ErroreFunzione = False Then

                Try

                    MyCmd = New SqlClient.SqlCommand(NomeComando, MyCn)
                    MyCmd.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione = True
                    StringaErrore = ex.Message

                End Try

                If ErroreFunzione = False Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int

                    ParametroSQL = MyCmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = MyCmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    MyCmd.Parameters(NomeParametroSQL).Value = Organizzazione

                    ' The parameter is named @SIDFlag3 even though the argument is called Flag,
                    ' because the name must match the delete procedure's declaration.
                    NomeParametroSQL = "@SIDFlag3"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = MyCmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    MyCmd.Parameters(NomeParametroSQL).Value = Flag


                    Try
                        MyCmd.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then

                        ' For example, -7 gives ErroreFunzione True and the message that the
                        ' object is assigned to a service call, whereas the create method reads -7
                        ' as a missing object.
                        NumeroErrore = MyCmd.Parameters("@Ritorno").Value

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Only 1 has a success message here. There is no Case 2, so a return of 2
                        ' counts as success but gets the unspecified-error text.
                        Select Case NumeroErrore

                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            ' -2 has no case of its own in this table, so it falls to Case Else.
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            ' The delete codes differ from the create ones. -9 means the object
                            ' does not exist, -8 means removing its components from the
                            ' QueryRentador tables failed, and -7 means the flag is assigned to at
                            ' least one service call.
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Errori_durante_la_rimozione_dei_componenti_dalle_tabelle_QueryRentador
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            Case Else
                                ' For example, a return of -2 gives the unspecified-error text
                                ' followed by the procedure name and [-2].
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                        End Select


                    End If

                End If

            End If

            MyCn.Close()

        Else

            ErroreFunzione = True


        End If

    End Sub
    ''' <summary>
    ''' Delete variant that also reads the procedure's own message. It has no Select Case, so the
    ''' delete-specific codes are turned into text only by StringaDescrizioneErrore30.
    ''' </summary>
    Friend Sub SPFlag3Elimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Flag As System.Guid)
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag3Elimina).NomeOggetto

        ErroreFunzione = False

        NumeroErrore = 0

        Dim errore As Boolean

        Dim MyCn As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim MyCmd As SqlClient.SqlCommand

        Try
            MyCn.Open()
        Catch ex As Exception
            errore = True
            StringaErrore = ex.Message
        End Try

        If errore = False Then

            'verifica presenza comando
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

            MyCmd = New SqlClient.SqlCommand(StringaSQL, MyCn)
            MyCmd.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 128).Value = If(NomeComando, "")

            Try
                TabellaSQL = MyCmd.ExecuteReader

            Catch ex As Exception

                ErroreFunzione = True
                StringaErrore = ex.Message

            End Try

            If ErroreFunzione = False Then

                With TabellaSQL

                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Closed before the procedure runs on the same connection.
                    .Close()

                End With

            End If

            If ErroreFunzione = False Then

                Try

                    MyCmd = New SqlClient.SqlCommand(NomeComando, MyCn)
                    MyCmd.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione = True
                    StringaErrore = ex.Message

                End Try

                If ErroreFunzione = False Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int

                    ParametroSQL = MyCmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar

                    ParametroSQL = MyCmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ' Needs the same explicit Size as any variable-length output parameter.
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = MyCmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    MyCmd.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDFlag3"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = MyCmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    MyCmd.Parameters(NomeParametroSQL).Value = Flag


                    Try
                        MyCmd.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then

                        ' For example, with -7 the server text is discarded and the message comes
                        ' from StringaDescrizioneErrore30. Apart from the code, the only context
                        ' that call receives is the delete procedure's name.
                        NumeroErrore = MyCmd.Parameters("@Ritorno").Value

                        Try
                            ' DBNull from the server fails the String conversion and becomes empty
                            ' text.
                            StringaErrore = MyCmd.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Only -1 and -2 keep the server text; every other code is replaced by the
                        ' looked-up description.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)

                        End If


                    End If

                End If

            End If

            MyCn.Close()

        Else

            ErroreFunzione = True


        End If

    End Sub
    Friend Sub SPFlag1HardwareCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Flag As System.Guid, ByVal Descrizione As String)
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPFlag1HardwareCreaOModifica).NomeOggetto

        ErroreFunzione = False

        NumeroErrore = 0

        Dim errore As Boolean

        Dim MyCn As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim MyCmd As SqlClient.SqlCommand

        Try
            MyCn.Open()
        Catch ex As Exception
            errore = True
            StringaErrore = ex.Message
        End Try

        If errore = False Then

            'verifica presenza comando
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"

            MyCmd = New SqlClient.SqlCommand(StringaSQL, MyCn)
            MyCmd.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 128).Value = If(NomeComando, "")

            Try
                TabellaSQL = MyCmd.ExecuteReader

            Catch ex As Exception

                ErroreFunzione = True
                StringaErrore = ex.Message

            End Try

            If ErroreFunzione = False Then

                With TabellaSQL

                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Closed before the procedure runs on the same connection.
                    .Close()

                End With

            End If

            If ErroreFunzione = False Then

                Try

                    MyCmd = New SqlClient.SqlCommand(NomeComando, MyCn)
                    MyCmd.CommandType = CommandType.StoredProcedure

                Catch ex As Exception

                    ErroreFunzione = True
                    StringaErrore = ex.Message

                End Try

                If ErroreFunzione = False Then

                    ' The code and message output parameters are declared exactly as in the 303
                    ' methods, so the same reading rules apply after the call.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int

                    ParametroSQL = MyCmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar

                    ParametroSQL = MyCmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = MyCmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    MyCmd.Parameters(NomeParametroSQL).Value = Organizzazione

                    ' These names differ from the Flag3 ones and must match the parameters
                    ' declared by this procedure.
                    NomeParametroSQL = "@SIDFlag1Hardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier

                    ParametroSQL = MyCmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    MyCmd.Parameters(NomeParametroSQL).Value = Flag

                    NomeParametroSQL = "@DescrizioneFlag1Hardware"
                    TipoParametroSQL = SqlDbType.VarChar

                    ParametroSQL = MyCmd.Parameters.Add(NomeParametroSQL, TipoParametroSQL)

                    ' Sent as non-Unicode VarChar. A Nothing Descrizione leaves the parameter
                    ' without a value, so it is not sent.
                    MyCmd.Parameters(NomeParametroSQL).Value = Descrizione

                    Try
                        MyCmd.ExecuteNonQuery()

                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks an exception raised by the call, distinct from any code the
                        ' procedure returns.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then

                        ' For example, a return of 1 leaves ErroreFunzione False and StringaErrore
                        ' set to what StringaDescrizioneErrore30 returns for this procedure's name
                        ' and code 1.
                        NumeroErrore = MyCmd.Parameters("@Ritorno").Value

                        Try
                            StringaErrore = MyCmd.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' For -1 and -2, StringaErrore holds whatever the procedure returned,
                        ' which is empty text when it returned NULL.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If


                    End If

                End If

            End If

            ' Reached only after a successful open.
            MyCn.Close()

        Else

            ' As in the other methods, this path leaves NumeroErrore at 0, and StringaErrore holds
            ' the text from the failed open.
            ErroreFunzione = True


        End If

    End Sub

End Class
