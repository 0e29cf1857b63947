' Calls stored procedures that suspend an organization and that create, modify or delete a
' MacroOrganizzazione and its member organizations, as part of the partial class SP25. Every
' method follows one sequence: it looks up the procedure name in Schema by a CodiceOggetto25 code
' and stores it in the shared NomeComando, then it opens its own SqlConnection, confirms in
' sysobjects that the procedure exists, calls it with an InputOutput @Ritorno, and turns the
' returned code into a message. No method returns a value. The outcome is left in the class-level
' ErroreFunzione, NumeroErrore and StringaErrore, which the caller reads right after the call and
' which the next call overwrites. StringaSQL, TabellaSQL, NomeParametroSQL, TipoParametroSQL and
' ParametroSQL are shared as well, so two calls running at once on one instance would overwrite
' each other's working state.
Imports System.Data.SqlClient

Partial Public Class SP25
#Region "Dichiarazione variabili"
#End Region
    ''' <summary>
    ''' Suspends one Organizzazione through the procedure registered under SPOrganizzazioneSospendi
    ''' and passes Note as the reason. ErroreFunzione ends False only when the procedure writes back
    ''' a positive code. Code 1 is the only success that also sets a message; -1 and -3 to -7 each
    ''' set a specific failure text.
    ''' </summary>
    Friend Sub SospendiOrganizzazione(ByVal [Server] As String, ByVal [DataBase] As String, ByVal Organizzazione As Guid, ByVal Note As String)
        ' Local flag set only when Open fails; it is False by default. It is kept apart from
        ' ErroreFunzione so that the failure branch at the end can be chosen without looking at
        ' the shared state.
        Dim PErrore As Boolean
        ' Must be set first, because NomeComando is used for three things: the value in the
        ' existence check, the stored procedure command text, and the unspecified-error message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPOrganizzazioneSospendi).NomeOggetto
        'Resetta la variabile che segnala gli errori 
        ErroreFunzione = False
        ' Starting from 0 lets a caller tell the outcomes apart: 0 means the connection never
        ' opened or the check failed, 1001 means the call threw, and any other value came from the
        ' procedure.
        NumeroErrore = 0
        'Apre la connessione
        Dim Connessione As New SqlConnection(StringaConnessione([Server], [DataBase]))
        Dim Comando As SqlCommand
        Try
            ' If Open throws, the message goes into StringaErrore and the whole body is skipped.
            ' Only the Else branch at the end then sets ErroreFunzione.
            Connessione.Open()
        Catch ex As System.Exception
            PErrore = True
            StringaErrore = ex.Message
        End Try
        If Not PErrore Then
            'Controlla che l'oggetto SQL esista in questo pacchetto
            '------------------------------------------------
            'ATTENZIONE PER FUNZIONI, USARE [id = object_id(N'[dbo].[LXF_$loggix$_Carrier_GestioniSelezionaArcoContinuativo]')
            'Altrimenti solleva errori in fase di installazione
            '------------------------------------------------
            StringaSQL = "Select * from Sysobjects"
            ' QUOTENAME puts brackets around the name, so a name such as Abc is looked up as
            ' [dbo].[Abc]. object_id gives NULL for a missing object, and then the WHERE matches
            ' no rows.
            StringaSQL += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' The procedure name is sent as a parameter value rather than spliced into the SQL
            ' text. NVarChar(128) matches SQL Server's sysname length for identifiers.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 128).Value = NomeComando
            Try
                ' If the query throws, ErroreFunzione blocks every later step, but the connection
                ' is still closed below.
                TabellaSQL = Comando.ExecuteReader
            Catch ex As System.Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' Any row means the procedure is present in this database. StringaErrore is
                    ' cleared here so that a success code with no message of its own leaves it
                    ' empty.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' A missing procedure is reported with a message, not an exception, and
                        ' NumeroErrore stays 0.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the next command.
                    ' Without MARS, a SqlConnection allows only one open reader, and
                    ' ExecuteNonQuery would throw.
                    .Close()
                End With
            End If
            If Not ErroreFunzione Then
                'Crea il comando per eseguire la stored procedure
                Try
                    ' Replaces the check command. With CommandType.StoredProcedure, NomeComando is
                    ' sent as a procedure name rather than as SQL text.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As System.Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    'Crea il parametro di ritorno della stored procedure (valore dell'informativo)
                    NomeParametroSQL = "@Ritorno"
                    ' @Ritorno is an ordinary SmallInt parameter, not the procedure's RETURN
                    ' value. InputOutput sends 0 in, and after the call it reads back whatever the
                    ' procedure left in it.
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    'Crea i parametri della stored procedure 
                    'Organizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A Guid maps directly to UniqueIdentifier.
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    'Motivo della sospensione
                    NomeParametroSQL = "@NoteSospensioneAmministrativa"
                    ' No size is given, so SqlClient takes the size from the string it receives.
                    ' Note travels as non-Unicode VarChar.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Note
                    'Esegue la stored procedure
                    Try
                        ' Output parameter values are filled in only after ExecuteNonQuery
                        ' completes, which is why @Ritorno is read after this step.
                        Comando.ExecuteNonQuery()
                    Catch ex As System.Exception
                        ErroreFunzione = True
                        ' 1001 is positive, but here it comes with ErroreFunzione True. The
                        ' code-reading block below is skipped, so StringaErrore keeps the
                        ' exception text.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        'Legge il codice di ritorno dell'informativo
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        ' The sign is the only test for success: any positive code counts as
                        ' success and zero or a negative code counts as failure. For example, a
                        ' return of 0 gives ErroreFunzione True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        'Legge il messaggio di ritorno
                        Select Case NumeroErrore
                            ' Only this success code sets a message. It replaces the empty string
                            ' left by the existence check.
                            Case 1
                                StringaErrore = My.Resources.Configurazione_modificata_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_è_già_sospesa
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_è_bloccata
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Any code with no Case falls here, positive or not. For example, a
                            ' return of 0 produces the unspecified-error text followed by "
                            ' (NomeComando [0])".
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Reached on every path after a successful Open, including a failed existence check or
            ' a thrown execution. Those failures only set flags and never leave the method early.
            Connessione.Close()
        Else
            ' Open failed: NumeroErrore stays 0, and StringaErrore holds the exception message
            ' from Open.
            ErroreFunzione = True
        End If
    End Sub
    ''' <summary>
    ''' Runs the procedure registered under SPQueryRentadorMacroOrganizzazioneCreaOModifica with the
    ''' MacroOrganizzazione Guid and its Descrizione. Results are left in ErroreFunzione,
    ''' NumeroErrore and StringaErrore, as in the other commands.
    ''' </summary>
    Friend Sub NuovaMacroOrganizzazione(ByVal [Server] As String, ByVal [DataBase] As String, _
                                        ByVal MacroOrganizzazione As Guid, ByVal Descrizione As String)
        Dim PErrore As Boolean
        ' Same sequence as in SospendiOrganizzazione, but the procedure name comes from the
        ' CreaOModifica code.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorMacroOrganizzazioneCreaOModifica).NomeOggetto
        'Resetta la variabile che segnala gli errori 
        ErroreFunzione = False
        ' Cleared so that a failed Open or a failed check leaves 0 rather than a code from an
        ' earlier call.
        NumeroErrore = 0
        'Apre la connessione
        Dim Connessione As New SqlConnection(StringaConnessione([Server], [DataBase]))
        Dim Comando As SqlCommand
        Try
            Connessione.Open()
        Catch ex As System.Exception
            PErrore = True
            StringaErrore = ex.Message
        End Try
        ' Everything below runs only if the connection opened.
        If Not PErrore Then
            'Controlla che l'oggetto SQL esista in questo pacchetto
            '------------------------------------------------
            'ATTENZIONE PER FUNZIONI, USARE [id = object_id(N'[dbo].[LXF_$loggix$_Carrier_GestioniSelezionaArcoContinuativo]')
            'Altrimenti solleva errori in fase di installazione
            '------------------------------------------------
            StringaSQL = "Select * from Sysobjects"
            ' The same parameterized sysobjects lookup as in the other methods. Any change to how
            ' procedures are located must be repeated in each copy.
            StringaSQL += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 128).Value = NomeComando
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch ex As System.Exception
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
                        ' No rows were found, so no command is created and NumeroErrore stays 0.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closed before the stored procedure command reuses this connection.
                    .Close()
                End With
            End If
            If Not ErroreFunzione Then
                'Crea il comando per eseguire la stored procedure
                Try
                    ' From here Comando refers to the stored procedure, not to the check query.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As System.Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    'Crea il parametro di ritorno della stored procedure (valore dell'informativo)
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    ' The 0 is sent in, and the value read after the call is the one the procedure
                    ' wrote.
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    'Crea i parametri della stored procedure 
                    'MacroOrganizzazione
                    NomeParametroSQL = "@SIDMacroOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Identifies the MacroOrganizzazione to create or modify.
                    Comando.Parameters(NomeParametroSQL).Value = MacroOrganizzazione
                    'Descrizione
                    NomeParametroSQL = "@DescrizioneMacroOrganizzazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Sized from the string passed in, and sent as non-Unicode VarChar.
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione
                    'Esegue la stored procedure
                    Try
                        ' If this throws, the Select below is skipped and NumeroErrore becomes
                        ' 1001.
                        Comando.ExecuteNonQuery()
                    Catch ex As System.Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        'Legge il codice di ritorno dell'informativo
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        ' Positive means success, whatever the specific value is.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        'Legge il messaggio di ritorno
                        Select Case NumeroErrore
                            ' Case 1 has no statements. On success StringaErrore stays "" as
                            ' cleared at the existence check, so unlike SospendiOrganizzazione no
                            ' success text is given.
                            Case 1
                            ' -1 and -2 both give the general execution-error message.
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -2
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' For example, a return of -7 ends here with ErroreFunzione True and
                            ' the unspecified-error text followed by " (NomeComando [-7])".
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Closes the connection on every path that opened it.
            Connessione.Close()
        Else
            ' Open failed: StringaErrore already holds the exception message.
            ErroreFunzione = True
        End If
    End Sub
    ''' <summary>
    ''' Runs the procedure registered under SPQueryRentadorMacroOrganizzazioneElimina for one
    ''' MacroOrganizzazione. Code -5 is the procedure refusing because the object is not empty, and
    ''' -4 because it does not exist.
    ''' </summary>
    Friend Sub EliminaMacroOrganizzazione(ByVal [Server] As String, ByVal [DataBase] As String, ByVal MacroOrganizzazione As Guid)
        Dim PErrore As Boolean
        ' Looks up the delete procedure. The same check-then-call sequence follows.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorMacroOrganizzazioneElimina).NomeOggetto
        'Resetta la variabile che segnala gli errori 
        ErroreFunzione = False
        ' Reset so that a failed Open leaves 0 here.
        NumeroErrore = 0
        'Apre la connessione
        Dim Connessione As New SqlConnection(StringaConnessione([Server], [DataBase]))
        Dim Comando As SqlCommand
        Try
            Connessione.Open()
        Catch ex As System.Exception
            PErrore = True
            StringaErrore = ex.Message
        End Try
        ' Skipped entirely when Open threw.
        If Not PErrore Then
            'Controlla che l'oggetto SQL esista in questo pacchetto
            '------------------------------------------------
            'ATTENZIONE PER FUNZIONI, USARE [id = object_id(N'[dbo].[LXF_$loggix$_Carrier_GestioniSelezionaArcoContinuativo]')
            'Altrimenti solleva errori in fase di installazione
            '------------------------------------------------
            StringaSQL = "Select * from Sysobjects"
            ' object_id returns NULL when the procedure is not in dbo, so the query returns no
            ' rows.
            StringaSQL += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 128).Value = NomeComando
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch ex As System.Exception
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
                        ' This is the only message set when the procedure is missing. No exception
                        ' is raised.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Must be closed before ExecuteNonQuery runs on the same connection.
                    .Close()
                End With
            End If
            If Not ErroreFunzione Then
                'Crea il comando per eseguire la stored procedure
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    ' The command text is the procedure name, not SQL.
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As System.Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    'Crea il parametro di ritorno della stored procedure (valore dell'informativo)
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    ' InputOutput lets the procedure write its result code into the value that was
                    ' sent in as 0.
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    'Crea i parametri della stored procedure 
                    'MacroOrganizzazione
                    NomeParametroSQL = "@SIDMacroOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The single key of the MacroOrganizzazione to delete.
                    Comando.Parameters(NomeParametroSQL).Value = MacroOrganizzazione
                    'Esegue la stored procedure
                    Try
                        ' The result code is available only after this call returns without an
                        ' exception.
                        Comando.ExecuteNonQuery()
                    Catch ex As System.Exception
                        ErroreFunzione = True
                        ' Marks a thrown call. The code is not read, so StringaErrore stays the
                        ' exception message.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        'Legge il codice di ritorno dell'informativo
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        ' Only positive codes clear ErroreFunzione.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        'Legge il messaggio di ritorno
                        Select Case NumeroErrore
                            ' Success sets the deletion message, unlike the create method, which
                            ' leaves the text empty.
                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_è_vuoto
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' For example, a return of 0 or of 2 both end here with the
                                ' unspecified-error text and the code in brackets. For 2,
                                ' ErroreFunzione stays False.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Closes the connection on every path after a successful Open.
            Connessione.Close()
        Else
            ' Open failed: NumeroErrore stays 0.
            ErroreFunzione = True
        End If
    End Sub
    ''' <summary>
    ''' Runs the procedure registered under SPQueryRentadorMacroOrganizzazioneComponenteElimina with
    ''' both the MacroOrganizzazione and the Organizzazione Guid. Both identify the single member
    ''' entry acted on.
    ''' </summary>
    Friend Sub EliminaMacroOrganizzazioneComponente(ByVal [Server] As String, ByVal [DataBase] As String, _
                                              ByVal MacroOrganizzazione As Guid, ByVal Organizzazione As Guid)
        Dim PErrore As Boolean
        ' Looks up the procedure that removes one Organizzazione from a MacroOrganizzazione.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorMacroOrganizzazioneComponenteElimina).NomeOggetto
        'Resetta la variabile che segnala gli errori 
        ErroreFunzione = False
        ' Reset so that a failed Open or check is not mistaken for a code from the last call.
        NumeroErrore = 0
        'Apre la connessione
        Dim Connessione As New SqlConnection(StringaConnessione([Server], [DataBase]))
        Dim Comando As SqlCommand
        Try
            Connessione.Open()
        Catch ex As System.Exception
            PErrore = True
            StringaErrore = ex.Message
        End Try
        ' The body runs only on an open connection.
        If Not PErrore Then
            'Controlla che l'oggetto SQL esista in questo pacchetto
            '------------------------------------------------
            'ATTENZIONE PER FUNZIONI, USARE [id = object_id(N'[dbo].[LXF_$loggix$_Carrier_GestioniSelezionaArcoContinuativo]')
            'Altrimenti solleva errori in fase di installazione
            '------------------------------------------------
            StringaSQL = "Select * from Sysobjects"
            ' The same existence check, passing the resolved name as @NomeOggetto.
            StringaSQL += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 128).Value = NomeComando
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch ex As System.Exception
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
                        ' The procedure is absent in this database, so the call is not tried.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Frees the connection for the stored procedure command.
                    .Close()
                End With
            End If
            If Not ErroreFunzione Then
                'Crea il comando per eseguire la stored procedure
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    ' The procedure is called by name.
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As System.Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    'Crea il parametro di ritorno della stored procedure (valore dell'informativo)
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    ' 0 goes in, and the procedure's code comes back in the same parameter.
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    'Crea i parametri della stored procedure 
                    'MacroOrganizzazione
                    NomeParametroSQL = "@SIDMacroOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' With CommandType.StoredProcedure, SqlClient passes parameters by name, so
                    ' the order in which these two are added does not matter.
                    Comando.Parameters(NomeParametroSQL).Value = MacroOrganizzazione
                    'Organizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Together with @SIDMacroOrganizzazione, this picks the member entry to
                    ' remove.
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    'Esegue la stored procedure
                    Try
                        ' A thrown call sets 1001 and skips the code reading.
                        Comando.ExecuteNonQuery()
                    Catch ex As System.Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        'Legge il codice di ritorno dell'informativo
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        ' Any positive code counts as success.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        'Legge il messaggio di ritorno
                        Select Case NumeroErrore
                            ' Code 1 gives the deletion message. There is no case for -5, so an
                            ' unlisted code such as -5 falls to Case Else.
                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' The message includes NomeComando and the raw code, so an unmapped
                            ' code can be traced to its procedure.
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Closes the connection whether or not the call succeeded.
            Connessione.Close()
        Else
            ' Open failed: StringaErrore already holds the reason.
            ErroreFunzione = True
        End If
    End Sub
    ''' <summary>
    ''' Runs the procedure registered under
    ''' SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica with both Guids. Here the
    ''' procedure may answer 1 or 2 for success, and -6 when the Organizzazione is already in the
    ''' list.
    ''' </summary>
    Friend Sub NuovaMacroOrganizzazioneComponente(ByVal [Server] As String, ByVal [DataBase] As String, _
                                                  ByVal MacroOrganizzazione As Guid, ByVal Organizzazione As Guid)
        Dim PErrore As Boolean
        ' Looks up the procedure that adds or modifies a member Organizzazione of a
        ' MacroOrganizzazione.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica).NomeOggetto
        'Resetta la variabile che segnala gli errori 
        ErroreFunzione = False
        ' Reset before any work, so that each outcome reflects this call only.
        NumeroErrore = 0
        'Apre la connessione
        Dim Connessione As New SqlConnection(StringaConnessione([Server], [DataBase]))
        Dim Comando As SqlCommand
        Try
            Connessione.Open()
        Catch ex As System.Exception
            PErrore = True
            StringaErrore = ex.Message
        End Try
        ' Nothing runs if the connection did not open.
        If Not PErrore Then
            'Controlla che l'oggetto SQL esista in questo pacchetto
            '------------------------------------------------
            'ATTENZIONE PER FUNZIONI, USARE [id = object_id(N'[dbo].[LXF_$loggix$_Carrier_GestioniSelezionaArcoContinuativo]')
            'Altrimenti solleva errori in fase di installazione
            '------------------------------------------------
            StringaSQL = "Select * from Sysobjects"
            ' Brackets from QUOTENAME make the lookup match [dbo].[name] exactly.
            StringaSQL += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 128).Value = NomeComando
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch ex As System.Exception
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
                        ' The procedure is missing, so the call is skipped and NumeroErrore stays
                        ' 0.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the connection runs the stored procedure.
                    .Close()
                End With
            End If
            If Not ErroreFunzione Then
                'Crea il comando per eseguire la stored procedure
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    ' NomeComando is treated as a procedure name.
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As System.Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    'Crea il parametro di ritorno della stored procedure (valore dell'informativo)
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    ' The procedure writes its result code into this parameter, which goes in as
                    ' 0.
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    'Crea i parametri della stored procedure 
                    'MacroOrganizzazione
                    NomeParametroSQL = "@SIDMacroOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The MacroOrganizzazione that receives the member.
                    Comando.Parameters(NomeParametroSQL).Value = MacroOrganizzazione
                    'Organizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The Organizzazione to add. If it is already listed, -6 comes back.
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    'Esegue la stored procedure
                    Try
                        ' A failure here is reported through 1001 and the exception text.
                        Comando.ExecuteNonQuery()
                    Catch ex As System.Exception
                        ErroreFunzione = True
                        ' 1001 with ErroreFunzione True can only come from this Catch, because any
                        ' positive code from the procedure sets ErroreFunzione False.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If Not ErroreFunzione Then
                        'Legge il codice di ritorno dell'informativo
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        ' Both 1 and 2 are positive and therefore success.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        'Legge il messaggio di ritorno
                        Select Case NumeroErrore
                            ' Cases 1 and 2 have no statements, so either success leaves
                            ' StringaErrore "" as cleared at the existence check. Without these
                            ' empty cases, both codes would fall to Case Else and get the
                            ' unspecified-error text.
                            Case 1
                            Case 2
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -2
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_è_già_presente_nell_elenco
                            ' -5 is the object to include not existing, while -4 is the object
                            ' itself not existing. The two codes give different messages.
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_da_includere_non_esiste
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' For example, a return of 3 counts as success but ends here with the
                            ' unspecified-error text followed by " (NomeComando [3])".
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Closes the connection on every path after a successful Open.
            Connessione.Close()
        Else
            ' Open failed: ErroreFunzione is set here, and StringaErrore holds the exception
            ' message.
            ErroreFunzione = True
        End If
    End Sub
End Class
