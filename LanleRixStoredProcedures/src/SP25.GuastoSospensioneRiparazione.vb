' Runs stored procedures looked up through Schema.OggettoDataBase, one per Sub, passing an
' organization GUID, an object GUID and, for the two create-or-modify calls, a description string.
' Each Sub follows the same sequence: open a new SqlConnection, confirm through Sysobjects that
' the procedure exists under dbo, build a StoredProcedure command with an InputOutput @Ritorno
' smallint, execute it, and translate @Ritorno into a resource message. Nothing is returned; every
' Sub reports through the class-level fields ErroreFunzione, NumeroErrore and StringaErrore. Each
' Sub also overwrites NomeComando, StringaSQL, TabellaSQL and the parameter helper fields, so
' calls on one instance must not overlap. A positive @Ritorno is success and anything else is
' failure.
Imports System.Data.SqlClient
Imports LanleRix.Types.Oggetti.Schema25
Imports LanleRix.Types.Oggetti.Comandi25

Partial Public Class SP25

    ''' <summary>
    ''' Deletes the record identified by Guasto within Organizzazione by running the procedure
    ''' mapped to CodiceOggetto25.SPGuastoElimina. The outcome is left in ErroreFunzione,
    ''' NumeroErrore and StringaErrore, which the caller must read after the call returns.
    ''' </summary>
    Friend Sub EliminaGuasto(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Guasto As System.Guid)
        ' NomeComando is set before anything else because it is used three times: in the
        ' Sysobjects lookup, as the CommandText of the procedure call, and inside the
        ' unspecified-error message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPGuastoElimina).NomeOggetto

        ' Reset the shared outcome fields so a previous call's result cannot leak into this one.
        ' StringaErrore is not cleared here, but every path below overwrites it.
        ErroreFunzione = False
        NumeroErrore = 0

        ' A new connection is made for each call, with the connection string built from Server and
        ' DataBase by StringaConnessione.
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
            ' On an open failure every later step is skipped and only ErroreFunzione is set at the
            ' label. NumeroErrore stays 0 and StringaErrore holds the exception text. Close is
            ' never reached, which does no harm because the connection did not open.
            GoTo ErroreDiConnessione
        End Try
        ' ***************************************************************************************
        ' Controllo che la stored procedure esista effettivamente nel DB e quindi se è aggiornato
        ' ***************************************************************************************
        StringaSQL = "Select * from Sysobjects"
        ' object_id resolves the bracketed dbo name to an id. When no such object exists it yields
        ' NULL and the query returns no rows, which is how a database that lacks this procedure is
        ' detected.
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Dim Comando1 As New SqlCommand(StringaSQL, Connessione)
        ' The name is passed as a parameter instead of being concatenated into the query text, and
        ' the brackets quote it as a single identifier in the dbo schema.
        Comando1.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
        Try
            ' If this query throws, ErroreFunzione is set and blocks every later step, so
            ' TabellaSQL is never read.
            TabellaSQL = Comando1.ExecuteReader
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreFunzione Then
            With TabellaSQL
                ' Any row means the procedure exists. StringaErrore is cleared so the run starts
                ' from an empty message, which the return-code mapping then fills in.
                If .HasRows Then
                    StringaErrore = ""
                    ErroreFunzione = False
                Else
                    ErroreFunzione = True
                    StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the same connection runs the stored procedure.
                ' A connection cannot execute a new command while one of its readers is still
                ' open, unless multiple active result sets are enabled.
                .Close()
            End With
        End If
        ' ****************************************
        ' Definizione del comando da eseguire
        ' ****************************************
        If Not ErroreFunzione Then
            Try
                ' Comando1 is replaced rather than reused, so the @NomeOggetto parameter of the
                ' lookup query is not carried into the procedure call.
                Comando1 = New SqlCommand(NomeComando, Connessione)
                Comando1.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                ' ************************************************
                ' Settaggio dei parametri da passare alla funzione
                ' ************************************************
                NomeParametroSQL = "@Ritorno"
                ' @Ritorno is InputOutput and starts at 0, and the procedure writes its status
                ' into it. If the procedure leaves it untouched, the value read back is 0, which
                ' falls into the failure branch and the Case Else message.
                ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                Comando1.Parameters(NomeParametroSQL).Value = 0
                Comando1.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                ' 
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The parameter names must match the procedure's declared parameters, because
                ' SqlClient binds stored procedure parameters by name and not by position.
                Comando1.Parameters(NomeParametroSQL).Value = Organizzazione
                ' 
                NomeParametroSQL = "@SIDGuasto"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando1.Parameters(NomeParametroSQL).Value = Guasto
                ' **********************************************************
                ' Passaggio del comando al Database che lo eseguirà e error
                ' **********************************************************
                Try
                    ' ExecuteNonQuery is enough here because only the output parameter is read
                    ' afterwards. Any result sets the procedure produces are ignored.
                    Comando1.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' 1001 marks an exception raised while executing, which keeps it apart from
                    ' the procedure's own status codes. The return-code block below is skipped, so
                    ' the caller sees 1001 and the exception text with ErroreFunzione True, even
                    ' though 1001 is positive.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                ' *********************************************
                ' Controllo del codice di ritorno dalla SP
                ' *********************************************
                If Not ErroreFunzione Then
                    ' The output value is read only after a successful execution, so NumeroErrore
                    ' now carries the status code set by the procedure.
                    NumeroErrore = Comando1.Parameters("@Ritorno").Value
                    ' Any positive status is success; zero and negative statuses are failures. For
                    ' example, @Ritorno = 1 gives ErroreFunzione False and the deleted message,
                    ' while @Ritorno = -7 gives ErroreFunzione True and the message saying the
                    ' object is assigned to at least one service call.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    Select Case NumeroErrore
                        Case 1
                            StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        ' In this delete procedure -8 means the object does not exist and -7 means
                        ' it is still assigned. The create-or-modify procedures use -7 for a
                        ' missing object, so the same number means different things in different
                        ' procedures.
                        Case -8
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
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
                            ' Codes with no mapping, including 0 and any positive value other than
                            ' 1, produce the generic message with the procedure name and the code.
                            ' For example, a status of -9 yields the generic text followed by the
                            ' name and [-9]. A status of 3 would get this text while
                            ' ErroreFunzione stays False.
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If
            End If
        End If

        ' Reached on every path where the connection opened, including failures after the open, so
        ' the connection is released before the Sub returns.
        Connessione.Close()
        Exit Sub

ErroreDiConnessione:
        ' Only the connection-open failure lands here, since every other failure flows through the
        ' checks above to Close.
        ErroreFunzione = True
    End Sub

    ''' <summary>
    ''' Creates or modifies the record identified by Sospensione, with Descrizione as its text,
    ''' through the procedure mapped to SPSospensioneCreaOModifica. The procedure decides between
    ''' create and modify and reports which one it did as status 1 or 2.
    ''' </summary>
    Friend Sub NuovaSospensione(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Sospensione As System.Guid, ByVal Descrizione As String)
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPSospensioneCreaOModifica).NomeOggetto

        ' As in EliminaGuasto, the outcome fields are reset so that only this call's result is
        ' reported.
        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
            ' The open failure skips to the label with NumeroErrore still 0.
            GoTo ErroreDiConnessione
        End Try
        ' ***************************************************************************************
        ' Controllo che la stored procedure esista effettivamente nel DB e quindi se è aggiornato
        ' ***************************************************************************************
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Dim Comando1 As New SqlCommand(StringaSQL, Connessione)
        ' This is the same existence check as in the other Subs. A missing procedure sets the
        ' version message and stops the call before anything is executed.
        Comando1.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = Comando1.ExecuteReader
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
                ' Closing the reader frees the connection for the procedure call that follows.
                .Close()
            End With
        End If
        ' ****************************************
        ' Definizione del comando da eseguire
        ' ****************************************
        If Not ErroreFunzione Then
            Try
                ' A fresh command is built, so the lookup parameter is not carried over.
                Comando1 = New SqlCommand(NomeComando, Connessione)
                Comando1.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                ' ************************************************
                ' Settaggio dei parametri da passare alla funzione
                ' ************************************************
                NomeParametroSQL = "@Ritorno"
                ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                Comando1.Parameters(NomeParametroSQL).Value = 0
                ' The status starts at 0 as an InputOutput value, so a procedure that never sets
                ' it ends up in Case Else as a failure.
                Comando1.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                ' 
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando1.Parameters(NomeParametroSQL).Value = Organizzazione
                ' 
                NomeParametroSQL = "@SIDSospensione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando1.Parameters(NomeParametroSQL).Value = Sospensione
                ' 
                NomeParametroSQL = "@DescrizioneSospensione"
                ' VarChar is given without an explicit size, so SqlClient infers the size from the
                ' string value, and the text is sent as non-Unicode.
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando1.Parameters(NomeParametroSQL).Value = Descrizione
                ' **********************************************************
                ' Passaggio del comando al Database che lo eseguirà e error
                ' **********************************************************
                Try
                    Comando1.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' An execution exception reports 1001 and skips the status mapping.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                ' *********************************************
                ' Controllo del codice di ritorno dalla SP
                ' *********************************************
                If Not ErroreFunzione Then
                    NumeroErrore = Comando1.Parameters("@Ritorno").Value
                    ' Any positive value counts as success, which covers both create (1) and
                    ' modify (2).
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    Select Case NumeroErrore
                        ' 1 and 2 are both successes: 1 reports a creation and 2 a modification.
                        ' Their negatives, -1 and -2, both map to the execution-error message.
                        Case 1
                            StringaErrore = My.Resources.Oggetto_creato_correttamente
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case 2
                            StringaErrore = My.Resources.Oggetto_modificato_correttamente
                        Case -2
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        ' Here -7 means the object does not exist, unlike the delete procedures,
                        ' where -8 does. There is no -8 case here, so a -8 from this procedure
                        ' falls into Case Else.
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
                            ' Unmapped codes, including 0, get the generic text with the procedure
                            ' name and the code in brackets.
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If
            End If
        End If

        ' The connection is closed on every path that got past a successful open.
        Connessione.Close()
        Exit Sub

ErroreDiConnessione:
        ErroreFunzione = True
    End Sub

    ''' <summary>
    ''' Deletes the record identified by Sospensione through the procedure mapped to
    ''' SPSospensioneElimina. It follows the same steps and the same status codes as EliminaGuasto,
    ''' and reports through the same shared fields.
    ''' </summary>
    Friend Sub EliminaSospensione(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Sospensione As System.Guid)
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPSospensioneElimina).NomeOggetto

        ' The outcome fields are reset so that only this call's result is reported.
        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
            ' A connection failure leaves ErroreFunzione True and NumeroErrore 0.
            GoTo ErroreDiConnessione
        End Try
        ' ***************************************************************************************
        ' Controllo che la stored procedure esista effettivamente nel DB e quindi se è aggiornato
        ' ***************************************************************************************
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Dim Comando1 As New SqlCommand(StringaSQL, Connessione)
        ' If the dbo procedure is absent, the query returns no rows and the call stops with the
        ' version message.
        Comando1.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = Comando1.ExecuteReader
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
                ' The reader is closed so the connection can run the procedure next.
                .Close()
            End With
        End If
        ' ****************************************
        ' Definizione del comando da eseguire
        ' ****************************************
        If Not ErroreFunzione Then
            Try
                Comando1 = New SqlCommand(NomeComando, Connessione)
                Comando1.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                ' ************************************************
                ' Settaggio dei parametri da passare alla funzione
                ' ************************************************
                NomeParametroSQL = "@Ritorno"
                ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                Comando1.Parameters(NomeParametroSQL).Value = 0
                ' The status is seeded with 0, and a procedure that never sets it is reported as
                ' an unspecified failure.
                Comando1.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                ' 
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando1.Parameters(NomeParametroSQL).Value = Organizzazione
                ' 
                NomeParametroSQL = "@SIDSospensione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Organizzazione and Sospensione are bound by name as UniqueIdentifier values.
                Comando1.Parameters(NomeParametroSQL).Value = Sospensione
                ' **********************************************************
                ' Passaggio del comando al Database che lo eseguirà e error
                ' **********************************************************
                Try
                    Comando1.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' 1001 identifies an exception raised while executing, as opposed to a status
                    ' returned by the procedure.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                ' *********************************************
                ' Controllo del codice di ritorno dalla SP
                ' *********************************************
                If Not ErroreFunzione Then
                    NumeroErrore = Comando1.Parameters("@Ritorno").Value
                    ' Only a positive status clears ErroreFunzione.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    Select Case NumeroErrore
                        Case 1
                            StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        ' For this delete, -8 is the missing object and -7 is the object still
                        ' assigned to a service call, matching EliminaGuasto.
                        Case -8
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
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
                            ' Unmapped codes, including 0, fall back to the generic message
                            ' carrying the procedure name and code.
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If
            End If
        End If

        ' The connection is released before returning on every path after a successful open.
        Connessione.Close()
        Exit Sub

ErroreDiConnessione:
        ErroreFunzione = True
    End Sub

    ''' <summary>
    ''' Creates or modifies the record identified by Riparazione, with Descrizione as its text,
    ''' through the procedure mapped to SPRiparazioneCreaOModifica. It uses the same status mapping
    ''' as NuovaSospensione: 1 means created and 2 means modified.
    ''' </summary>
    Friend Sub NuovaRiparazione(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Riparazione As System.Guid, ByVal Descrizione As String)
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPRiparazioneCreaOModifica).NomeOggetto

        ' The outcome fields are reset so that only this call's result is reported.
        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
            ' An open failure jumps to the label with ErroreFunzione set and NumeroErrore left at
            ' 0.
            GoTo ErroreDiConnessione
        End Try
        ' ***************************************************************************************
        ' Controllo che la stored procedure esista effettivamente nel DB e quindi se è aggiornato
        ' ***************************************************************************************
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Dim Comando1 As New SqlCommand(StringaSQL, Connessione)
        ' This existence check stops the call with the version message when the dbo procedure is
        ' missing.
        Comando1.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = Comando1.ExecuteReader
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
                ' The reader must be closed before the procedure runs on the same connection.
                .Close()
            End With
        End If
        ' ****************************************
        ' Definizione del comando da eseguire
        ' ****************************************
        If Not ErroreFunzione Then
            Try
                Comando1 = New SqlCommand(NomeComando, Connessione)
                Comando1.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                ' ************************************************
                ' Settaggio dei parametri da passare alla funzione
                ' ************************************************
                NomeParametroSQL = "@Ritorno"
                ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                Comando1.Parameters(NomeParametroSQL).Value = 0
                ' With @Ritorno seeded at 0, a procedure that never sets it ends up as an
                ' unspecified failure.
                Comando1.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                ' 
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando1.Parameters(NomeParametroSQL).Value = Organizzazione
                ' 
                NomeParametroSQL = "@SIDRiparazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando1.Parameters(NomeParametroSQL).Value = Riparazione
                ' 
                NomeParametroSQL = "@DescrizioneRiparazione"
                ' The description is sent as VarChar, with its size inferred from the value.
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando1.Parameters(NomeParametroSQL).Value = Descrizione
                ' **********************************************************
                ' Passaggio del comando al Database che lo eseguirà e error
                ' **********************************************************
                Try
                    Comando1.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' An execution exception yields 1001 and the exception text, and the status
                    ' mapping is skipped.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                ' *********************************************
                ' Controllo del codice di ritorno dalla SP
                ' *********************************************
                If Not ErroreFunzione Then
                    NumeroErrore = Comando1.Parameters("@Ritorno").Value
                    ' Positive statuses, 1 for create and 2 for modify, are successes.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    Select Case NumeroErrore
                        Case 1
                            StringaErrore = My.Resources.Oggetto_creato_correttamente
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case 2
                            StringaErrore = My.Resources.Oggetto_modificato_correttamente
                        Case -2
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        ' As in NuovaSospensione, -7 means the object does not exist, and there is
                        ' no -8 case.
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
                            ' Unmapped codes, including 0, produce the generic message with the
                            ' procedure name and code.
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If
            End If
        End If

        ' The connection is closed on every path after a successful open.
        Connessione.Close()
        Exit Sub

ErroreDiConnessione:
        ErroreFunzione = True
    End Sub

    ''' <summary>
    ''' Deletes the record identified by Riparazione through the procedure mapped to
    ''' SPRiparazioneElimina. It follows the same steps and status mapping as the other two delete
    ''' Subs.
    ''' </summary>
    Friend Sub EliminaRiparazione(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Riparazione As System.Guid)
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPRiparazioneElimina).NomeOggetto

        ' The outcome fields are reset so that only this call's result is reported.
        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            StringaErrore = ex.Message
            ' The open failure skips straight to the label with NumeroErrore still 0.
            GoTo ErroreDiConnessione
        End Try
        ' ***************************************************************************************
        ' Controllo che la stored procedure esista effettivamente nel DB e quindi se è aggiornato
        ' ***************************************************************************************
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        Dim Comando1 As New SqlCommand(StringaSQL, Connessione)
        ' A missing dbo procedure yields no rows and the version message.
        Comando1.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
        Try
            TabellaSQL = Comando1.ExecuteReader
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
                ' The reader is closed so the connection can execute the procedure.
                .Close()
            End With
        End If
        ' ****************************************
        ' Definizione del comando da eseguire
        ' ****************************************
        If Not ErroreFunzione Then
            Try
                Comando1 = New SqlCommand(NomeComando, Connessione)
                Comando1.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                ' ************************************************
                ' Settaggio dei parametri da passare alla funzione
                ' ************************************************
                NomeParametroSQL = "@Ritorno"
                ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                Comando1.Parameters(NomeParametroSQL).Value = 0
                ' With the InputOutput status seeded at 0, a procedure that never sets it ends up
                ' as a failure.
                Comando1.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                ' 
                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando1.Parameters(NomeParametroSQL).Value = Organizzazione
                ' 
                NomeParametroSQL = "@SIDRiparazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = Comando1.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                Comando1.Parameters(NomeParametroSQL).Value = Riparazione
                ' **********************************************************
                ' Passaggio del comando al Database che lo eseguirà e error
                ' **********************************************************
                Try
                    Comando1.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' 1001 reports an exception raised while executing, not a procedure status.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try
                ' *********************************************
                ' Controllo del codice di ritorno dalla SP
                ' *********************************************
                If Not ErroreFunzione Then
                    NumeroErrore = Comando1.Parameters("@Ritorno").Value
                    ' Success requires a positive status from the procedure.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If
                    Select Case NumeroErrore
                        Case 1
                            StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        ' -8 is the missing object and -7 is the object still assigned to a
                        ' service call, the same as in the other deletes.
                        Case -8
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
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
                            ' Unmapped codes, including 0, get the generic message with the
                            ' procedure name and code.
                            StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If
            End If
        End If

        ' The connection is released on every path after a successful open.
        Connessione.Close()
        Exit Sub

ErroreDiConnessione:
        ' Reached only when the connection could not be opened.
        ErroreFunzione = True
    End Sub

End Class
