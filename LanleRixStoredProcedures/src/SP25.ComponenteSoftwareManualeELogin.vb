' Wraps five stored procedures behind one shared call pattern: two act on a software component of
' a hardware item, two take a login name, and one sets an assistance flag for an organization.
' Each method looks up its procedure name in Schema by a CodiceOggetto25 code, opens its own
' connection, checks Sysobjects that the procedure exists under dbo, and then runs it with an
' InputOutput @Ritorno status parameter. Nothing is returned; results are left in the class fields
' ErroreFunzione, NumeroErrore and StringaErrore. Every path that ends in a handled outcome writes
' StringaErrore, so a caller must read these fields right after the call. NomeComando, StringaSQL,
' TabellaSQL and the parameter helper fields are shared and overwritten by every call.
Imports System.Data.SqlClient

Partial Public Class SP25

    ''' <summary>
    ''' Calls the procedure registered under SPHardwareComponenteSoftwareElimina with the
    ''' organization, the hardware item and the component description. The outcome is reported only
    ''' through the class status fields, following the pattern shared by every method in this class.
    ''' </summary>
    Friend Sub EliminaComponenteSoftware(Server As String, DataBase As String, Organizzazione As Guid, Hardware As Guid, DescrizioneComponenteSoftware As String)

        ' Kept local and separate from ErroreFunzione so a failed Open can be handled first; in
        ' that case the method exits without calling Close, because nothing was opened.
        Dim ErroreConnessione As Boolean

        '***VERIFICO LA PRESENZA DELLA PROCEDURA E MI CONNETTO AL SERVER
        '----------------------------------------------------------------
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPHardwareComponenteSoftwareElimina).NomeOggetto

        ' These fields persist from the previous call and must be reset here. Every later step is
        ' gated on Not ErroreFunzione, so a stale True left by an earlier failure would block the
        ' whole method.
        ErroreFunzione = False
        NumeroErrore = 0

        'Apro la connessione
        '-------------------
        Dim oConnessione As SqlClient.SqlConnection = New SqlConnection(StringaConnessione(Server, DataBase))
        Dim cmdEseguiComando As SqlClient.SqlCommand
        Try
            ' On failure NumeroErrore stays 0 and StringaErrore carries the provider message. A
            ' missing procedure also leaves NumeroErrore at 0, so only the text distinguishes the
            ' two cases.
            oConnessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If ErroreConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If

        'verifico che la procedura esista 
        '--------------------------------
        StringaSQL = "Select * from Sysobjects"
        ' object_id returns NULL for an unknown name, so an absent procedure produces zero rows
        ' rather than an exception. The HasRows test below turns that into the
        ' Procedura_non_disponibile message.
        StringaSQL += " where id = object_id(@NomeOggetto)"
        cmdEseguiComando = New SqlClient.SqlCommand(StringaSQL, oConnessione)
        ' The bracketed, schema-qualified name is passed as a parameter value rather than spliced
        ' into the SQL. For example, a name P becomes the string [dbo].[P], so only a procedure
        ' owned by dbo matches.
        cmdEseguiComando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

        Try
            ' If this query throws, ErroreFunzione becomes True and the reader block below is
            ' skipped, so TabellaSQL is never inspected.
            TabellaSQL = cmdEseguiComando.ExecuteReader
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
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the next command runs on this same connection.
                ' A connection with an open data reader rejects other commands unless multiple
                ' active result sets are enabled.
                .Close()
            End With
        End If


        'eseguo la procedura
        '-------------------------
        If Not ErroreFunzione Then
            Try
                ' The same variable is reused for a new command. With CommandType set to
                ' StoredProcedure, NomeComando is sent as a procedure name and the parameters
                ' added below are passed to it by name.
                cmdEseguiComando = New SqlClient.SqlCommand(NomeComando, oConnessione)
                cmdEseguiComando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                NomeParametroSQL = "@Ritorno"
                ' @Ritorno is seeded with 0 and marked InputOutput so the procedure can write its
                ' status back. If the procedure leaves it untouched, 0 is read back, which takes
                ' the failure branch and the Case Else text.
                ParametroSQL = cmdEseguiComando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                cmdEseguiComando.Parameters(NomeParametroSQL).Value = 0
                cmdEseguiComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = cmdEseguiComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Guid values map directly to UniqueIdentifier, so Organizzazione and Hardware are
                ' passed without conversion.
                cmdEseguiComando.Parameters(NomeParametroSQL).Value = Organizzazione

                NomeParametroSQL = "@SIDHardware"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = cmdEseguiComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                cmdEseguiComando.Parameters(NomeParametroSQL).Value = Hardware

                NomeParametroSQL = "@DescrizioneComponenteSoftware"
                ' No size is set on this VarChar parameter, so the provider takes the length from
                ' the value. The description is sent as non-Unicode text.
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = cmdEseguiComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                cmdEseguiComando.Parameters(NomeParametroSQL).Value = DescrizioneComponenteSoftware

                Try
                    cmdEseguiComando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' 1001 is set only here, for an exception raised during execution. Because the
                    ' status block below is then skipped, @Ritorno is never read and the caller
                    ' sees 1001.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try


                'Verifico Errori
                '----------------
                If Not ErroreFunzione Then
                    ' The SmallInt output comes back as a boxed 16-bit value and is widened to
                    ' Integer; a returned 1 gives NumeroErrore 1.
                    NumeroErrore = CType(cmdEseguiComando.Parameters("@Ritorno").Value, Integer)

                    ' Any positive status counts as success, and zero or negative counts as
                    ' failure. For example, 1 sets ErroreFunzione False, while 0 or -7 sets it
                    ' True. A positive value other than 1 is still treated as success but receives
                    ' the Case Else text.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If

                    ' The negative codes are specific to each procedure, so the same number means
                    ' different things across this class. Here -7 reports a missing object, while
                    ' in NuovoComponenteSoftwareManuale it reports a null application value.
                    Select Case NumeroErrore
                        Case 1
                            StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                        Case -1
                            StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -7
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                        Case -6
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste
                        Case -5
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                        Case -4
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                        Case -3
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        Case Else
                            ' Unmapped codes get the generic text followed by the procedure name
                            ' and the code. For example, name P with code -9 appends " (P [-9])".
                            StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If

            End If


        End If


        ' Reached after every handled failure that follows a successful Open, whether in the
        ' existence check, command creation or execution, so the connection is closed whichever of
        ' those steps failed.
        oConnessione.Close()

        Exit Sub


    End Sub

    ''' <summary>
    ''' Follows the same flow as EliminaComponenteSoftware but calls
    ''' SPHardwareComponenteSoftwareAggiuntaManuale and passes the Patch flag as an extra Bit
    ''' parameter. Its status table adds codes -8 and -7 with meanings specific to this operation.
    ''' </summary>
    Friend Sub NuovoComponenteSoftwareManuale(Server As String, DataBase As String, Organizzazione As Guid, Hardware As Guid, Descrizione As String, Patch As Boolean)

        Dim ErroreConnessione As Boolean

        '***VERIFICO LA PRESENZA DELLA PROCEDURA E MI CONNETTO AL SERVER
        '----------------------------------------------------------------
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPHardwareComponenteSoftwareAggiuntaManuale).NomeOggetto

        ' Cleared first, as in every method here, because all later steps test Not ErroreFunzione.
        ErroreFunzione = False
        NumeroErrore = 0

        'Apro la connessione
        '-------------------
        Dim oConnessione As SqlClient.SqlConnection = New SqlConnection(StringaConnessione(Server, DataBase))
        Dim cmdEseguiComando As SqlClient.SqlCommand
        Try
            oConnessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        ' A failed Open ends the method here with ErroreFunzione True and NumeroErrore 0; Close is
        ' not called because nothing was opened.
        If ErroreConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If

        'verifico che la procedura esista 
        '--------------------------------
        StringaSQL = "Select * from Sysobjects"
        ' An absent procedure yields an empty result here instead of an exception, which the
        ' HasRows branch below converts into the version message.
        StringaSQL += " where id = object_id(@NomeOggetto)"
        cmdEseguiComando = New SqlClient.SqlCommand(StringaSQL, oConnessione)
        cmdEseguiComando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

        Try
            TabellaSQL = cmdEseguiComando.ExecuteReader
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
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closed before the procedure command is created, since the same connection cannot
                ' run it while this reader is open.
                .Close()
            End With
        End If


        'eseguo la procedura
        '-------------------------
        If Not ErroreFunzione Then
            Try
                cmdEseguiComando = New SqlClient.SqlCommand(NomeComando, oConnessione)
                cmdEseguiComando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                NomeParametroSQL = "@Ritorno"
                ParametroSQL = cmdEseguiComando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                cmdEseguiComando.Parameters(NomeParametroSQL).Value = 0
                ' Seeded with 0 and marked InputOutput; a value the procedure never sets therefore
                ' reads back as 0 and is handled as a failure.
                cmdEseguiComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = cmdEseguiComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                cmdEseguiComando.Parameters(NomeParametroSQL).Value = Organizzazione

                NomeParametroSQL = "@SIDHardware"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = cmdEseguiComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                cmdEseguiComando.Parameters(NomeParametroSQL).Value = Hardware

                NomeParametroSQL = "@DescrizioneComponenteSoftware"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = cmdEseguiComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Descrizione is bound under the same parameter name that
                ' EliminaComponenteSoftware uses, so both procedures receive the description as
                ' @DescrizioneComponenteSoftware.
                cmdEseguiComando.Parameters(NomeParametroSQL).Value = Descrizione

                NomeParametroSQL = "@Patch"
                TipoParametroSQL = SqlDbType.Bit
                ParametroSQL = cmdEseguiComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' The Boolean becomes a Bit: True sends 1 and False sends 0.
                cmdEseguiComando.Parameters(NomeParametroSQL).Value = Patch

                Try
                    cmdEseguiComando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' Only an exception from ExecuteNonQuery sets 1001; in that case the status
                    ' parameter below is not read.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try


                'Verifico Errori
                '----------------
                If Not ErroreFunzione Then
                    ' Read only when ExecuteNonQuery returned normally, so a 1001 set by the catch
                    ' above is never overwritten.
                    NumeroErrore = CType(cmdEseguiComando.Parameters("@Ritorno").Value, Integer)

                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If

                    ' Code 1 maps to Oggetto_creato_correttamente instead of the deletion text.
                    ' Codes -8 and -7 carry messages about an application already present and a
                    ' null application value.
                    Select Case NumeroErrore
                        Case 1
                            StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
                        Case -1
                            StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -8
                            StringaErrore = My.Resources.Resources.L_applicazione_è_già_presente
                        Case -7
                            StringaErrore = My.Resources.Resources.Non_è_possibile_inserire_una_applicazione_con_valore_nullo
                        Case -6
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste
                        Case -5
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                        Case -4
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                        Case -3
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        Case Else
                            StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If

            End If


        End If


        ' Closes the connection after any handled failure or success that followed a successful
        ' Open.
        oConnessione.Close()

        Exit Sub


    End Sub

    ''' <summary>
    ''' Calls the procedure registered as SPUtenteNTRimuovi, passing only the login name. It takes
    ''' no organization or hardware parameter, and apart from 1 and -1 only code -2 has a dedicated
    ''' message.
    ''' </summary>
    Friend Sub CancellaLogin(Server As String, DataBase As String, Login As String)

        Dim ErroreConnessione As Boolean

        '***VERIFICO LA PRESENZA DELLA PROCEDURA E MI CONNETTO AL SERVER
        '----------------------------------------------------------------
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPUtenteNTRimuovi).NomeOggetto

        ' Reset so that stale status from a previous call cannot gate this one.
        ErroreFunzione = False
        NumeroErrore = 0

        'Apro la connessione
        '-------------------
        Dim oConnessione As SqlClient.SqlConnection = New SqlConnection(StringaConnessione(Server, DataBase))
        Dim cmdEseguiComando As SqlClient.SqlCommand
        Try
            oConnessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        ' Exits with ErroreFunzione True and NumeroErrore 0, leaving StringaErrore with the
        ' provider message from the failed Open.
        If ErroreConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If

        'verifico che la procedura esista 
        '--------------------------------
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        cmdEseguiComando = New SqlClient.SqlCommand(StringaSQL, oConnessione)
        ' The name is qualified as [dbo].[name] and passed as a parameter, so only a dbo-owned
        ' procedure is recognised.
        cmdEseguiComando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

        Try
            TabellaSQL = cmdEseguiComando.ExecuteReader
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
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader is released here so the stored procedure can run on the same
                ' connection.
                .Close()
            End With
        End If


        'eseguo la procedura
        '-------------------------
        If Not ErroreFunzione Then
            Try
                cmdEseguiComando = New SqlClient.SqlCommand(NomeComando, oConnessione)
                cmdEseguiComando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                NomeParametroSQL = "@Ritorno"
                ParametroSQL = cmdEseguiComando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                cmdEseguiComando.Parameters(NomeParametroSQL).Value = 0
                cmdEseguiComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                NomeParametroSQL = "@LoginOperatore"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = cmdEseguiComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                ' Login is sent as a non-Unicode VarChar under @LoginOperatore, the same parameter
                ' name NuovaLogin uses.
                cmdEseguiComando.Parameters(NomeParametroSQL).Value = Login

                Try
                    cmdEseguiComando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try


                'Verifico Errori
                '----------------
                If Not ErroreFunzione Then
                    ' The boxed SmallInt status is widened to Integer; a positive value clears
                    ' ErroreFunzione, and zero or a negative value sets it.
                    NumeroErrore = CType(cmdEseguiComando.Parameters("@Ritorno").Value, Integer)

                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If

                    ' Code -2 maps to a single combined message covering both an absent user and
                    ' the database owner, so the caller cannot tell those two cases apart from
                    ' NumeroErrore alone.
                    Select Case NumeroErrore
                        Case 1
                            StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
                        Case -1
                            StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -2
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_utente_non_è_presente_oppure_è_il_proprietario_del_database_che_non_può_essere_eliminato
                        Case Else
                            StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If

            End If


        End If


        ' Closes the connection after every handled outcome that followed a successful Open.
        oConnessione.Close()

        Exit Sub


    End Sub

    ''' <summary>
    ''' Calls the procedure registered as SPUtenteNTAggiungi with the login name. Unlike the other
    ''' methods, -1 here maps to the message about an incorrect user or a missing db_owner role
    ''' rather than the generic execution-error text.
    ''' </summary>
    Friend Sub NuovaLogin(Server As String, DataBase As String, Login As String)

        Dim ErroreConnessione As Boolean

        '***VERIFICO LA PRESENZA DELLA PROCEDURA E MI CONNETTO AL SERVER
        '----------------------------------------------------------------
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPUtenteNTAggiungi).NomeOggetto

        ' Status fields are cleared first because every later step depends on ErroreFunzione still
        ' being False.
        ErroreFunzione = False
        NumeroErrore = 0

        'Apro la connessione
        '-------------------
        Dim oConnessione As SqlClient.SqlConnection = New SqlConnection(StringaConnessione(Server, DataBase))
        Dim cmdEseguiComando As SqlClient.SqlCommand
        Try
            oConnessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        ' On a failed Open the method returns at once with NumeroErrore 0, before any command is
        ' built.
        If ErroreConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If

        'verifico che la procedura esista 
        '--------------------------------
        StringaSQL = "Select * from Sysobjects"
        ' object_id gives NULL for an unknown name, so the select returns no rows and the branch
        ' below reports the procedure as unavailable.
        StringaSQL += " where id = object_id(@NomeOggetto)"
        cmdEseguiComando = New SqlClient.SqlCommand(StringaSQL, oConnessione)
        cmdEseguiComando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

        Try
            TabellaSQL = cmdEseguiComando.ExecuteReader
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
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closing the reader frees the connection for the procedure call that follows.
                .Close()
            End With
        End If


        'eseguo la procedura
        '-------------------------
        If Not ErroreFunzione Then
            Try
                cmdEseguiComando = New SqlClient.SqlCommand(NomeComando, oConnessione)
                cmdEseguiComando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                NomeParametroSQL = "@Ritorno"
                ParametroSQL = cmdEseguiComando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                cmdEseguiComando.Parameters(NomeParametroSQL).Value = 0
                ' InputOutput with a starting value of 0, so an unset status reads back as 0 and
                ' falls into Case Else with ErroreFunzione True.
                cmdEseguiComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                NomeParametroSQL = "@LoginOperatore"
                TipoParametroSQL = SqlDbType.VarChar
                ParametroSQL = cmdEseguiComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                cmdEseguiComando.Parameters(NomeParametroSQL).Value = Login

                Try
                    cmdEseguiComando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' Marks an execution exception; the status parameter is then not read, so 1001
                    ' reaches the caller unchanged.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try


                'Verifico Errori
                '----------------
                If Not ErroreFunzione Then
                    NumeroErrore = CType(cmdEseguiComando.Parameters("@Ritorno").Value, Integer)

                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If

                    ' Only 1 and -1 are mapped here. Every other value, including 0 when @Ritorno
                    ' is left unchanged, receives the generic text with the procedure name and
                    ' code, for example " (P [0])".
                    Select Case NumeroErrore
                        Case 1
                            StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
                        Case -1
                            StringaErrore = My.Resources.Resources.L_utente_selezionato_non_è_corretto_oppure_non_possiede_il_ruolo_dbowner
                        Case Else
                            StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If

            End If


        End If


        ' Closes the connection opened above after any handled outcome.
        oConnessione.Close()

        Exit Sub


    End Sub

    Friend Sub AttivaDisattivaAssistenzaHardware(Server As String, DataBase As String, Organizzazione As Guid, AttivaDisattivaAssistenza As Boolean)

        Dim ErroreConnessione As Boolean

        '***VERIFICO LA PRESENZA DELLA PROCEDURA E MI CONNETTO AL SERVER
        '----------------------------------------------------------------
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPOrganizzazioneAttivaDisattivaAssistenza).NomeOggetto

        ' Reset so a failure left by a previous call does not skip every step of this one.
        ErroreFunzione = False
        NumeroErrore = 0

        'Apro la connessione
        '-------------------
        Dim oConnessione As SqlClient.SqlConnection = New SqlConnection(StringaConnessione(Server, DataBase))
        Dim cmdEseguiComando As SqlClient.SqlCommand
        Try
            oConnessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        ' A failed Open leaves ErroreFunzione True and NumeroErrore 0, and the method returns
        ' without touching the connection again.
        If ErroreConnessione Then
            ErroreFunzione = True
            Exit Sub
        End If

        'verifico che la procedura esista 
        '--------------------------------
        StringaSQL = "Select * from Sysobjects"
        StringaSQL += " where id = object_id(@NomeOggetto)"
        cmdEseguiComando = New SqlClient.SqlCommand(StringaSQL, oConnessione)
        ' The name is passed as a parameter value in the form [dbo].[name], so the lookup matches
        ' only a dbo-owned procedure.
        cmdEseguiComando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

        Try
            TabellaSQL = cmdEseguiComando.ExecuteReader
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
                    StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader has to be closed before the stored procedure runs on this same
                ' connection.
                .Close()
            End With
        End If


        'eseguo la procedura
        '-------------------------
        If Not ErroreFunzione Then
            Try
                cmdEseguiComando = New SqlClient.SqlCommand(NomeComando, oConnessione)
                cmdEseguiComando.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                NomeParametroSQL = "@Ritorno"
                ParametroSQL = cmdEseguiComando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                cmdEseguiComando.Parameters(NomeParametroSQL).Value = 0
                ' Starts at 0 and is InputOutput, so the procedure's status is read back from this
                ' parameter after execution.
                cmdEseguiComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                NomeParametroSQL = "@SIDOrganizzazione"
                TipoParametroSQL = SqlDbType.UniqueIdentifier
                ParametroSQL = cmdEseguiComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                cmdEseguiComando.Parameters(NomeParametroSQL).Value = Organizzazione

                NomeParametroSQL = "@AttivaAssistenzaHardware"
                TipoParametroSQL = SqlDbType.Bit
                ParametroSQL = cmdEseguiComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                cmdEseguiComando.Parameters(NomeParametroSQL).Value = AttivaDisattivaAssistenza

                Try
                    cmdEseguiComando.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione = True
                    ' Set only when ExecuteNonQuery throws; the status block is then skipped and
                    ' NumeroErrore stays 1001.
                    NumeroErrore = 1001
                    StringaErrore = ex.Message
                End Try


                'Verifico Errori
                '----------------
                If Not ErroreFunzione Then
                    NumeroErrore = CType(cmdEseguiComando.Parameters("@Ritorno").Value, Integer)

                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If

                    ' Codes -3, -4 and -5 reuse the same resource texts as the component methods.
                    ' Codes -6 and -7 have no entry here, so they would fall to Case Else and show
                    ' the name and code.
                    Select Case NumeroErrore
                        Case 1
                            StringaErrore = My.Resources.Resources.Configurazione_modificata_correttamente
                        Case -1
                            StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -5
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                        Case -4
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                        Case -3
                            StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                        Case Else
                            StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                    End Select
                End If

            End If


        End If


        ' Closes the connection after any handled outcome that followed a successful Open.
        oConnessione.Close()

        Exit Sub


    End Sub

End Class
