' Runs the building create-or-modify and delete stored procedures on a SQL Server database and
' turns their integer return code into a status held in class-level fields. Each method looks up
' the procedure name in Schema and opens a connection built by StringaConnessione. It then checks
' Sysobjects for a dbo object with that name and calls the procedure with the organization, area,
' site and building identifiers. The caller gets the result only through ErroreFunzione,
' NumeroErrore and StringaErrore, which every call overwrites, so they must be read before the
' next call on the same instance. The 300 methods map the code to resource messages with a local
' Select Case. The 303 methods also receive a message from the procedure and pass most codes to
' FunzioniComuni30.StringaDescrizioneErrore30.
Imports System.Data.SqlClient

Partial Public Class SP30

#Region " SP - Variabili Private "
#End Region

    ''' <summary>
    ''' Creates or updates one building through the procedure registered as SPBuildingCreaOModifica,
    ''' passing four GUIDs and a description. A positive return code means success (1 created, 2
    ''' modified) and leaves ErroreFunzione False. Zero, a negative code or any caught exception
    ''' leaves it True, with StringaErrore explaining why.
    ''' </summary>
    Friend Sub SPBuildingCreaOModifica300(ByVal Server As String, _
                                          ByVal DataBase As String, _
                                          ByVal Organizzazione As System.Guid, _
                                          ByVal Area As System.Guid, _
                                          ByVal Sito As System.Guid, _
                                          ByVal Building As System.Guid, _
                                          ByVal Descrizione As String)
        ' Each call creates its own connection and closes it at the end of the connected branch.
        ' No connection is kept between calls.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        ' This local starts False. It is set only when Open throws, and it decides whether any
        ' database work is attempted.
        Dim ErroreConnessione As Boolean

        ' NomeComando is a class field shared by the availability check, the procedure call and
        ' the fallback error text built in Case Else.
        NomeComando = Me.Schema.OggettoDataBase(CodiceOggetto30.SPBuildingCreaOModifica).NomeOggetto
        ' Resets the shared status so an earlier call's outcome does not leak into this one.
        ' StringaErrore is not reset here, but every path below overwrites it before the method
        ' ends.
        ErroreFunzione = False
        NumeroErrore = 0
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ' An Open failure is caught, so a bad server or database never throws out of this
            ' method. The message is kept, and the Else branch at the end sets ErroreFunzione
            ' True.
            Connessione.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try
        If ErroreConnessione = False Then
            'Verifica se questa versione della procedura è disponibile sul DB
            StringaSQL = "Select * from Sysobjects"
            ' object_id turns the bracketed dbo name into an id, or NULL if no such object exists.
            ' The query therefore returns one row when the procedure is present and none
            ' otherwise. The name goes in as a parameter, not as part of the SQL text.
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                ' TabellaSQL is a class-level reader reused by every method here. It must be
                ' closed before another command runs on this connection.
                TabellaSQL = Comando.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If ErroreFunzione = False Then
                With TabellaSQL
                    ' Only the presence of a row is tested, not the object's type or parameter
                    ' list. A dbo object with this name but a different signature passes here and
                    ' then fails at execution with NumeroErrore 1001.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ' With no row, nothing else runs. The caller gets the not-available
                        ' message with NumeroErrore still 0.
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader here is required, because ADO.NET allows one open reader
                    ' per connection unless multiple active result sets are enabled. The procedure
                    ' call below would fail otherwise.
                    .Close()
                End With
            End If
            If ErroreFunzione = False Then
                'Apre il comando
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    ' With StoredProcedure, the command text is the bare procedure name and
                    ' parameters are matched by name, so the order of the Add calls below does not
                    ' matter.
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try
                If ErroreFunzione = False Then
                    'Imposta i Parameters per il comando
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ' @Ritorno is an output parameter that the procedure fills with its status
                    ' code. It is read back after ExecuteNonQuery and drives both ErroreFunzione
                    ' and the message.
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The building is identified by its full chain of identifiers. The codes -4
                    ' and -6 below map to messages about a missing organization and a missing
                    ' parent object.
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDArea"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Area

                    NomeParametroSQL = "@SIDSito"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Sito

                    NomeParametroSQL = "@SIDBuilding"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Building

                    NomeParametroSQL = "@DescrizioneBuilding"
                    ' No Size is set on this VarChar, so the length is taken from the Descrizione
                    ' value when the command runs.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione

                    Try
                        'Esegue il comando
                        Comando.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        ' 1001 marks a failure raised by the call itself, such as a timeout or a
                        ' parameter mismatch, and not a code read from @Ritorno. The mapping below
                        ' is skipped in that case.
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try
                    If ErroreFunzione = False Then
                        'Carica il valore dell'errore di ritorno
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        ' Only the sign matters for ErroreFunzione. For example, a return of 2
                        ' gives False and the modified message. A return of 0 is not positive, so
                        ' it gives True, and Case Else builds the unspecified text ending in the
                        ' procedure name and [0].
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' 1 and 2 are the success codes. -1 and -2 share one generic
                        ' execution-error message, and -3 to -8 each name a specific refusal. Any
                        ' other value gets the unspecified message, and an unexpected positive
                        ' code such as 3 still counts as success.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case 2
                                StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente
                            Case -2
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            ' In this create-or-modify table, -8 means the object does not exist
                            ' and -6 that its parent does not exist. The delete methods give -8 to
                            ' -6 different meanings, so the two tables cannot be merged.
                            Case -8
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato _
                                              + " (" + NomeComando + " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If

            ' Close is reached only inside the connected branch, because a connection whose Open
            ' failed has nothing to close.
            Connessione.Close()
        Else
            ' A connection failure keeps the Open exception text and leaves NumeroErrore at 0.
            ' This tells it apart from a failed procedure call, which carries 1001.
            ErroreFunzione = True
        End If

    End Sub

    Friend Sub SPBuildingCreaOModifica303(ByVal Server As String, _
                                          ByVal DataBase As String, _
                                          ByVal Organizzazione As System.Guid, _
                                          ByVal Area As System.Guid, _
                                          ByVal Sito As System.Guid, _
                                          ByVal Building As System.Guid, _
                                          ByVal Descrizione As String)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean

        NomeComando = Me.Schema.OggettoDataBase(CodiceOggetto30.SPBuildingCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try
        ' The connection handling and the Sysobjects availability check match the 300 method step
        ' for step, including closing the reader before the procedure call.
        If ErroreConnessione = False Then
            'Verifica se questa versione della procedura è disponibile sul DB
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If ErroreFunzione = False Then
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
            If ErroreFunzione = False Then
                'Apre il comando
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try
                If ErroreFunzione = False Then
                    'Imposta i Parameters per il comando
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A size is needed because variable-length output parameters must declare one,
                    ' or ADO.NET rejects the command. A longer server message comes back cut to
                    ' 4000 characters.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDArea"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Area

                    NomeParametroSQL = "@SIDSito"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Sito

                    NomeParametroSQL = "@SIDBuilding"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Building

                    NomeParametroSQL = "@DescrizioneBuilding"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione

                    Try
                        'Esegue il comando
                        Comando.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try
                    If ErroreFunzione = False Then
                        'Carica il valore dell'errore di ritorno
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            ' The read is inside Try because an output value that cannot be
                            ' converted to String, such as a database NULL, would throw. The
                            ' message then falls back to an empty string.
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch Errore As Exception
                            StringaErrore = ""
                        End Try

                        ' Same sign rule as the 300 method: positive is success, zero or negative
                        ' is failure, whatever text came back.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' The server text survives only for -1 and -2, the generic execution-error
                        ' codes. Every other code, success included, is replaced by the common
                        ' description. For example, 2 gives the shared text for code 2 under this
                        ' procedure's name, while -1 keeps whatever the procedure wrote into
                        ' @StringaErrore.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If

            Connessione.Close()
        Else
            ' Reached only when Open threw. StringaErrore already holds that exception's message.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Deletes one building through the procedure registered as SPBuildingElimina, identified by
    ''' the same four GUIDs with no description. Only a return of 1 maps to the deleted message, but
    ''' any positive code still clears ErroreFunzione.
    ''' </summary>
    Friend Sub SPBuildingElimina300(ByVal Server As String, _
                                          ByVal DataBase As String, _
                                          ByVal Organizzazione As System.Guid, _
                                          ByVal Area As System.Guid, _
                                          ByVal Sito As System.Guid, _
                                          ByVal Building As System.Guid)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean

        NomeComando = Me.Schema.OggettoDataBase(CodiceOggetto30.SPBuildingElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try
        ' The connection and availability steps are the same as in the create-or-modify methods.
        ' Only the Schema code used for the procedure name differs.
        If ErroreConnessione = False Then
            'Verifica se questa versione della procedura è disponibile sul DB
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If ErroreFunzione = False Then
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
            If ErroreFunzione = False Then
                'Apre il comando
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try
                If ErroreFunzione = False Then
                    'Imposta i Parameters per il comando
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDArea"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Area

                    NomeParametroSQL = "@SIDSito"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Sito

                    NomeParametroSQL = "@SIDBuilding"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Building

                    Try
                        'Esegue il comando
                        Comando.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try
                    If ErroreFunzione = False Then
                        'Carica il valore dell'errore di ritorno
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        ' Positive means success, zero or negative means failure, as in the
                        ' create-or-modify methods.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' In this table, -8 reports an object that is not empty, -7 a missing
                        ' object and -6 a system object, which is not the layout of the
                        ' create-or-modify table. There is no case for -2, so it falls to the
                        ' unspecified message, as does 2 while still counting as success.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -8
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto
                            Case -7
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato _
                                              + " (" + NomeComando + " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If

            ' The connection is closed whether the procedure call succeeded, returned a failure
            ' code or threw an exception that was caught above.
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If

    End Sub

    Friend Sub SPBuildingElimina303(ByVal Server As String, _
                                          ByVal DataBase As String, _
                                          ByVal Organizzazione As System.Guid, _
                                          ByVal Area As System.Guid, _
                                          ByVal Sito As System.Guid, _
                                          ByVal Building As System.Guid)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean

        NomeComando = Me.Schema.OggettoDataBase(CodiceOggetto30.SPBuildingElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreConnessione = True
            StringaErrore = Errore.Message
        End Try
        If ErroreConnessione = False Then
            'Verifica se questa versione della procedura è disponibile sul DB
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If ErroreFunzione = False Then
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
            If ErroreFunzione = False Then
                'Apre il comando
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try
                If ErroreFunzione = False Then
                    'Imposta i Parameters per il comando
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The output buffer holds up to 4000 characters, as in the create-or-modify
                    ' 303 call. The size must be set for the command to be accepted.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDArea"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Area

                    NomeParametroSQL = "@SIDSito"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Sito

                    NomeParametroSQL = "@SIDBuilding"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Building

                    Try
                        'Esegue il comando
                        Comando.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try
                    If ErroreFunzione = False Then
                        'Carica il valore dell'errore di ritorno
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            ' A conversion failure here leaves an empty message. The check below
                            ' overwrites it anyway unless the code is -1 or -2.
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch Errore As Exception
                            StringaErrore = ""
                        End Try
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' For example, a return of -8 gets the common description for -8 under
                        ' this procedure's name. A return of -2 keeps the server text, or an empty
                        ' string if the read above failed.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If

            ' Closed after the result has been read from the output parameters, since their values
            ' are copied into the fields before this point.
            Connessione.Close()
        Else
            ' Only the Open exception message is reported here. NumeroErrore stays 0 because no
            ' procedure was called.
            ErroreFunzione = True
        End If

    End Sub

End Class
