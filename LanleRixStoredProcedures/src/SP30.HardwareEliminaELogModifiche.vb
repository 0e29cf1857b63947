' Deletes a hardware item, or that item's change log, for one organization by running a stored
' procedure on SQL Server, with one method per numeric suffix. Each method follows the same
' sequence: resolve the procedure name from Schema, open a connection, confirm through Sysobjects
' that the procedure exists under dbo, then run it with two output parameters and two GUID inputs.
' No method returns a value. Each reports through the shared ErroreFunzione, NumeroErrore and
' StringaErrore, which callers read after the call. The variants differ only in which object code
' they resolve and in how the procedure's @Ritorno code is turned into message text.
Imports System.Data.SqlClient

Partial Public Class SP30

    ''' <summary>
    ''' Deletes one hardware item of an organization, keeping the procedure's own message for codes
    ''' -1 and -7 to -12 and mapping -3 to -6 and 1 to fixed resource texts.
    ''' </summary>
    Friend Sub SPHardwareElimina300(ByVal Server As String, ByVal DataBase As String,
                              ByVal Organizzazione As Guid,
                              ByVal Hardware As Guid)
        ' Starts False and turns True only when Open throws, so every later step is skipped for a
        ' connection that never opened.
        Dim ErroreConnessione As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        ' The same name feeds the existence check, the command text and the generic error text, so
        ' all three always refer to the same database object.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareElimina).NomeOggetto

        ' Reset at the start of every call so the values left by an earlier call cannot leak into
        ' this one; StringaErrore is assigned on every path below instead.
        ErroreFunzione = False
        NumeroErrore = 0

        ' StringaConnessione builds the connection string from the server and database names
        ' supplied by the caller.
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ' If Open throws, only the exception text is kept and NumeroErrore stays 0. That is
            ' how a caller can tell a connection failure from a procedure failure, which is
            ' reported as 1001 or as the procedure's own code.
            Connessione.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        ' Every step from here on runs on the single connection opened above, and that connection
        ' is closed once at the end of this branch.
        If Not ErroreConnessione Then
            ' object_id returns NULL for a missing object, so the query yields no rows when the
            ' procedure is absent from this database.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' The name is passed as a parameter and bracketed as [dbo].[name], so object_id
            ' resolves it in the dbo schema even if the name contains characters that would
            ' otherwise need quoting.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                ' If the query itself fails, ErroreFunzione becomes True here and both the reader
                ' check and the procedure call below are skipped.
                TabellaSQL = Comando.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' A row means the procedure exists. No row means it is missing from this
                    ' database, and the call is refused with the "not available for this version"
                    ' message before anything is executed.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection, because a SqlConnection without multiple active result sets
                    ' allows only one open reader at a time.
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then
                Try
                    ' Comando is reassigned from the lookup query to the procedure itself. Its
                    ' command type must be StoredProcedure so that the text is treated as a name
                    ' and the parameters are bound by name.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                If Not ErroreFunzione Then
                    ' @Ritorno carries the procedure's status code. It is sent as 0 and read back
                    ' after execution.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' @StringaErrore carries the procedure's own message text, which is kept as
                    ' the final message only for the pass-through codes listed in the Select
                    ' below.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit Size, or execution
                    ' fails. A size of 4000 is the largest non-max nvarchar length, so longer text
                    ' from the procedure is truncated.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' The two GUID inputs identify the organization and the hardware item to
                    ' delete. They are sent as uniqueidentifier values exactly as the caller
                    ' passed them.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Organizzazione

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Hardware

                    Try
                        ' Any exception from the server or the driver becomes error number 1001
                        ' with the exception message, and the output parameters are then not read.
                        Comando.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If Not ErroreFunzione Then
                        ' The procedure's code is converted implicitly from the parameter's Object
                        ' value into NumeroErrore.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            ' If the procedure leaves @StringaErrore NULL, the DBNull value cannot
                            ' be converted to String. The catch then falls back to an empty
                            ' message.
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch Errore As Exception
                            StringaErrore = ""
                        End Try

                        ' Only a positive code counts as success. For example, 1 clears
                        ' ErroreFunzione, while 0 or any negative code such as -4 sets it.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Translates the code into the message the caller sees. For example, -4
                        ' replaces the procedure's text with "organization not present", and -2
                        ' falls to Case Else and yields the generic error followed by " (name
                        ' [-2])".
                        Select Case NumeroErrore
                            ' These codes keep whatever text the procedure returned in
                            ' @StringaErrore, unchanged.
                            Case -1, -7, -8, -9, -10, -11, -12
                            Case 1
                                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Covers every code not listed, including 0, -2 and any positive code
                            ' other than 1. The procedure name and the number are appended so the
                            ' message identifies its source.
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato &
                                                " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Reached on every path where Open succeeded, whether or not the check, the command
            ' build or the execution failed.
            Connessione.Close()
        Else
            ' A failed Open leaves ErroreFunzione True with the exception text in StringaErrore
            ' and NumeroErrore still 0.
            ErroreFunzione = True
        End If
    End Sub

    Friend Sub SPHardwareElimina302(ByVal Server As String, ByVal DataBase As String,
                              ByVal Organizzazione As Guid,
                              ByVal Hardware As Guid)
        Dim ErroreConnessione As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        If Not ErroreConnessione Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                If Not ErroreFunzione Then
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Organizzazione

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Hardware

                    Try
                        Comando.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If Not ErroreFunzione Then
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch Errore As Exception
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Under this numbering, -4 maps to "database being updated", -5 to
                        ' "organization not present", -6 to "read-only organization" and -7 to
                        ' "object does not exist". A procedure that returns -6 therefore yields a
                        ' different message here than in SPHardwareElimina300.
                        Select Case NumeroErrore
                            ' The pass-through range grows to -8 through -14, and -1 still keeps
                            ' the procedure's own text.
                            Case -1, -8, -9, -10, -11, -12, -13, -14
                            Case 1
                                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                            Case -7
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -4
                                StringaErrore = My.Resources.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato &
                                                " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub

    ''' <summary>
    ''' Same deletion, with message text built by StringaDescrizioneErrore30 from the procedure name
    ''' and code instead of by a local Select.
    ''' </summary>
    Friend Sub SPHardwareElimina303(ByVal Server As String, ByVal DataBase As String,
                              ByVal Organizzazione As Guid,
                              ByVal Hardware As Guid)
        Dim ErroreConnessione As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        If Not ErroreConnessione Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                If Not ErroreFunzione Then
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Organizzazione

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Hardware

                    Try
                        Comando.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If Not ErroreFunzione Then
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch Errore As Exception
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Codes -1 and -2 keep the procedure's own @StringaErrore text. Every
                        ' other code, including success 1 and the 1001 of a failed execution, is
                        ' described by StringaDescrizioneErrore30. Because And is not
                        ' short-circuiting, both comparisons are always evaluated, which is
                        ' harmless here.
                        If NumeroErrore <> -1 And
                           NumeroErrore <> -2 Then StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If
                End If
            End If
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub

    ''' <summary>
    ''' Deletes the change log of one hardware item, using the same connection, existence check and
    ''' parameters as the hardware deletion but a different object code.
    ''' </summary>
    Friend Sub SPHardwareLogModificheElimina301(ByVal Server As String, ByVal DataBase As String,
                                                ByVal Organizzazione As Guid,
                                                ByVal Hardware As Guid)
        Dim ErroreConnessione As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        ' The object code SPHardwareLogModificheElimina selects the log-deletion procedure, so the
        ' Sysobjects check refers to that procedure and not to the hardware deletion.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareLogModificheElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        If Not ErroreConnessione Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                If Not ErroreFunzione Then
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Organizzazione

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Hardware

                    Try
                        Comando.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If Not ErroreFunzione Then
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch Errore As Exception
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' StringaDescrizioneErrore30 is called here for every code except -1 and
                        ' -2, and the Select just below then assigns the text the caller finally
                        ' receives.
                        If NumeroErrore <> -1 And
                           NumeroErrore <> -2 Then StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)

                        ' The codes match SPHardwareElimina300 (-6 object missing, -5 read-only,
                        ' -4 organization absent, -3 outside licence), but success 1 reports that
                        ' the log was deleted.
                        Select Case NumeroErrore
                            ' Only -1 keeps the procedure's own message here. -2 has no case of
                            ' its own and falls to Case Else, so it yields the generic error with
                            ' " (name [-2])".
                            Case -1
                            Case 1
                                StringaErrore = My.Resources.Resources.Il_log_è_stato_eliminato_correttamente
                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' For example, a return of -7 gives the generic error text followed by
                            ' the procedure name and "[-7]".
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato &
                                                " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub

    ''' <summary>
    ''' Deletes one hardware item's change log, with message text built by
    ''' StringaDescrizioneErrore30 in the same way as SPHardwareElimina303.
    ''' </summary>
    Friend Sub SPHardwareLogModificheElimina303(ByVal Server As String, ByVal DataBase As String,
                                                ByVal Organizzazione As Guid,
                                                ByVal Hardware As Guid)
        Dim ErroreConnessione As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        ' Resolves the log-deletion procedure, so NomeComando passed to StringaDescrizioneErrore30
        ' names that procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareLogModificheElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try

        If Not ErroreConnessione Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try

                If Not ErroreFunzione Then
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Organizzazione

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Hardware

                    Try
                        Comando.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try

                    If Not ErroreFunzione Then
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch Errore As Exception
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Codes -1 and -2 keep the procedure's text. Every other code, including 1
                        ' and 1001, is described by StringaDescrizioneErrore30 using the
                        ' log-deletion procedure's name.
                        If NumeroErrore <> -1 And
                           NumeroErrore <> -2 Then StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                    End If
                End If
            End If
            ' Closes the connection after success or any failure that occurred after Open, so each
            ' call leaves no connection open on those paths.
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub
End Class
