' Each method runs one stored procedure on a SQL Server database and leaves its outcome in fields
' shared across the partial class: ErroreFunzione, NumeroErrore and StringaErrore. Every method
' follows the same sequence. It resolves the procedure name from Schema, opens a connection built
' by StringaConnessione, and confirms the procedure exists in sysobjects before calling it. It
' then binds two output parameters (@Ritorno and @StringaErrore) and the inputs, executes, and
' turns the returned code into a message. The 300 variants pick messages with a local Select Case,
' while the 303 variants pass the code to FunzioniComuni30.StringaDescrizioneErrore30. Callers
' must read the three result fields right after the call, because the next call resets and
' overwrites them.
Imports System.Data.SqlClient

Partial Public Class SP30

    ' Struttura generale.

    ' Variabili comuni.

#Region "Procedure del DataBase"


#Region "Versione 3.0.0"

    ''' <summary>
    ''' Removes the modification log of one call, identified by organization, year and call number,
    ''' through the stored procedure registered as SPChiamataLogModificheElimina. The result is
    ''' reported only through the shared fields: ErroreFunzione False means success, and
    ''' NumeroErrore with StringaErrore describe the outcome.
    ''' </summary>
    Friend Sub SPChiamataLogModificheElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Anno As Short, ByVal Numero As Integer)

        ' NomeComando is used three times: for the existence check, as the command text, and in
        ' the fallback error text. Resetting ErroreFunzione and NumeroErrore here stops the result
        ' of a previous call from leaking into this one.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataLogModificheElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ' A new connection is created per call and is closed only at the end of the branch where
        ' Open succeeded.
        Dim DBT As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim Errore As Boolean
        Dim DBC As SqlClient.SqlCommand

        Try
            DBT.Open()
        Catch ex As Exception
            ' An Open failure is recorded in the local Errore, not in ErroreFunzione. The outer
            ' Else then sets ErroreFunzione, so NumeroErrore stays 0 and StringaErrore holds the
            ' exception message.
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Not Errore Then


            ' Controllo l'esistenza delle stored procedure sul database.
            StringaSQL = "Select * from Sysobjects"
            ' object_id returns NULL for a name not in the database, so the query then yields no
            ' rows. This is how a database version lacking the procedure is detected.
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            DBC = New SqlCommand(StringaSQL, DBT)
            ' The bracketed dbo-qualified name is passed as a parameter rather than concatenated
            ' into the SQL text.
            DBC.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = DBC.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then

                With TabellaSQL
                    ' One or more rows means the procedure exists and the call may go ahead. No
                    ' rows marks the call as failed with the "not available for this version"
                    ' message, and the procedure is not executed.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection. A SqlConnection without multiple active result sets rejects a
                    ' command while a reader is still open.
                    .Close()
                End With

            End If

            If Not ErroreFunzione Then

                Try
                    ' With CommandType.StoredProcedure the command text is just the procedure
                    ' name, and the parameters below are bound by name to the procedure's
                    ' arguments.
                    DBC = New SqlClient.SqlCommand(NomeComando, DBT)
                    DBC.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then


                    ' @Ritorno carries the procedure's result code back. Its sign decides success
                    ' below.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit Size. Without it
                    ' SqlClient refuses to execute, and text longer than 4000 characters cannot
                    ' come back.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output


                    ' The .NET types are matched to SQL types: Guid to uniqueidentifier, Short to
                    ' smallint, Integer to int.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Organizzazione

                    NomeParametroSQL = "@AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Anno

                    NomeParametroSQL = "@NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Numero


                    Try
                        DBC.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks an exception raised while executing, so the caller can tell
                        ' it apart from a code returned by the procedure. StringaErrore then holds
                        ' the exception text.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then

                        ' Output values are only filled in after ExecuteNonQuery returns, so they
                        ' are read here and not earlier.
                        NumeroErrore = CType(DBC.Parameters("@Ritorno").Value, Integer)
                        Try
                            ' If the procedure leaves the output NULL, CType of DBNull to String
                            ' throws, and the message falls back to empty.
                            StringaErrore = CType(DBC.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' The convention is that positive codes mean success, while zero and
                        ' negative codes mean failure. For example, 1 leaves ErroreFunzione False
                        ' and -4 sets it True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' For -1 the empty Case keeps the text the procedure returned. -6 (call
                        ' missing) appears only in this method's mapping. Any other code, such as
                        ' -2, ends up in Case Else as "Errore non specificato (<procedure name>
                        ' [-2])".
                        Select Case NumeroErrore
                            Case -1
                            Case 1 ' Ok.
                                StringaErrore = My.Resources.Il_log_è_stato_eliminato_correttamente
                            Case -6 ' Chiamata non presente.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_non_esiste
                            Case -5 ' Organizzazione di sola lettura.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4 ' Organizzazione non presente.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3 ' Operazione fuori licenza.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' Closing here also releases the connection when the existence check or the execution
            ' failed, since those paths fall through to this line.
            DBT.Close()

        Else

            ' This is reached only when Open failed. It is the single place that turns the local
            ' Errore into the shared ErroreFunzione.
            ErroreFunzione = True

        End If

    End Sub

#End Region


#Region "Versione 3.0.3"

    ''' <summary>
    ''' Performs the same deletion as SPChiamataLogModificheElimina300 against the same procedure
    ''' name and parameters. The difference is that the final message comes from the shared
    ''' error-description function instead of a local mapping.
    ''' </summary>
    Friend Sub SPChiamataLogModificheElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Anno As Short, ByVal Numero As Integer)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataLogModificheElimina).NomeOggetto
        ErroreFunzione = False
        ' The result fields are reset here for the same reason as in the 300 variant: a previous
        ' call's outcome must not survive into this one.
        NumeroErrore = 0

        Dim DBT As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim Errore As Boolean
        Dim DBC As SqlClient.SqlCommand

        Try
            DBT.Open()
        Catch ex As Exception
            ' As in the other methods, an Open failure is noted locally and turned into
            ' ErroreFunzione = True by the final Else.
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Not Errore Then


            ' Controllo l'esistenza delle stored procedure sul database.
            StringaSQL = "Select * from Sysobjects"
            ' Existence check through object_id on the dbo-qualified name. No row means the
            ' installed database lacks the procedure.
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            DBC = New SqlCommand(StringaSQL, DBT)
            DBC.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = DBC.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then

                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader frees the connection for the stored procedure command
                    ' built next.
                    .Close()
                End With

            End If

            If Not ErroreFunzione Then

                Try
                    DBC = New SqlClient.SqlCommand(NomeComando, DBT)
                    DBC.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then


                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Size 4000 is required for the nvarchar output parameter to be accepted and
                    ' filled.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output


                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Organizzazione

                    NomeParametroSQL = "@AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Anno

                    NomeParametroSQL = "@NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Numero


                    Try
                        DBC.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 is the code for a client-side exception during execution, as
                        ' opposed to a code returned by @Ritorno.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then

                        NumeroErrore = CType(DBC.Parameters("@Ritorno").Value, Integer)
                        Try
                            StringaErrore = CType(DBC.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            ' A NULL @StringaErrore throws on the cast, so an empty message is
                            ' used instead.
                            StringaErrore = ""
                        End Try

                        ' A positive code is success; zero or negative is failure.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Codes -1 and -2 keep the procedure's own text. Every other code,
                        ' including the success code 1, is cast to CodiciErrore30 and replaced by
                        ' the description StringaDescrizioneErrore30 returns for this command. For
                        ' example, a return of -4 yields the description tied to that enum value
                        ' for this procedure.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If

                    End If

                End If

            End If

            ' Releases the connection opened at the start of this branch.
            DBT.Close()

        Else

            ErroreFunzione = True

        End If

    End Sub

#End Region


#Region "Versione 3.0.0"

    ''' <summary>
    ''' Switches the organization's call logging on or off through the procedure registered as
    ''' SPOrganizzazioneConfiguraLogChiamate. Success or failure is reported through the shared
    ''' result fields.
    ''' </summary>
    Friend Sub SPOrganizzazioneConfiguraLogChiamate300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal StatoLogChiamate As Boolean)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneConfiguraLogChiamate).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim DBT As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim Errore As Boolean
        Dim DBC As SqlClient.SqlCommand

        Try
            DBT.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Not Errore Then


            ' Controllo l'esistenza delle stored procedure sul database.
            StringaSQL = "Select * from Sysobjects"
            ' object_id on "[dbo].[name]" returns NULL when the procedure is absent, which gives
            ' an empty result and the version-unavailable message.
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            DBC = New SqlCommand(StringaSQL, DBT)
            DBC.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = DBC.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then

                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader has to be closed before the stored procedure command can run on
                    ' this connection.
                    .Close()
                End With

            End If

            If Not ErroreFunzione Then

                Try
                    DBC = New SqlClient.SqlCommand(NomeComando, DBT)
                    DBC.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then


                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Without an explicit Size the nvarchar output parameter is rejected at
                    ' execution.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output


                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Setting the value through the collection lookup reaches the same parameter
                    ' object just returned in ParametroSQL.
                    DBC.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@StatoLogChiamate"
                    ' The Boolean is sent as a bit: True becomes 1 and False becomes 0.
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    DBC.Parameters(NomeParametroSQL).Value = StatoLogChiamate


                    Try
                        DBC.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 signals that the exception came from executing the command, not
                        ' from the procedure's logic.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then

                        NumeroErrore = CType(DBC.Parameters("@Ritorno").Value, Integer)
                        Try
                            StringaErrore = CType(DBC.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' A positive code such as 1 is success; zero or negative is failure.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' This mapping has no -6 case, so a -6 from this procedure falls into Case
                        ' Else. As before, -1 keeps the procedure's own message.
                        Select Case NumeroErrore
                            Case -1
                            Case 1 ' Ok.
                                ' The success text is the same resource used by the hardware-log
                                ' method.
                                StringaErrore = My.Resources.Stato_log_modificato_correttamente
                            Case -5 ' Organizzazione di sola lettura.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4 ' Organizzazione non presente.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3 ' Operazione fuori licenza.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' Closes the connection once the procedure has run or any earlier step has failed.
            DBT.Close()

        Else

            ErroreFunzione = True

        End If

    End Sub


#End Region


#Region "Versione 3.0.3"

    ''' <summary>
    ''' Same log on/off operation as SPOrganizzazioneConfiguraLogChiamate300. Messages for codes
    ''' other than -1 and -2 come from FunzioniComuni30.StringaDescrizioneErrore30.
    ''' </summary>
    Friend Sub SPOrganizzazioneConfiguraLogChiamate303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal StatoLogChiamate As Boolean)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneConfiguraLogChiamate).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim DBT As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim Errore As Boolean
        Dim DBC As SqlClient.SqlCommand

        Try
            DBT.Open()
        Catch ex As Exception
            ' An Open failure skips all database work. ErroreFunzione is set by the Else at the
            ' end, and NumeroErrore remains 0.
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Not Errore Then


            ' Controllo l'esistenza delle stored procedure sul database.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            DBC = New SqlCommand(StringaSQL, DBT)
            DBC.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = DBC.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then

                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The open reader must be released before the stored procedure is executed on
                    ' the same connection.
                    .Close()
                End With

            End If

            If Not ErroreFunzione Then

                Try
                    DBC = New SqlClient.SqlCommand(NomeComando, DBT)
                    DBC.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then


                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output


                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The Guid travels as uniqueidentifier, and the Boolean on the next parameter
                    ' as bit.
                    DBC.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@StatoLogChiamate"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    DBC.Parameters(NomeParametroSQL).Value = StatoLogChiamate


                    Try
                        DBC.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' An execution exception is reported with code 1001 and the exception
                        ' text.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then

                        NumeroErrore = CType(DBC.Parameters("@Ritorno").Value, Integer)
                        Try
                            StringaErrore = CType(DBC.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' The sign of @Ritorno decides ErroreFunzione: greater than zero is
                        ' success.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Both -1 and -2 keep the procedure's text. Any other value, success
                        ' included, is described through the CodiciErrore30 cast and the command
                        ' name.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If

                    End If

                End If

            End If

            ' Closes the connection opened for this call.
            DBT.Close()

        Else

            ErroreFunzione = True

        End If

    End Sub


#End Region

#Region "Versione 3.0.0"

    ''' <summary>
    ''' Switches hardware logging on or off for the organization through the procedure registered as
    ''' SPOrganizzazioneConfiguraLogHardware. It mirrors the call-log 300 method except for the
    ''' procedure and flag parameter.
    ''' </summary>
    Friend Sub SPOrganizzazioneConfiguraLogHardware300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal StatoLogHardware As Boolean)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneConfiguraLogHardware).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim DBT As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Dim Errore As Boolean
        Dim DBC As SqlClient.SqlCommand

        Try
            DBT.Open()
        Catch ex As Exception
            ' An Open failure keeps the exception message in StringaErrore. The final Else then
            ' marks the call as failed.
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Not Errore Then


            ' Controllo l'esistenza delle stored procedure sul database.
            StringaSQL = "Select * from Sysobjects"
            ' The existence check guards against databases that do not yet have this procedure.
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            DBC = New SqlCommand(StringaSQL, DBT)
            DBC.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = DBC.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then

                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader is required before reusing the connection for the
                    ' procedure call.
                    .Close()
                End With

            End If

            If Not ErroreFunzione Then

                Try
                    DBC = New SqlClient.SqlCommand(NomeComando, DBT)
                    DBC.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then


                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The 4000-character size lets the nvarchar output parameter be bound and hold
                    ' the procedure's message.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output


                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    DBC.Parameters(NomeParametroSQL).Value = Organizzazione

                    ' The Boolean flag is sent as a SQL bit, with 1 for True and 0 for False.
                    NomeParametroSQL = "@StatoLogHardware"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = DBC.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    DBC.Parameters(NomeParametroSQL).Value = StatoLogHardware


                    Try
                        DBC.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 separates a thrown exception from codes returned in @Ritorno.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then

                        NumeroErrore = CType(DBC.Parameters("@Ritorno").Value, Integer)
                        Try
                            StringaErrore = CType(DBC.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            ' A NULL output message makes the cast throw, so StringaErrore becomes
                            ' empty.
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' -1 keeps the procedure's message. Codes 1, -3, -4 and -5 get fixed
                        ' resource texts. Anything else, for example -2 or -6, becomes "Errore non
                        ' specificato (<procedure name> [code])".
                        Select Case NumeroErrore
                            Case -1
                            Case 1 ' Ok.
                                StringaErrore = My.Resources.Stato_log_modificato_correttamente
                            Case -5 ' Organizzazione di sola lettura.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4 ' Organizzazione non presente.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3 ' Operazione fuori licenza.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' Releases the connection opened at the start of this branch.
            DBT.Close()

        Else

            ' Reached only when the connection could not be opened. The message from the failed
            ' Open is already in StringaErrore.
            ErroreFunzione = True

        End If

    End Sub

#End Region

#End Region
End Class
