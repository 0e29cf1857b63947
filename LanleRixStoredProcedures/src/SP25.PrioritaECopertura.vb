Imports System.Data.SqlClient

Partial Public Class SP25

#Region "Oggetti e variabili privati"

#Region "Informazioni per il trattamento degli errori"

#End Region

#Region "Oggetti per la gestione della chiamata al database"

#End Region

#Region "Variabili per la gestione dei dati"

#End Region

#Region "Variabili di appoggio"

#End Region

#End Region

#Region "Funzioni Pubbliche"

    ''' <summary>
    ''' Elimina il contratto
    ''' </summary>
    ''' <param name="Server">Server</param>
    ''' <param name="DataBase">Nome del database</param>
    ''' <param name="Organizzazione">SIDOrganizzazione</param>
    ''' <param name="Contratto">SIDContratto</param>
    ''' <remarks>
    ''' Valore del parametro di ritorno
    ''' 
    ''' 1 = Cancellazione eseguita correttamente
    ''' -1 = Errore durante l'esecuzione del comando
    ''' -13 = Errore durante la cancellazione della tabella ContrattiDatiGrafico
    ''' -12 = Errore durante la cancellazione della tabella ContrattiTipiCopertura
    ''' -11 = Errore durante la cancellazione della tabella ContrattiTipiCoperturaPeriodi
    ''' -10 = Errore durante la cancellazione della tabella ContrattiTipiPriorità
    ''' -9 = Impossibile eseguire il comando, Questo contratto risulta essere attualmente assegnato ad almeno una chiamata di assistenza
    ''' -8 = Impossibile eseguire il comando, Questo contratto risulta essere attualmente assegnato ad almeno un oggetto hardware
    ''' -7 = Impossibile eseguire il comando, L'oggetto non esiste
    ''' -6 = Impossibile eseguire il comando, Oggetto di sistema
    ''' -5 = Impossibile eseguire il comando, organizzazione di sola lettura
    ''' -4 = Impossibile eseguire il comando, Organizzazione non presente
    ''' -3 = Impossibile eseguire il comando, Operazione fuori dai termini della licenza del software
    ''' </remarks>
    Friend Sub EliminaContratto(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Contratto As Guid)

        Dim ErroreConnessione As Boolean
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand

        ' The same name drives both the existence check and the call, so they always refer to one
        ' procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPContrattoElimina).NomeOggetto

        ErroreFunzione = False
        ' Reset first so a previous call's outcome never carries into this one. StringaErrore is
        ' not reset because every path below assigns it.
        NumeroErrore = 0

        Connessione = New SqlConnection(Me.StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ' ErroreConnessione is local and starts False, so only this line sets it. NumeroErrore
            ' stays 0 when the connection fails.
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            ' Checks that the procedure exists in this database version before calling it, so an
            ' older schema gives a readable message instead of a SQL error. The query returns one
            ' row when object_id resolves the name and no rows otherwise.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' The name is wrapped as [dbo].[name], so object_id looks for it in the dbo schema
            ' only.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            'Controllo se la stored procedure è presente nella versione
            'del database corrente altrimenti la segnalo non disponibile
            Try
                ' An exception here is reported with NumeroErrore still 0, the same as a missing
                ' procedure.
                TabellaSQL = Comando.ExecuteReader()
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
                        ' NumeroErrore stays 0 here, which tells a missing procedure apart from an
                        ' exception during execution (1001).
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the stored procedure runs on the same
                    ' connection. A connection holds only one open reader unless multiple active
                    ' result sets are enabled.
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then

                Try
                    ' Replaces the lookup command. The bare name is the command text because
                    ' CommandType is StoredProcedure.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    'Creo i parametri da inviare alla stored procedure
                    'Valore di ritorno
                    NomeParametroSQL = "@Ritorno"
                    ' Parameters are bound by name, so each name must match the procedure's own
                    ' parameter exactly.
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    ' InputOutput with a starting value of 0 sends a defined value in. The same
                    ' parameter carries the procedure's status back after ExecuteNonQuery.
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    'SIDOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    'SIDContratto
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Contratto

                    Try
                        ' The affected-row count is ignored; the outcome is read only from
                        ' @Ritorno.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks a call that threw before a status came back, with
                        ' StringaErrore holding the exception text.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    'Se l'esecuzione del comando non ha dato luogo ad errori
                    'controllo il parametro di ritorno
                    If Not ErroreFunzione Then

                        ' The code is read from the InputOutput parameter, not from the
                        ' procedure's RETURN value. If the procedure never assigns @Ritorno, the 0
                        ' sent in comes back and falls to Case Else as an unspecified error.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)

                        ' Any positive code counts as success. A code such as 3 leaves
                        ' ErroreFunzione False even though the message below is the
                        ' unspecified-error text. Zero and every negative code are failures.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Each negative code means something only for this procedure. Here -8
                        ' means the contract is linked to hardware, while in NuovaPriorità -8
                        ' means the object does not exist. Keep each Select in step with its own
                        ' procedure.
                        Select Case NumeroErrore
                            Case 1
                                'Cancellazione eseguita correttamente
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -13
                                StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " ContrattiDatiGrafico"
                            Case -12
                                StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " ContrattiTipiCopertura"
                            Case -11
                                StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " ContrattiTipiCoperturaPeriodi"
                            Case -10
                                StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " ContrattiTipiPriorità"
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_contratto_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware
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
                                ' Unknown codes, 0 included, keep the procedure name and code in
                                ' the text. For example, -20 ends the message with " (" &
                                ' procedure name & " [-20])".
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' Reached on every path after a successful Open, whatever failed in between.
            Connessione.Close()

        Else
            ' StringaErrore already holds the connection exception text, and NumeroErrore stays 0.
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Crea o modifica una priorità del contratto
    ''' </summary>
    ''' <param name="Server">Server</param>
    ''' <param name="DataBase">Nome del database</param>
    ''' <param name="Organizzazione">SIDOrganizzazione</param>
    ''' <param name="Contratto">SIDContratto</param>
    ''' <param name="Priorità">SIDTipoPriorità</param>
    ''' <param name="Descrizione">Descrizione della priorità</param>
    ''' <param name="MinutiResponse">MinutiResponse</param>
    ''' <param name="MinutiFix">MinutiFix</param>
    ''' <remarks>
    ''' Valore del parametro di ritorno
    '''
    ''' 2 = Modifica eseguita correttamente
    ''' 1 = Inserimento eseguito correttamente
    ''' -1 = Errore durante l'esecuzione del comando
    ''' -8 = Impossibile eseguire il comando, L'oggetto non esiste
    ''' -7 = Impossibile eseguire il comando, Oggetto di sistema
    ''' -6 = Impossibile eseguire il comando, L'oggetto padre non esiste
    ''' -5 = Impossibile eseguire il comando, organizzazione di sola lettura
    ''' -4 = Impossibile eseguire il comando, Organizzazione non presente
    ''' -3 = Impossibile eseguire il comando, Operazione fuori dai termini della licenza del software
    ''' -2 = Errore durante l'esecuzione del comando
    ''' </remarks>
    Friend Sub NuovaPriorità(ByVal Server As String, _
                             ByVal DataBase As String, _
                             ByVal Organizzazione As Guid, _
                             ByVal Contratto As Guid, _
                             ByVal Priorità As Guid, _
                             ByVal Descrizione As String, _
                             ByVal MinutiResponse As Integer, _
                             ByVal MinutiFix As Integer)

        ' Same check-then-call flow as EliminaContratto. The procedure decides between insert
        ' (code 1) and update (code 2); nothing here chooses.
        Dim ErroreConnessione As Boolean
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand

        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPPrioritàCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(Me.StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            'Controllo se la stored procedure è presente nella versione
            'del database corrente altrimenti la segnalo non disponibile
            Try
                TabellaSQL = Comando.ExecuteReader()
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
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then

                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    'Creo i parametri da inviare alla stored procedure
                    'Valore di ritorno
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    'SIDOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    'SIDContratto
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Contratto
                    'SIDPriorità
                    NomeParametroSQL = "@SIDPriorità"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Priorità
                    'DescrizionePriorità
                    NomeParametroSQL = "@DescrizionePriorità"
                    ' VarChar is non-Unicode, so characters outside the database code page may not
                    ' survive. No size is set, so it follows the length of the value.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione
                    'MinutiResponse
                    NomeParametroSQL = "@MinutiResponse"
                    ' Minutes go out as SmallInt, so they must fit -32768 to 32767. One day, 1440,
                    ' fits, while 40000 does not.
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = MinutiResponse
                    'MinutiFix
                    NomeParametroSQL = "@MinutiFix"
                    ' The same SmallInt range applies to the fix time.
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = MinutiFix

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    'Se l'esecuzione del comando non ha dato luogo ad errori
                    'controllo il parametro di ritorno
                    If Not ErroreFunzione Then

                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' These codes follow this procedure's numbering, where -8 is a missing
                        ' object rather than the hardware link of EliminaContratto.
                        Select Case NumeroErrore
                            Case 1
                                'Inserimento eseguito correttamente
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case 2
                                'Modifica eseguita correttamente
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            ' -2 and -1 give the same generic text, so only NumeroErrore tells
                            ' them apart.
                            Case -2
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            ' Here -6 means the parent is missing; in the delete methods -6 means
                            ' a system object.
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

            Connessione.Close()

        Else
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Elimina una priorità del contratto
    ''' </summary>
    ''' <param name="Server">Server</param>
    ''' <param name="DataBase">Nome del database</param>
    ''' <param name="Organizzazione">SIDOrganizzazione</param>
    ''' <param name="Contratto">SIDContratto</param>
    ''' <param name="Priorità">SIDTipoPriorità</param>
    ''' <remarks>
    ''' Valore del parametro di ritorno
    ''' 
    ''' 1 = Cancellazione eseguita correttamente
    ''' -1 = Errore durante l'esecuzione del comando
    ''' -9 = Impossibile eseguire il comando, Questo oggetto risulta essere attualmente assegnato ad almeno una chiamata di assistenza
    ''' -8 = Impossibile eseguire il comando, Questo oggetto risulta essere attualmente assegnato ad almeno un oggetto hardware
    ''' -7 = Impossibile eseguire il comando, L'oggetto non esiste
    ''' -6 = Impossibile eseguire il comando, Oggetto di sistema
    ''' -5 = Impossibile eseguire il comando, organizzazione di sola lettura
    ''' -4 = Impossibile eseguire il comando, Organizzazione non presente
    ''' -3 = Impossibile eseguire il comando, Operazione fuori dai termini della licenza del software
    ''' </remarks>
    Friend Sub EliminaPriorità(ByVal Server As String, _
                               ByVal DataBase As String, _
                               ByVal Organizzazione As Guid, _
                               ByVal Contratto As Guid, _
                               ByVal Priorità As Guid)

        ' Same flow as EliminaContratto; the priority counts as removed only when the procedure
        ' returns 1.
        Dim ErroreConnessione As Boolean
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand

        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPPrioritàElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(Me.StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            'Controllo se la stored procedure è presente nella versione
            'del database corrente altrimenti la segnalo non disponibile
            Try
                TabellaSQL = Comando.ExecuteReader()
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
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then

                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    'Creo i parametri da inviare alla stored procedure
                    'Valore di ritorno
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    'SIDOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    'SIDContratto
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Contratto
                    'SIDPriorità
                    NomeParametroSQL = "@SIDPriorità"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Priorità

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    'Se l'esecuzione del comando non ha dato luogo ad errori
                    'controllo il parametro di ritorno
                    If Not ErroreFunzione Then

                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' -3 to -9 mean the same as in EliminaContratto. There are no
                        ' table-deletion codes -10 to -13 here, so such values fall to Case Else.
                        Select Case NumeroErrore
                            Case 1
                                'Cancellazione eseguita correttamente
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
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

            Connessione.Close()

        Else
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Crea o modifica un tipo di copertura del contratto
    ''' </summary>
    ''' <param name="Server">Server</param>
    ''' <param name="DataBase">Nome del database</param>
    ''' <param name="Organizzazione">SIDOrganizzazione</param>
    ''' <param name="Contratto">SIDContratto</param>
    ''' <param name="Copertura">SIDCopertura</param>
    ''' <param name="Descrizione">Descrizione della copertura</param>
    ''' <remarks>
    ''' Valore del parametro di ritorno
    ''' 
    ''' 2 = Modifica eseguita correttamente
    ''' 1 = Inserimento eseguito correttamente
    ''' -1 = Errore durante l'esecuzione del comando
    ''' -8 = Impossibile eseguire il comando, L'oggetto non esiste
    ''' -7 = Impossibile eseguire il comando, Oggetto di sistema
    ''' -6 = Impossibile eseguire il comando, L'oggetto padre non esiste
    ''' -5 = Impossibile eseguire il comando, organizzazione di sola lettura
    ''' -4 = Impossibile eseguire il comando, Organizzazione non presente
    ''' -3 = Impossibile eseguire il comando, Operazione fuori dai termini della licenza del software
    ''' -2 = Errore durante l'esecuzione del comando
    ''' </remarks>
    Friend Sub NuovaCopertura(ByVal Server As String, _
                              ByVal DataBase As String, _
                              ByVal Organizzazione As Guid, _
                              ByVal Contratto As Guid, _
                              ByVal Copertura As Guid, _
                              ByVal Descrizione As String)

        ' Same flow and code meanings as NuovaPriorità, without the minute parameters.
        Dim ErroreConnessione As Boolean
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand

        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPCoperturaCreaOModifica).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Connessione = New SqlConnection(Me.StringaConnessione(Server, DataBase))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

            'Controllo se la stored procedure è presente nella versione
            'del database corrente altrimenti la segnalo non disponibile
            Try
                TabellaSQL = Comando.ExecuteReader()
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
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then

                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    'Creo i parametri da inviare alla stored procedure
                    'Valore di ritorno
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    'SIDOrganizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    'SIDContratto
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Contratto
                    'SIDCopertura
                    NomeParametroSQL = "@SIDCopertura"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Copertura
                    'DescrizioneCopertura
                    NomeParametroSQL = "@DescrizioneCopertura"
                    ' Same non-Unicode VarChar rule as the priority description; the size follows
                    ' the value.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    'Se l'esecuzione del comando non ha dato luogo ad errori
                    'controllo il parametro di ritorno
                    If Not ErroreFunzione Then

                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Codes follow NuovaPriorità: 1 insert, 2 update, -6 parent missing, -8
                        ' missing object.
                        Select Case NumeroErrore
                            Case 1
                                'Inserimento eseguito correttamente
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case 2
                                'Modifica eseguita correttamente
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
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            Connessione.Close()

        Else
            ErroreFunzione = True
        End If

    End Sub

#End Region

End Class
