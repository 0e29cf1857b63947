' Runs SQL Server stored procedures that delete a support group, create or modify an operator,
' delete an operator, and perform two license checks. Each method opens its own connection from
' Server and DataBase. It then checks sysobjects for the dbo procedure named by Schema, runs that
' procedure on the same connection and closes it. Outcomes go into the class fields
' ErroreFunzione, NumeroErrore and StringaErrore, which each call overwrites, so callers must read
' them before the next call. The working fields NomeComando, StringaSQL, TabellaSQL and the
' parameter fields are also shared, so two calls running at once on one instance would overwrite
' each other's state.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient

Partial Public Class SP25

    ' ***********************************************************************************
    ' Gestione della classe
    ' ***********************************************************************************

    'parametri utilizzati nella procedura per verificare la presenza di licenza valida 
    'quando lanciamo il diagnositico 


    ' ***********************************************************************************
    ' Procedure dichiarate in SP25N00060_Include
    ' ***********************************************************************************
    Friend Sub EliminaGruppoSupporto(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal GruppoSupporto As Guid)
        ' Deletes one support group of an organization through the SPGruppoSupportoElimina
        ' procedure. Afterwards ErroreFunzione is False only when the procedure returned a
        ' positive code, and StringaErrore holds the localized message for that code.
        ' ErroreConnessione is local and starts False, so unlike ErroreFunzione it cannot carry a
        ' value over from an earlier call.
        Dim ErroreConnessione As Boolean
        Dim Conn As SqlConnection
        Dim Comando As SqlCommand

        ' Nome del comando stored procedure
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPGruppoSupportoElimina).NomeOggetto

        ' Variabile booleana per il trattamento degli errori
        ErroreFunzione = False

        ' Valore di default di NumeroErrore
        NumeroErrore = 0

        ' Creazione della connessione al database
        Conn = New SqlConnection(StringaConnessione(Server, DataBase))

        ' Apertura connessione al database
        Try
            ' An unreachable server or a rejected login is caught here and only its message is
            ' kept. NumeroErrore stays 0, which tells this case apart from a procedure that threw
            ' (1001) or a code the procedure returned.
            Conn.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        ' Every later step runs only with an open connection, so Conn.Close below is reached only
        ' when Open succeeded.
        If Not ErroreConnessione Then
            ' Verifica della disponibilità del comando nella versione attuale
            StringaSQL = "Select * from Sysobjects"
            ' object_id resolves the bracketed dbo name. A procedure absent from this database
            ' yields NULL, so no sysobjects row matches and the reader comes back empty.
            StringaSQL += " where id = object_id(@NomeOggetto)"

            ' Esecuzione della richiesta
            Comando = New SqlCommand(StringaSQL, Conn)
            ' The name is bound as a parameter rather than spliced into the SQL text. The brackets
            ' make object_id treat NomeComando as one identifier even if it contains spaces or
            ' dots.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                ' If this query throws, ErroreFunzione blocks both the reader handling and the
                ' procedure call, but the connection is still closed below.
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                ' The reader is closed before the procedure runs because Conn is reused, and
                ' SqlClient allows only one open reader per connection unless MARS is enabled.
                With TabellaSQL
                    ' Only existence matters, so HasRows suffices and no sysobjects column is
                    ' read.
                    If .HasRows Then
                        ' Test riuscito
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ' When the procedure is missing, NumeroErrore remains 0 and the call below
                        ' is skipped, so callers see a failure with a version message and no
                        ' procedure code.
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Chiusura Reader
                    .Close()
                End With
            End If

            ' Creazione e compilazione del comando
            If Not ErroreFunzione Then
                Try
                    ' Comando is replaced. The sysobjects query object is dropped, and the
                    ' procedure runs on the connection that is already open.
                    Comando = New SqlCommand(NomeComando, Conn)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                ' Impostazione dei parametri del comando
                If Not ErroreFunzione Then
                    ' @Ritorno carries the procedure's outcome code. It is InputOutput rather than
                    ' ReturnValue, so the procedure must declare an OUTPUT parameter with this
                    ' exact name.
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    ' The starting 0 gives the parameter a defined input. If the procedure never
                    ' assigns it, 0 is read back and ends in the unspecified-error branch.
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    ' Parametro di ritorno
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    ' SqlClient binds stored procedure parameters by name, so these names must
                    ' match the procedure's declaration; the order in which they are added does
                    ' not matter.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDGruppoSupporto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = GruppoSupporto

                    ' Esecuzione del comando stored procedure
                    Try
                        ' Output values such as @Ritorno can be read only after this call has
                        ' completed.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks a procedure that threw (a server error, timeout or parameter
                        ' mismatch) rather than one that returned a code. This path skips the
                        ' Select below, so 1001 never gets a mapped message.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                End If

                If Not ErroreFunzione Then
                    ' Option Strict is Off, so the boxed SmallInt value is converted implicitly to
                    ' NumeroErrore's type.
                    NumeroErrore = Comando.Parameters("@Ritorno").Value

                    ' Positive codes mean success; zero and negative codes mean failure. For
                    ' example, a return of -8 sets ErroreFunzione True and selects the
                    ' hardware-assignment message, while 1 sets it False and selects the deletion
                    ' message.
                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If

                    ' Codes not listed fall to Case Else, including 0 and any positive value other
                    ' than 1. A return of 3 would therefore leave ErroreFunzione False yet report
                    ' an unspecified error ending in "[3])".
                    Select Case NumeroErrore
                        Case 1
                            StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        Case -11
                            ' Codes -11 and -10 append the table name to a shared message, so the
                            ' user can see which dependent table could not be cleared.
                            StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " GruppiSupportoDatiGrafico"
                        Case -10
                            StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " GruppiSupportoOperatori"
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

            ' Chiusura della connessione
            Conn.Close()
        Else
            ' On a connection failure no lookup is attempted: ErroreFunzione is set here,
            ' NumeroErrore stays 0 and StringaErrore holds the text from the Open exception.
            ErroreFunzione = True
        End If
    End Sub


    ' ***********************************************************************************
    ' Procedure dichiarate in SP25N00070_Include
    ' ***********************************************************************************
    Friend Sub NuovoOperatore(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal GruppoSupporto As Guid, ByVal LoginOperatore As String, ByVal Descrizione As String)
        ' Calls SPOperatoreCreaOModifica with organization, support group, operator login and
        ' description. The code table below maps return 1 to "created" and 2 to "modified", so the
        ' same procedure serves both cases.
        Dim ErroreConnessione As Boolean
        Dim Conn As SqlConnection
        Dim Comando As SqlCommand

        ' Nome del comando stored procedure di creazione utente
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPOperatoreCreaOModifica).NomeOggetto

        ' Variabile booleana per il trattamento degli errori
        ErroreFunzione = False

        ' Valore di default di NumeroErrore
        NumeroErrore = 0

        ' Creazione della connessione al database
        Conn = New SqlConnection(StringaConnessione(Server, DataBase))

        ' Apertura connessione al database
        Try
            Conn.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        ' Connection handling, the existence check, reader closing and error flow match
        ' EliminaGruppoSupporto step for step; only the procedure name, its parameters and the
        ' code table differ.
        If Not ErroreConnessione Then
            ' Verifica della disponibilità del comando nella versione attuale
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            ' Esecuzione della richiesta
            Comando = New SqlCommand(StringaSQL, Conn)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        ' Test riuscito
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' A missing procedure leaves NumeroErrore at 0, so the Select below never
                        ' runs for this case.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Chiusura Reader
                    .Close()
                End With
            End If

            ' Creazione e compilazione del comando
            If Not ErroreFunzione Then
                Try
                    Comando = New SqlCommand(NomeComando, Conn)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                ' Impostazione dei parametri del comando
                If Not ErroreFunzione Then
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    ' Parametro di ritorno
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDGruppoSupporto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = GruppoSupporto

                    ' The VarChar parameters have no explicit size, so SqlClient sizes them from
                    ' each string's length. A Nothing value leaves the parameter without a value
                    ' instead of sending NULL; any resulting server error is caught below as 1001.
                    NomeParametroSQL = "@LoginOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = LoginOperatore

                    NomeParametroSQL = "@DescrizioneOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The description is sent unchanged; trimming and length limits are left to
                    ' the procedure and the column it writes.
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione

                    ' Esecuzione del comando stored procedure
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                End If

                If Not ErroreFunzione Then
                    ' This value is read only when ExecuteNonQuery succeeded; after an exception
                    ' NumeroErrore keeps 1001 instead.
                    NumeroErrore = Comando.Parameters("@Ritorno").Value

                    ' Both 1 (created) and 2 (modified) are positive and so count as success. -1
                    ' and -2 share one generic message, so only NumeroErrore tells those two
                    ' failures apart.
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
                        ' Code -7 belongs to this procedure alone and reports that the login was
                        ' not accepted as a valid NT user. The same number has other meanings in
                        ' the deletion methods.
                        Case -7
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_operatore_non_è_un_utente_NT_valido
                        Case -6
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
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

            ' Chiusura della connessione
            Conn.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub


    ' ***********************************************************************************
    ' Procedure dichiarate in SP25N00080_Include
    ' ***********************************************************************************
    Friend Sub EliminaOperatore(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal GruppoSupporto As Guid, ByVal Operatore As Guid)
        ' Deletes one operator, identified by GUID within an organization and support group,
        ' through SPOperatoreElimina. The results are reported in the shared fields, following the
        ' same positive-is-success rule as the other procedure calls.
        Dim ErroreConnessione As Boolean
        Dim Conn As SqlConnection
        Dim Comando As SqlCommand

        ' Nome del comando stored procedure
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPOperatoreElimina).NomeOggetto

        ' Variabile booleana per il trattamento degli errori
        ErroreFunzione = False

        ' Valore di default di NumeroErrore
        NumeroErrore = 0

        ' Creazione della connessione al database
        Conn = New SqlConnection(StringaConnessione(Server, DataBase))

        ' Apertura connessione al database
        Try
            Conn.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        ' From here the flow matches EliminaGruppoSupporto: existence check, reader closing,
        ' procedure call, then mapping of the code.
        If Not ErroreConnessione Then
            ' Verifica della disponibilità del comando nella versione attuale
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            ' Esecuzione della richiesta
            Comando = New SqlCommand(StringaSQL, Conn)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        ' Test riuscito
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' As in the other methods, this version failure leaves NumeroErrore at 0.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If

                    ' Chiusura Reader
                    .Close()
                End With
            End If

            ' Creazione e compilazione del comando
            If Not ErroreFunzione Then
                Try
                    Comando = New SqlCommand(NomeComando, Conn)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                ' Impostazione dei parametri del comando
                If Not ErroreFunzione Then
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    ' Parametro di ritorno
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDGruppoSupporto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = GruppoSupporto

                    ' The operator is identified by GUID here, whereas NuovoOperatore identifies
                    ' it by login string.
                    NomeParametroSQL = "@SIDOperatore"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Operatore

                    ' Esecuzione del comando stored procedure
                    Try
                        ' Errors raised inside the procedure that are not turned into a return
                        ' code surface as exceptions here and become NumeroErrore 1001.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                End If

                If Not ErroreFunzione Then
                    ' The procedure's own code replaces the 0 set at the start of the method.
                    NumeroErrore = Comando.Parameters("@Ritorno").Value

                    If NumeroErrore > 0 Then
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                    End If

                    ' Codes -7 to -9 mean different things here than in EliminaGruppoSupporto, so
                    ' each method keeps its own code table and the tables cannot be merged.
                    Select Case NumeroErrore
                        Case 1
                            StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                        Case -1
                            StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                        ' Code -9 reports a failure while removing the operator's entries from the
                        ' QueryRentador tables.
                        Case -9
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Errori_durante_la_rimozione_dei_componenti_dalle_tabelle_QueryRentador
                        Case -8
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_operatore_ha_delle_chiamate_assegnate_ancora_aperte
                        Case -7
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_incluso_non_esiste
                        Case -6
                            StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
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

            ' Chiusura della connessione
            Conn.Close()
        Else
            ' A connection failure again leaves NumeroErrore at 0, with the exception text in
            ' StringaErrore.
            ErroreFunzione = True
        End If
    End Sub

    ' ***********************************************************************************
    ' Procedure dichiarate in SP25N08660_Include
    ' ***********************************************************************************
    Friend Function DataBaseLicenzaLanleRix(ByVal Server As String, ByVal DataBase As String) As Boolean
        ' Returns True only when LX002 writes back into @Parametro1 the value this code expects
        ' for the current year. Any connection, lookup or execution failure yields False. A False
        ' result with ErroreFunzione False means the procedure ran but answered differently.
        Dim Conn As SqlConnection
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean
        ' Parametro1 holds the procedure's answer. It is forced to -1 on any failure before the
        ' comparison.
        Dim Parametro1 As Integer

        'LX002
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.LX002).NomeOggetto

        ' Both inputs come from today's day and month combined with the class constants, so they
        ' change from day to day. Today is read again for the year at the final comparison. A call
        ' that crosses midnight at year end therefore mixes inputs from one year with the expected
        ' value for the next.
        Dim ValoreParametro1 As Integer = (System.DateTime.Today.Day * MOLTIPLICATORE) Mod DIVISORE1
        Dim ValoreParametro2 As Integer = (System.DateTime.Today.Month * MOLTIPLICATORE) Mod DIVISORE2

        ' NumeroErrore is not reset, so after this call it still holds whatever an earlier method
        ' left there. Only the return value, ErroreFunzione and StringaErrore describe this call.
        ErroreFunzione = False

        ' Creazione della connessione al database
        Conn = New SqlConnection(StringaConnessione(Server, DataBase))

        ' Apertura connessione al database
        Try
            Conn.Open()
        Catch EX As Exception
            ErroreConnessione = True
            StringaErrore = EX.Message
        End Try

        If Not ErroreConnessione Then

            ' Verifica della disponibilità del comando nella versione attuale
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            ' Esecuzione della richiesta
            Comando = New SqlCommand(StringaSQL, Conn)
            ' This is the same sysobjects existence check as in the procedure wrappers, applied to
            ' the LX002 object.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch EX As Exception
                ErroreFunzione = True
                StringaErrore = EX.Message
            End Try

            If Not ErroreFunzione Then
                With TabellaSQL
                    ' A missing LX002 sets ErroreFunzione, which later forces Parametro1 to -1 and
                    ' the result to False.
                    If .HasRows Then
                        ' Test riuscito
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' The version message is kept in StringaErrore, so a caller can tell a
                        ' missing procedure apart from a wrong answer.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Chiusura Reader
                    .Close()
                End With
            End If

            ' Creazione e compilazione del comando
            If Not ErroreFunzione Then
                Try
                    Comando = New SqlCommand(NomeComando, Conn)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch EX As Exception
                    ErroreFunzione = True
                    StringaErrore = EX.Message
                End Try

                ' Impostazione dei parametri del comando
                If Not ErroreFunzione Then
                    ' Every parameter is InputOutput, so the procedure may rewrite any of them.
                    ' Only @Parametro1 is read back; @Stringa, @Tipo, @Numero1 and @Numero2 are
                    ' sent as empty or zero and their outputs are discarded.
                    NomeParametroSQL = "@Parametro1"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ValoreParametro1
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@Parametro2"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ValoreParametro2
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@Stringa"
                    TipoParametroSQL = SqlDbType.VarChar
                    ' @Stringa is the only parameter with an explicit size. SqlClient needs a size
                    ' for variable-length output parameters, and 255 caps what the procedure can
                    ' write back.
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, 255)
                    Comando.Parameters(NomeParametroSQL).Value = ""
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@Tipo"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@Numero1"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@Numero2"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    ' Esecuzione del comando stored procedure
                    Try
                        ' Output values become readable only after this call returns; an exception
                        ' skips the read below.
                        Comando.ExecuteNonQuery()
                    Catch EX As Exception
                        ErroreFunzione = True
                        StringaErrore = EX.Message
                    End Try

                    If Not ErroreFunzione Then
                        ' If the procedure leaves @Parametro1 unchanged, the day-derived input is
                        ' read back. The check then passes only if that value happens to equal the
                        ' year-derived expectation.
                        Parametro1 = Comando.Parameters("@Parametro1").Value
                    End If
                End If
            End If

            'chiusura della connessione
            Conn.Close()
        Else
            ' A connection failure reaches the same -1 path below as the other failures.
            ErroreFunzione = True
        End If

        If ErroreFunzione Then
            ' Every failure path reaches the comparison with the same sentinel, replacing any
            ' partial value.
            Parametro1 = -1
        End If

        ' The expected answer is computed locally from the year using MOLTIPLICATORE and
        ' DIVISORECORRETTO. Any change to these constants or to this formula needs a matching
        ' change in what LX002 writes back.
        If Parametro1 = (System.DateTime.Today.Year * MOLTIPLICATORE) Mod DIVISORECORRETTO Then
            DataBaseLicenzaLanleRix = True
        Else
            DataBaseLicenzaLanleRix = False
        End If
    End Function


    ' ***********************************************************************************
    ' Procedure dichiarate in SP25N00930_Include
    ' ***********************************************************************************
    Friend Function DataBaseLicenzaLanleRixCon(ByVal Server As String, ByVal DataBase As String) As Boolean
        ' Returns True only when LX004 writes the expected year-derived value back into
        ' @Parametro1. Failures anywhere force False, and the details are left in ErroreFunzione
        ' and StringaErrore.
        Dim Conn As SqlConnection
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean
        ' Parametro1 is overwritten either by the procedure's answer or by the -1 sentinel before
        ' it is compared.
        Dim Parametro1 As Integer

        'LX004
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.LX004).NomeOggetto

        ' Same check as DataBaseLicenzaLanleRix, but through LX004 and with only the day and month
        ' parameters. The answer is read from @Parametro1 and compared with the same year code.
        Dim ValoreParametro1 As Integer = (System.DateTime.Today.Day * MOLTIPLICATORE) Mod DIVISORE1
        ' The inputs are computed once, before the connection opens, and are not recomputed if a
        ' retry happens within the same call.
        Dim ValoreParametro2 As Integer = (System.DateTime.Today.Month * MOLTIPLICATORE) Mod DIVISORE2

        ' NumeroErrore is left untouched here, as in DataBaseLicenzaLanleRix.
        ErroreFunzione = False

        ' Creazione della connessione al database
        Conn = New SqlConnection(StringaConnessione(Server, DataBase))

        ' Apertura connessione al database
        Try
            ' A failed Open is caught, and the later -1 sentinel turns it into a False result.
            Conn.Open()
        Catch EX As Exception
            ErroreConnessione = True
            StringaErrore = EX.Message
        End Try

        If Not ErroreConnessione Then

            ' Verifica della disponibilità del comando nella versione attuale
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            ' Esecuzione della richiesta
            Comando = New SqlCommand(StringaSQL, Conn)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch EX As Exception
                ErroreFunzione = True
                StringaErrore = EX.Message
            End Try

            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        ' Test riuscito
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' A missing LX004 is reported with the same version message and ends as
                        ' False.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Chiusura Reader
                    .Close()
                End With
            End If

            ' Creazione e compilazione del comando
            If Not ErroreFunzione Then
                Try
                    Comando = New SqlCommand(NomeComando, Conn)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch EX As Exception
                    ErroreFunzione = True
                    StringaErrore = EX.Message
                End Try

                ' Impostazione dei parametri del comando
                If Not ErroreFunzione Then
                    ' @Parametro1 carries the day-derived challenge in and the answer out.
                    NomeParametroSQL = "@Parametro1"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ValoreParametro1
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    ' @Parametro2 is InputOutput, but its returned value is never read.
                    NomeParametroSQL = "@Parametro2"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ValoreParametro2
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    ' Esecuzione del comando stored procedure
                    Try
                        Comando.ExecuteNonQuery()
                    Catch EX As Exception
                        ErroreFunzione = True
                        StringaErrore = EX.Message
                    End Try

                    If Not ErroreFunzione Then
                        ' As in DataBaseLicenzaLanleRix, an untouched @Parametro1 returns the
                        ' day-derived input rather than a real answer.
                        Parametro1 = Comando.Parameters("@Parametro1").Value
                    End If
                End If
            End If

            'chiusura della connessione
            Conn.Close()
        Else
            ' A connection failure takes the same sentinel path as the other errors.
            ErroreFunzione = True
        End If

        If ErroreFunzione Then
            ' The -1 sentinel makes every error path reach the comparison with one known value.
            Parametro1 = -1
        End If

        ' The same overflow, zero-divisor and turn-of-year rules as in DataBaseLicenzaLanleRix
        ' apply to this comparison.
        If Parametro1 = (System.DateTime.Today.Year * MOLTIPLICATORE) Mod DIVISORECORRETTO Then
            DataBaseLicenzaLanleRixCon = True
        Else
            DataBaseLicenzaLanleRixCon = False
        End If
    End Function


End Class
