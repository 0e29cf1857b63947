' Runs the stored procedures that create or modify a coverage record and that delete one, each in
' two variants that differ in how return codes become messages. Every sub follows the same
' sequence: open a connection built from the server and database names, confirm through sysobjects
' that the procedure exists under dbo, bind output and input parameters, execute, then turn the
' integer return code into text. Nothing is returned. Results are left in the class fields
' ErroreFunzione (true on failure), NumeroErrore (the code) and StringaErrore (the message), which
' the caller reads after the call. The subs also share the scratch fields NomeComando, StringaSQL,
' TabellaSQL and the parameter fields, so two calls running at once on one SP30 instance would
' overwrite each other's state.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient


Partial Public Class SP30





    '    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '    '' Oggetto: SPCoperturaCreaOModifica                                       ''
    '    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Friend Sub SPCoperturaCreaOModifica300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Contratto As System.Guid, ByVal Copertura As System.Guid, ByVal Descrizione As String)
        ' Sends a coverage identifier, with its organization, contract and description, to the
        ' create-or-modify procedure. A return of 1 is reported as a new coverage and 2 as a
        ' modified one. Any zero or negative code leaves ErroreFunzione true, with a message
        ' chosen in the Select Case at the end.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        Dim ErroreSQL As Boolean

        ' The procedure name comes from the schema table rather than a literal. It is reused for
        ' the existence check, as the command text and inside the unspecified-error message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPCoperturaCreaOModifica).NomeOggetto

        ' Reset on every call so the shared fields describe only this call. If the open below
        ' fails, NumeroErrore stays 0.
        ErroreFunzione = False
        NumeroErrore = 0


        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        ' A failed open is caught rather than thrown. ErroreSQL then skips every later step, and
        ' the final Else marks the call as failed, with StringaErrore already holding the
        ' exception message.
        Try
            Connessione.Open()
            ErroreSQL = False
        Catch ex As Exception
            ErroreSQL = True
            StringaErrore = ex.Message
        End Try

        If ErroreSQL = False Then


            ' object_id yields NULL for a name that does not exist, so this query returns rows
            ' only when the procedure is present in the connected database. An empty result is
            ' reported as a procedure not available for this database version, and the call stops
            ' there.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            ' The name is bracketed and qualified with dbo, so only a dbo object of that name
            ' satisfies the check.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"

            Try
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try


            If ErroreFunzione = False Then

                ' The reader is closed in both branches because, unless multiple active result
                ' sets are enabled, a connection allows only one open reader, and the stored
                ' procedure call below runs on this same connection.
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

            If ErroreFunzione = False Then
                Try
                    ' Comando is reused: the existence-check command is replaced by one that calls
                    ' the procedure by name.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure

                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                ' Both result values are declared as ordinary output parameters rather than a
                ' ReturnValue, so the code and text are whatever the procedure assigns to @Ritorno
                ' and @StringaErrore. The text is limited to 4000 characters.
                If ErroreFunzione = False Then
                    '------------------------------------------------------------------------------------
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
                    '------------------------------------------------------------------------------------
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Contratto

                    NomeParametroSQL = "@SIDCopertura"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Copertura

                    NomeParametroSQL = "@DescrizioneCopertura"
                    ' No size is set, so SqlClient takes the length from the string it is given.
                    ' VarChar sends the description as non-Unicode text.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione
                    '------------------------------------------------------------------------------------

                    Try
                        ' An exception during execution is recorded as code 1001 with the
                        ' exception text. Because ErroreFunzione becomes true, the return-code
                        ' mapping below is skipped, and 1001 is what the caller sees.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    '------------------------------------------------------------------------------------

                    If ErroreFunzione = False Then
                        ' Only strictly positive codes count as success. Zero and all negatives
                        ' set ErroreFunzione.
                        NumeroErrore = CType(Comando.Parameters("@Ritorno").Value, Integer)

                        Try
                            ' If the procedure leaves @StringaErrore NULL, the value is DBNull and
                            ' the conversion to String throws, so the catch substitutes an empty
                            ' string.
                            StringaErrore = CType(Comando.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Codes -2 and -1 have empty branches, so they keep the text the procedure
                        ' wrote into @StringaErrore. Every other code replaces it with a resource
                        ' message. For example, a return of -4 leaves ErroreFunzione true with the
                        ' organization-not-present text. A return of 0 falls to Case Else and
                        ' yields the unspecified-error text followed by the procedure name and
                        ' [0].
                        Select Case NumeroErrore
                            Case -2
                            Case -1
                            Case 1 ' SUCCESSO/Nuova copertura
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case 2 ' SUCCESSO/Copertura modificata
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If

                End If
            End If

            ' Reached after success and after each of the caught failures above, so the connection
            ' opened at the start is closed on those paths.
            Connessione.Close()


        Else
            ' The connection never opened. StringaErrore already holds the exception message and
            ' NumeroErrore is still 0.
            ErroreFunzione = True
        End If

    End Sub

    '    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '    '' Oggetto: SPCoperturaCreaOModifica                                       ''
    '    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Friend Sub SPCoperturaCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Contratto As System.Guid, ByVal Copertura As System.Guid, ByVal Descrizione As String)
        ' Makes the same procedure call, with the same parameters, as the 300 variant. Only the
        ' final message step differs: the text for most codes comes from a shared lookup instead
        ' of a local Select Case.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        Dim ErroreSQL As Boolean

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPCoperturaCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0


        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
            ErroreSQL = False
        Catch ex As Exception
            ErroreSQL = True
            StringaErrore = ex.Message
        End Try

        ' The existence check, reader close and parameter binding below match the 300 variant step
        ' for step. A missing procedure again yields the version-unavailable message.
        If ErroreSQL = False Then


            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"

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
                    .Close()
                End With

            End If

            If ErroreFunzione = False Then
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure

                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then
                    '------------------------------------------------------------------------------------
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
                    '------------------------------------------------------------------------------------
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Contratto

                    NomeParametroSQL = "@SIDCopertura"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Copertura

                    NomeParametroSQL = "@DescrizioneCopertura"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione
                    '------------------------------------------------------------------------------------

                    Try
                        ' As above, an execution exception becomes code 1001 with the exception
                        ' text and bypasses the message lookup.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    '------------------------------------------------------------------------------------

                    If ErroreFunzione = False Then
                        NumeroErrore = CType(Comando.Parameters("@Ritorno").Value, Integer)

                        Try
                            StringaErrore = CType(Comando.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' The success rule is the same: a positive code clears ErroreFunzione,
                        ' while zero or a negative code sets it.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Codes -1 and -2 keep the procedure's own @StringaErrore text. Every
                        ' other code, including the success codes and 0, gets its message from
                        ' FunzioniComuni30.StringaDescrizioneErrore30, keyed by procedure name and
                        ' code. Changing the wording for this variant therefore means changing
                        ' that shared function, not this sub.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If

                    End If

                End If
            End If

            ' Closes the connection after success and after each handled failure inside the opened
            ' branch.
            Connessione.Close()


        Else
            ErroreFunzione = True
        End If

    End Sub

    '    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '    '' Oggetto: SPCoperturaElimina                                             ''
    '    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Friend Sub SPCoperturaElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Contratto As System.Guid, ByVal Copertura As System.Guid)
        ' Asks the delete procedure to remove one coverage identified by organization, contract
        ' and coverage. Unlike the other three subs, it binds no @StringaErrore output. Every
        ' message therefore comes from local resources, and code -1 gets a generic execution-error
        ' text instead of procedure-supplied text.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        Dim ErroreSQL As Boolean

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPCoperturaElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0


        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
            ErroreSQL = False
        Catch ex As Exception
            ErroreSQL = True
            StringaErrore = ex.Message
        End Try

        ' The steps up to the parameter binding match the create-or-modify subs. A missing
        ' procedure stops the call with the version-unavailable message.
        If ErroreSQL = False Then


            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"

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
                    .Close()
                End With

            End If

            If ErroreFunzione = False Then
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure

                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then
                    '------------------------------------------------------------------------------------
                    NomeParametroSQL = "@Ritorno"
                    ' Only @Ritorno is bound as output here, followed by the three identifiers as
                    ' inputs. No description is sent for a deletion.
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    '------------------------------------------------------------------------------------
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Contratto

                    NomeParametroSQL = "@SIDCopertura"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Copertura
                    '------------------------------------------------------------------------------------

                    Try
                        ' An execution exception is recorded as 1001 with its message, and the
                        ' code mapping is skipped.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    '------------------------------------------------------------------------------------

                    If ErroreFunzione = False Then

                        ' Only 1 has a success message. Any other positive value still clears
                        ' ErroreFunzione but reaches Case Else and gets the unspecified-error
                        ' text.
                        NumeroErrore = CType(Comando.Parameters("@Ritorno").Value, Integer)

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Example: -9 reports that the coverage is still assigned to at least one
                        ' support call, and -8 that it is assigned to at least one hardware
                        ' object. -10 appends the literal table name ContrattiTipiCoperturaPeriodi
                        ' to the deletion-error message. -2 is not listed, so it falls to Case
                        ' Else.
                        Select Case NumeroErrore
                            Case 1 ' SUCCESSO/OK
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -10
                                StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " " & "ContrattiTipiCoperturaPeriodi"
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware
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
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If
            End If

            ' Closes the connection opened at the start on every handled path through this branch.
            Connessione.Close()


        Else
            ErroreFunzione = True
        End If

    End Sub

    '    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '    '' Oggetto: SPCoperturaElimina                                             ''
    '    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Friend Sub SPCoperturaElimina302(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Contratto As System.Guid, ByVal Copertura As System.Guid)
        ' Calls the same delete procedure as SPCoperturaElimina300 but also binds @StringaErrore,
        ' and it interprets codes with a different table. From -4 downward the meanings differ:
        ' for example, "object does not exist" is -7 in the 300 variant and -8 here. Code -4 here
        ' reports that the database is being updated.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        Dim ErroreSQL As Boolean

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPCoperturaElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0


        Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
            ErroreSQL = False
        Catch ex As Exception
            ErroreSQL = True
            StringaErrore = ex.Message
        End Try

        ' The open, existence check and reader close below follow the same pattern and error
        ' handling as the other subs.
        If ErroreSQL = False Then


            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"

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
                    .Close()
                End With

            End If

            If ErroreFunzione = False Then
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure

                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then
                    '------------------------------------------------------------------------------------
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' Binding @StringaErrore here is what lets code -1 carry the procedure's own
                    ' text, which the 300 delete variant cannot do.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    '------------------------------------------------------------------------------------
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Contratto

                    NomeParametroSQL = "@SIDCopertura"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Copertura
                    '------------------------------------------------------------------------------------

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ' An execution exception yields code 1001 and the exception message, and
                        ' the mapping below is skipped.
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    '------------------------------------------------------------------------------------

                    If ErroreFunzione = False Then

                        ' Here the code is read and ErroreFunzione set before the text is fetched.
                        ' The order has no effect because neither step depends on the other.
                        NumeroErrore = CType(Comando.Parameters("@Ritorno").Value, Integer)

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        Try
                            ' A NULL @StringaErrore arrives as DBNull, the conversion throws, and
                            ' the text becomes empty.
                            StringaErrore = CType(Comando.Parameters("@StringaErrore").Value, String)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        Select Case NumeroErrore
                            ' Code -1 assigns no message, so StringaErrore keeps the text the
                            ' procedure wrote into @StringaErrore.
                            Case -1
                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            ' Codes -9 through -12 all refuse the deletion because the coverage is
                            ' still assigned elsewhere: to hardware, a workstation, an enterprise
                            ' service or a support call.
                            Case -12
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza
                            Case -11
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_servizio_enterprise
                            Case -10
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_postazione
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -4
                                StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' Reached for 0, for positive codes other than 1, and for unlisted
                                ' negatives such as -2, which here loses the procedure's text. For
                                ' example, 0 gives the unspecified-error text with the procedure
                                ' name and [0], and ErroreFunzione stays as the sign test set it.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If
            End If

            ' Closes the connection after success and after each handled failure in the opened
            ' branch.
            Connessione.Close()


        Else
            ' The open failed, so the call is marked failed with the exception message from the
            ' open attempt.
            ErroreFunzione = True
        End If

    End Sub

End Class
