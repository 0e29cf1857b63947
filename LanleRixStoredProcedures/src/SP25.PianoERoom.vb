' Runs SQL Server stored procedures that create or modify, and delete, Piano and Room records, one
' routine per operation, all following the same sequence. Each routine resolves its procedure name
' from an operation code through Schema and opens a connection built from Server and DataBase. It
' then confirms in sysobjects that the procedure exists under dbo, binds the caller's GUID chain
' (Organizzazione, Area, Sito, Building, Piano and, for rooms, Room) plus a description for the
' create routines, and executes it. Nothing is returned: the outcome is left in shared fields of
' SP25, namely NomeComando, ErroreFunzione, NumeroErrore (the procedure's code, or 1001 after an
' execution exception) and StringaErrore. Each call overwrites those fields, so callers must read
' them before invoking any other routine here.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class SP25

    ''' <summary>
    ''' Runs the Piano create-or-modify procedure for the Piano GUID and its parent chain. Success,
    ''' the return code and the message are reported only through ErroreFunzione, NumeroErrore and
    ''' StringaErrore.
    ''' </summary>
    Friend Sub NuovoPiano(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Area As System.Guid, ByVal Sito As System.Guid, ByVal Building As System.Guid, ByVal Piano As System.Guid, ByVal Descrizione As String)

        ' Kept apart from ErroreFunzione so that a failed Open skips both the availability check
        ' and the Close. As a local Boolean it starts False on each call.
        Dim ErroreConnessione As Boolean

        ' The procedure name is looked up on every call and kept in the shared NomeComando. It is
        ' reused for the sysobjects lookup, as the command text and inside the fallback error
        ' message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPPianoCreaOModifica).NomeOggetto
        ' The reset is needed because later steps test ErroreFunzione to decide whether to go on,
        ' and most of them only ever set it to True. A True left over from an earlier call would
        ' otherwise skip every step.
        ErroreFunzione = False
        NumeroErrore = 0

        ' *********************************************************************************
        ' Apertura della Connessione
        ' *********************************************************************************
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        ' Comando first holds the sysobjects query and is then replaced by the stored procedure
        ' command, once the procedure is known to exist.
        Dim Comando As SqlCommand
        Try
            ' If Open throws, StringaErrore gets the exception text and NumeroErrore stays 0.
            ' ErroreFunzione is set to True in the Else branch at the end of the routine.
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        ' The Close sits after all the nested checks inside this block. A caught failure in the
        ' availability check, the command setup or the execution therefore still closes the
        ' connection.
        If ErroreConnessione = False Then

            ' *********************************************************************************
            ' Controllo della disponibilit¨¤ della Stored Procedure
            ' *********************************************************************************
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            ' object_id yields NULL for a name that does not exist, so the query returns no rows
            ' when the procedure is missing. Because the name is qualified with dbo, a procedure
            ' of the same name in another schema counts as missing.
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' The bracketed name is passed as a parameter value for object_id rather than being
            ' concatenated into the SQL text.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                ' The reader is held in the shared TabellaSQL. It has to be closed before the
                ' stored procedure runs on this same connection, because a SqlConnection allows
                ' only one open reader at a time unless multiple active result sets are enabled.
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    ' Only the existence of a row matters; no column is read. When there is no
                    ' row, the routine stops with Procedura_non_disponibile_per_questa_versione
                    ' and NumeroErrore still 0.
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed on both branches, which frees the connection for the
                    ' command built next.
                    .Close()
                End With
            End If

            ' *********************************************************************************
            ' Definizione del Comando
            ' *********************************************************************************
            If ErroreFunzione = False Then
                ' With CommandType.StoredProcedure the bare name is called directly, and the
                ' parameters below are bound to the procedure's own parameters by name. Every name
                ' must therefore match the procedure's declaration exactly.
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    ' *********************************************************************************
                    ' Definizione dei Parametri
                    ' *********************************************************************************
                    NomeParametroSQL = "@Ritorno"
                    ' @Ritorno carries the result code. It is sent as 0 and read back after
                    ' execution, so a procedure that never assigns it returns 0, which counts as
                    ' failure below. SmallInt limits the code to the 16-bit range.
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    ' Each level of the parent chain goes in as its own UniqueIdentifier. The same
                    ' name string is used both to add the parameter and to look it up when its
                    ' value is assigned.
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

                    NomeParametroSQL = "@SIDPiano"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Piano

                    NomeParametroSQL = "@DescrizionePiano"
                    ' VarChar is given no size, so SqlClient derives it from the length of
                    ' Descrizione when the command runs.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione

                    ' *********************************************************************************
                    ' Esecuzione del Comando
                    ' *********************************************************************************
                    Try
                        ' An exception here sets NumeroErrore to 1001, which is not among the
                        ' codes mapped below, so callers can tell a failed call from a code the
                        ' procedure returned. The result reading is then skipped, and
                        ' StringaErrore keeps the exception text.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    ' *********************************************************************************
                    ' Lettura del Risultato
                    ' *********************************************************************************
                    If ErroreFunzione = False Then
                        ' Option Strict Off lets the Object value of @Ritorno convert implicitly
                        ' into NumeroErrore. Only a strictly positive code counts as success: 2
                        ' leaves ErroreFunzione False, while 0 and every negative code set it
                        ' True.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Create-or-modify mapping: 1 gives Oggetto_creato_correttamente, 2 gives
                        ' Oggetto_modificato_correttamente, and -1 and -2 share the
                        ' execution-error text. The codes -8 to -3 select specific refusal texts.
                        ' The delete routines give -8, -7 and -6 different meanings, so this block
                        ' cannot be copied to them unchanged.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case -2
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' Any other code lands here, including 0 and positive values other
                                ' than 1 and 2. For a procedure named P returning 3,
                                ' ErroreFunzione stays False, yet StringaErrore is
                                ' Errore_non_specificato followed by " (P [3])".
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If

                End If

            End If

            ' *********************************************************************************
            ' Chiusura della connessione
            ' *********************************************************************************
            Connessione.Close()

        Else
            ' Reached only when Open failed, so there is no connection to close. StringaErrore
            ' already holds the exception text and NumeroErrore is 0.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Runs the Piano delete procedure with the same connection, availability check and
    ''' shared-field reporting as NuovoPiano. It sends no description and reads the return code with
    ''' the delete meanings.
    ''' </summary>
    Friend Sub EliminaPiano(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Area As System.Guid, ByVal Sito As System.Guid, ByVal Building As System.Guid, ByVal Piano As System.Guid)

        Dim ErroreConnessione As Boolean

        ' Uses the SPPianoElimina entry. The flag and code are reset for the same reason as in
        ' NuovoPiano, because every later step depends on ErroreFunzione starting False.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPPianoElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ' *********************************************************************************
        ' Apertura della Connessione
        ' *********************************************************************************
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        Try
            ' A failed Open leaves NumeroErrore at 0 and skips the Close, exactly as in the create
            ' routines.
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            ' *********************************************************************************
            ' Controllo della disponibilit¨¤ della Stored Procedure
            ' *********************************************************************************
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            ' This is the same existence probe as in NuovoPiano, now applied to the delete
            ' procedure's name held in NomeComando.
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                ' The reader must be closed before the delete procedure runs on this connection.
                ' If no row comes back, the routine ends with
                ' Procedura_non_disponibile_per_questa_versione.
                TabellaSQL = Comando.ExecuteReader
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
                    .Close()
                End With
            End If

            ' *********************************************************************************
            ' Definizione del Comando
            ' *********************************************************************************
            If ErroreFunzione = False Then
                Try
                    ' Only identifying GUIDs are bound to this command; there is no description
                    ' parameter for deletion.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    ' *********************************************************************************
                    ' Definizione dei Parametri
                    ' *********************************************************************************
                    NomeParametroSQL = "@Ritorno"
                    ' @Ritorno behaves as in NuovoPiano: it is sent as 0 and read back, and 0
                    ' means failure.
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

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

                    NomeParametroSQL = "@SIDPiano"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' @SIDPiano names the record to delete. The parent GUIDs added before it are
                    ' sent as well, so the procedure receives the whole chain.
                    Comando.Parameters(NomeParametroSQL).Value = Piano

                    ' *********************************************************************************
                    ' Esecuzione del Comando
                    ' *********************************************************************************
                    Try
                        ' As in the create routines, 1001 marks an exception thrown by the call
                        ' itself rather than a code from the procedure.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    ' *********************************************************************************
                    ' Lettura del Risultato
                    ' *********************************************************************************
                    If ErroreFunzione = False Then
                        ' Only positive codes succeed, but the mapping below knows only 1 as
                        ' positive. Any other positive value keeps ErroreFunzione False while
                        ' StringaErrore gets the Case Else text.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Delete mapping: -8 gives
                        ' Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto, -7 gives
                        ' L_oggetto_non_esiste and -6 gives Oggetto_di_sistema. The codes -5 to -3
                        ' match the create routines. There is no case for -2 or 2.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto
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
                                ' A return of -2 sets ErroreFunzione True and, since no case
                                ' matches it here, produces Errore_non_specificato followed by the
                                ' procedure name and [-2].
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If

                End If

            End If

            ' *********************************************************************************
            ' Chiusura della connessione
            ' *********************************************************************************
            Connessione.Close()

        Else
            ' Open failed, so the connection was never opened. StringaErrore holds the exception
            ' text.
            ErroreFunzione = True
        End If

    End Sub

    Friend Sub NuovaRoom(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Area As System.Guid, ByVal Sito As System.Guid, ByVal Building As System.Guid, ByVal Piano As System.Guid, ByVal Room As System.Guid, ByVal Descrizione As String)

        Dim ErroreConnessione As Boolean

        ' Uses the SPRoomCreaOModifica entry. The reset matters because each later step runs only
        ' while ErroreFunzione is False.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPRoomCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ' *********************************************************************************
        ' Apertura della Connessione
        ' *********************************************************************************
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        Try
            ' If Open throws, the availability check, the command and the Close are all skipped,
            ' and ErroreFunzione is set True at the end.
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            ' *********************************************************************************
            ' Controllo della disponibilit¨¤ della Stored Procedure
            ' *********************************************************************************
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            ' The query probes for the room procedure under dbo, with the same one-open-reader
            ' constraint that requires closing TabellaSQL before execution.
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader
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
                        ' A missing procedure stops the routine here with NumeroErrore still 0,
                        ' which lets callers tell it apart from a code returned by the procedure.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            ' *********************************************************************************
            ' Definizione del Comando
            ' *********************************************************************************
            If ErroreFunzione = False Then
                Try
                    ' The room procedure is called by name, so every parameter name below must
                    ' match its declaration.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    ' *********************************************************************************
                    ' Definizione dei Parametri
                    ' *********************************************************************************
                    NomeParametroSQL = "@Ritorno"
                    ' @Ritorno is sent as 0 and read back after execution. If the procedure leaves
                    ' it unchanged, the routine reports failure through Case Else.
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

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

                    NomeParametroSQL = "@SIDPiano"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Piano

                    NomeParametroSQL = "@SIDRoom"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' @SIDRoom comes after the full parent chain, from Organizzazione down to
                    ' Piano.
                    Comando.Parameters(NomeParametroSQL).Value = Room

                    NomeParametroSQL = "@DescrizioneRoom"
                    ' The size is inferred from Descrizione when the command runs, as for
                    ' @DescrizionePiano.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione

                    ' *********************************************************************************
                    ' Esecuzione del Comando
                    ' *********************************************************************************
                    Try
                        ' On an exception NumeroErrore becomes 1001 and the code mapping below is
                        ' skipped.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    ' *********************************************************************************
                    ' Lettura del Risultato
                    ' *********************************************************************************
                    If ErroreFunzione = False Then
                        ' Positive codes mean success. A return of 1 leaves ErroreFunzione False
                        ' with Oggetto_creato_correttamente, while -6 sets it True with
                        ' L_oggetto_padre_non_esiste.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' This mapping is identical to NuovoPiano's, with 1 and 2 as the only
                        ' success texts.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case -2
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' A return of 0 lands here with ErroreFunzione True, and the
                                ' message ends with the procedure name and [0].
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If

                End If

            End If

            ' *********************************************************************************
            ' Chiusura della connessione
            ' *********************************************************************************
            Connessione.Close()

        Else
            ' Open failed; StringaErrore holds the exception text and nothing else ran.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Runs the Room delete procedure with the same flow as EliminaPiano, adding the Room GUID
    ''' after the Piano GUID. The return codes use the delete meanings.
    ''' </summary>
    Friend Sub EliminaRoom(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Area As System.Guid, ByVal Sito As System.Guid, ByVal Building As System.Guid, ByVal Piano As System.Guid, ByVal Room As System.Guid)

        Dim ErroreConnessione As Boolean

        ' Uses the SPRoomElimina entry. NumeroErrore starts at 0 so that an early failure can be
        ' told apart from a returned code.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPRoomElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ' *********************************************************************************
        ' Apertura della Connessione
        ' *********************************************************************************
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        Try
            ' A failed Open skips everything up to the final Else, including the Close.
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            ' *********************************************************************************
            ' Controllo della disponibilit¨¤ della Stored Procedure
            ' *********************************************************************************
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            ' This sysobjects probe works as in EliminaPiano, now for the room delete procedure.
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader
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
                    ' Closing the reader here is required before the delete procedure runs on the
                    ' same connection.
                    .Close()
                End With
            End If

            ' *********************************************************************************
            ' Definizione del Comando
            ' *********************************************************************************
            If ErroreFunzione = False Then
                Try
                    ' The delete command binds only GUID parameters, matched by name to the
                    ' procedure's declaration.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then

                    ' *********************************************************************************
                    ' Definizione dei Parametri
                    ' *********************************************************************************
                    NomeParametroSQL = "@Ritorno"
                    ' @Ritorno is sent as 0; an unchanged 0 after execution counts as failure.
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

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

                    NomeParametroSQL = "@SIDPiano"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Piano

                    NomeParametroSQL = "@SIDRoom"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' @SIDRoom names the record to delete, and the full parent chain is sent ahead
                    ' of it.
                    Comando.Parameters(NomeParametroSQL).Value = Room

                    ' *********************************************************************************
                    ' Esecuzione del Comando
                    ' *********************************************************************************
                    Try
                        ' An exception sets NumeroErrore to 1001 and skips the mapping.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    ' *********************************************************************************
                    ' Lettura del Risultato
                    ' *********************************************************************************
                    If ErroreFunzione = False Then
                        ' With Option Strict Off the Object value converts implicitly. Only codes
                        ' above 0 clear ErroreFunzione.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' The same delete meanings as in EliminaPiano apply. -8 selects
                        ' L_oggetto_non_è_vuoto, and 2 or -2 have no case of their own.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto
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
                                ' An unmapped code such as -2 yields Errore_non_specificato with
                                ' the procedure name and code appended.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If

                End If

            End If

            ' *********************************************************************************
            ' Chiusura della connessione
            ' *********************************************************************************
            Connessione.Close()

        Else
            ' Open failed; ErroreFunzione becomes True and StringaErrore keeps the exception text.
            ErroreFunzione = True
        End If

    End Sub

End Class
