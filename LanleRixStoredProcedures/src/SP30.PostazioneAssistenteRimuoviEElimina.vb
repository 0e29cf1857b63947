' Calls two SQL Server stored procedures through four methods of SP30. Two remove a link between a
' manager workstation and an assistant workstation, and two delete a workstation identified by
' seven Guid arguments from Organizzazione down to Postazione. Every method runs the same steps in
' order: open a connection from StringaConnessione, confirm in sysobjects that the procedure named
' by Schema exists, build a StoredProcedure command with an output @Ritorno, execute it, and turn
' the returned code into a message. Each later step runs only if the earlier ones succeeded, so
' the first failure decides the outcome. Results are not returned but left in the ErroreFunzione,
' NumeroErrore and StringaErrore fields, which the next call on the same object overwrites, so the
' caller reads them straight after each call.
Imports System.Data.SqlClient

Partial Public Class SP30

    ''' <summary>
    ''' Removes a manager–assistant workstation link by calling the procedure. On return,
    ''' ErroreFunzione is False only when the procedure's code is positive. NumeroErrore holds that
    ''' code, or 1001 if execution threw. StringaErrore holds a localized message.
    ''' </summary>
    Friend Sub SPPostazioneAssistenteRimuovi301(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal PostazioneManager As Guid, ByVal PostazioneAssistente As Guid)

        Dim DBInfo As SqlConnection
        Dim CMDCheckOBJ As SqlCommand
        Dim CMD As SqlCommand
        ' Left at its default of False unless Open throws. This flag, not ErroreFunzione, decides
        ' whether any database work is attempted at all.
        Dim ErroreConnessione As Boolean

        ' NomeComando is a field, so it still holds this procedure's name after the call. The same
        ' name feeds the existence check, the command text and the fallback message for unlisted
        ' codes.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPostazioneAssistenteRimuovi).NomeOggetto
        ' The outcome fields are reset on entry so that a result from an earlier call cannot leak
        ' into this one. StringaErrore is not reset here, but every path below assigns it before
        ' the method returns.
        ErroreFunzione = False

        NumeroErrore = 0

        ' StringaConnessione builds the connection text from the server and database names.
        ' Nothing is opened until the Try below.
        DBInfo = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            DBInfo.Open()
        Catch ex As Exception
            ' If the connection fails to open, the method skips everything else and only sets
            ' ErroreFunzione at the end. NumeroErrore stays 0 and StringaErrore holds the
            ' connection exception's message.
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            ' Verifica presenza sul DataBase
            StringaSQL = "Select * from Sysobjects"
            ' Only whether any row comes back is used. object_id yields NULL for an unknown name,
            ' and comparing id with NULL matches no row, so an absent procedure gives an empty
            ' result.
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            CMDCheckOBJ = New SqlCommand(StringaSQL, DBInfo)
            ' object_id only resolves a name in the dbo schema here, so a procedure under any
            ' other schema counts as absent.
            CMDCheckOBJ.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
            Try
                ' The reader is kept in the shared TabellaSQL field and is read immediately below
                ' while the connection is still open.
                TabellaSQL = CMDCheckOBJ.ExecuteReader
            Catch EX As Exception
                ' A failing check query ends the method with the exception text and NumeroErrore
                ' still 0, the same result shape as a failed connection.
                ErroreFunzione = True
                StringaErrore = EX.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    ' No row means the procedure is not installed in this database. The call stops
                    ' with the "not available for this version" message and NumeroErrore left at
                    ' 0.
                    If .HasRows = True Then
                        ' Clearing StringaErrore here means a successful check leaves no leftover
                        ' text from the connection step before the procedure runs.
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before CMD runs on the same connection, because a
                    ' connection without multiple active result sets accepts only one open reader.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                Try
                    ' The command text is the bare procedure name taken from the schema table, so
                    ' it must match the name checked in sysobjects above.
                    CMD = New SqlCommand(NomeComando, DBInfo)
                    CMD.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then
                    ' @Ritorno is declared Output rather than ReturnValue, so the code must come
                    ' from an OUTPUT parameter of that name in the procedure, not from its RETURN
                    ' statement.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ' The procedure binds these parameters by name, so each name must match the
                    ' procedure's declared parameter exactly. The order they are added in does not
                    ' matter.
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A string output parameter needs an explicit Size, or ExecuteNonQuery rejects
                    ' it. Text longer than 4000 characters is truncated.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' The three Guid arguments are passed unchanged as uniqueidentifier inputs. No
                    ' check is made on them here, so the procedure alone decides whether the
                    ' organization and the link exist and reports it through the code.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Organizzazione

                    NomeParametroSQL = "@SIDPostazioneManager"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = PostazioneManager

                    NomeParametroSQL = "@SIDPostazioneAssistente"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = PostazioneAssistente

                    Try
                        ' Output parameter values are available in CMD.Parameters only after
                        ' ExecuteNonQuery returns, which is why they are read in the block below
                        ' and not earlier.
                        CMD.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks an exception raised while the procedure ran, as opposed to a
                        ' code the procedure returned. StringaErrore then carries the exception
                        ' text.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        ' The return code is read only when ExecuteNonQuery did not throw.
                        ' Otherwise the 1001 set above is kept.
                        NumeroErrore = CMD.Parameters("@Ritorno").Value
                        Try
                            ' A NULL output arrives as DBNull, which cannot be converted to
                            ' String. The catch turns that case into an empty message.
                            StringaErrore = CMD.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        ' Only positive codes count as success. Zero and negative codes set the
                        ' error flag, and 0 also falls into the Case Else message below.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        Select Case NumeroErrore
                            ' For -1 the message is left as the procedure's own @StringaErrore
                            ' text.
                            Case -1
                            ' Code 1 is the only positive code with its own text. A positive code
                            ' such as 2 still leaves ErroreFunzione False but reaches Case Else,
                            ' giving the unspecified-error text with [2]. A return of -2 also
                            ' reaches Case Else here, whereas SPPostazioneAssistenteRimuovi303
                            ' keeps the procedure's text for -2.
                            Case 1
                                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                            Case -7
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_associazione_manager_assistente_specificata_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_postazione_manager_è_un_oggetto_di_sistema
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' An unlisted code is reported with the command name and the
                                ' number. For example, a return of -9 produces the
                                ' unspecified-error text followed by " (" & NomeComando & "
                                ' [-9])".
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' The connection is closed only on this path. When Open failed there is nothing to
            ' close.
            DBInfo.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub
    ''' <summary>
    ''' Same call and parameters as SPPostazioneAssistenteRimuovi301. The difference is that the
    ''' messages come from StringaDescrizioneErrore30 instead of a local Select Case.
    ''' </summary>
    Friend Sub SPPostazioneAssistenteRimuovi303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal PostazioneManager As Guid, ByVal PostazioneAssistente As Guid)

        Dim DBInfo As SqlConnection
        Dim CMDCheckOBJ As SqlCommand
        Dim CMD As SqlCommand
        Dim ErroreConnessione As Boolean

        ' Uses the same CodiceOggetto30 entry as SPPostazioneAssistenteRimuovi301, so both methods
        ' check for and call the same procedure. Only the mapping from code to message after the
        ' call differs.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPostazioneAssistenteRimuovi).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        DBInfo = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            DBInfo.Open()
        Catch ex As Exception
            ErroreConnessione = True
            ' On a failed Open the method goes straight to the final Else, leaving this exception
            ' text and NumeroErrore 0 for the caller.
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            ' Verifica presenza sul DataBase
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            CMDCheckOBJ = New SqlCommand(StringaSQL, DBInfo)
            CMDCheckOBJ.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = CMDCheckOBJ.ExecuteReader
            Catch EX As Exception
                ErroreFunzione = True
                StringaErrore = EX.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' With no matching row the method stops here. CMD is never built, but
                        ' DBInfo is still closed below because it was opened.
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                Try
                    CMD = New SqlCommand(NomeComando, DBInfo)
                    CMD.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then
                    ' The parameter set is identical to SPPostazioneAssistenteRimuovi301, so a
                    ' change to the procedure's signature has to be made in both methods.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = Organizzazione

                    NomeParametroSQL = "@SIDPostazioneManager"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = PostazioneManager

                    NomeParametroSQL = "@SIDPostazioneAssistente"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = PostazioneAssistente

                    Try
                        CMD.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' The message mapping below sits inside the success branch, so an
                        ' exception keeps 1001 with the raw exception text and never passes
                        ' through StringaDescrizioneErrore30.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        ' As in the other methods, @Ritorno is read only after a clean execution.
                        ' The procedure's text is read next so that codes -1 and -2 can keep it.
                        NumeroErrore = CMD.Parameters("@Ritorno").Value
                        Try
                            StringaErrore = CMD.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' For -1 and -2 the procedure's own text is kept. Every other code,
                        ' including success and 1001-free zero, is replaced by the shared
                        ' description for this command and number.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            ' The message is chosen by StringaDescrizioneErrore30 from the command
                            ' name and the code. To change a text for this method, change that
                            ' function, not this one. For example, a return of -7 gets whatever
                            ' that function gives for this command name and -7.
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If


            ' Reached on every path after a successful Open, including a missing procedure and a
            ' failed execution.
            DBInfo.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub

    Friend Sub SPPostazioneElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid)

        Dim DBInfo As SqlConnection
        Dim CMDCheckOBJ As SqlCommand
        Dim CMD As SqlCommand
        Dim ErroreConnessione As Boolean

        ' The procedure name comes from the SPPostazioneElimina entry, which
        ' SPPostazioneElimina301 also uses.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPostazioneElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        DBInfo = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            DBInfo.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            ' Verifica presenza sul DataBase
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            CMDCheckOBJ = New SqlCommand(StringaSQL, DBInfo)
            CMDCheckOBJ.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = CMDCheckOBJ.ExecuteReader
            Catch EX As Exception
                ErroreFunzione = True
                StringaErrore = EX.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = True Then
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

                Try
                    CMD = New SqlCommand(NomeComando, DBInfo)
                    CMD.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then
                    ' @Ritorno is the only output parameter here. If the installed procedure also
                    ' declares @StringaErrore with no default, SQL Server rejects the call,
                    ' ExecuteNonQuery throws, and the method reports 1001.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' Values are set through the collection by name. ParametroSQL refers to the
                    ' same parameter, so either form assigns it.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Organizzazione

                    ' Each argument goes to its own @SID parameter. All seven share the Guid type,
                    ' so swapping two arguments at the call site still compiles and only the
                    ' procedure's code reveals the mistake.
                    NomeParametroSQL = "@SIDArea"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Area

                    NomeParametroSQL = "@SIDSito"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Sito

                    NomeParametroSQL = "@SIDBuilding"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Building

                    NomeParametroSQL = "@SIDPiano"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Piano

                    NomeParametroSQL = "@SIDRoom"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Room

                    NomeParametroSQL = "@SIDPostazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Postazione

                    Try
                        CMD.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' An execution exception keeps 1001 and the exception text, and it skips
                        ' the code mapping below entirely.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        ' Read only after a clean execution. For example, a return of -8 sets
                        ' ErroreFunzione True below and selects the text saying the object is not
                        ' empty.
                        NumeroErrore = CMD.Parameters("@Ritorno").Value

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' This mapping is for deletions, so it includes -8 for a non-empty object
                        ' and reports code 1 as a successful deletion.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                            ' Without an output text from the procedure, -1 gets a generic "errors
                            ' during execution" message.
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
                            ' Any code not listed falls here, including -2 and positive codes
                            ' other than 1. For example, a return of -2 gives the
                            ' unspecified-error text followed by the command name and [-2], with
                            ' ErroreFunzione True.
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If
                End If
            End If

            DBInfo.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub
    Friend Sub SPPostazioneElimina301(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid)

        Dim DBInfo As SqlConnection
        Dim CMDCheckOBJ As SqlCommand
        Dim CMD As SqlCommand
        Dim ErroreConnessione As Boolean

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPostazioneElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        DBInfo = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            DBInfo.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            ' Verifica presenza sul DataBase
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"

            CMDCheckOBJ = New SqlCommand(StringaSQL, DBInfo)
            CMDCheckOBJ.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 4000).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = CMDCheckOBJ.ExecuteReader
            Catch EX As Exception
                ErroreFunzione = True
                StringaErrore = EX.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = True Then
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

                Try
                    CMD = New SqlCommand(NomeComando, DBInfo)
                    CMD.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then
                    ' Parameters are the same as in SPPostazioneElimina300 plus @StringaErrore, so
                    ' a signature change in the procedure must be mirrored in both methods.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDArea"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Area

                    NomeParametroSQL = "@SIDSito"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Sito

                    NomeParametroSQL = "@SIDBuilding"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Building

                    NomeParametroSQL = "@SIDPiano"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Piano

                    NomeParametroSQL = "@SIDRoom"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Room

                    NomeParametroSQL = "@SIDPostazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = CMD.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    CMD.Parameters(NomeParametroSQL).Value = Postazione

                    Try
                        CMD.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' As in SPPostazioneElimina300, an exception here bypasses the Select
                        ' Case, so StringaErrore keeps the raw exception text and not a fixed
                        ' message.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        NumeroErrore = CMD.Parameters("@Ritorno").Value
                        ' The procedure's text is read here, but every branch of the Select Case
                        ' below assigns StringaErrore. The message returned to the caller is
                        ' therefore always one of the fixed texts.
                        Try
                            StringaErrore = CMD.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        ' The sign of the code sets the flag independently of the message table.
                        ' For example, -8 sets ErroreFunzione True and gets the not-empty text,
                        ' while 1 sets it False and gets the deletion text.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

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
                            ' Unlisted codes such as -2 give the unspecified-error text with the
                            ' command name and [-2]. Any text the procedure returned for them is
                            ' discarded.
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If
                End If
            End If

            DBInfo.Close()
        Else
            ' With no connection the method reports failure with NumeroErrore 0. A caller can tell
            ' this apart from an execution exception, which reports 1001.
            ErroreFunzione = True
        End If
    End Sub

End Class
