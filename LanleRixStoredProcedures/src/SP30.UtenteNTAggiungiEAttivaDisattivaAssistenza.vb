' Wraps calls to SQL Server stored procedures that enable a new login user, switch hardware
' assistance on or off for an organisation, and close an assistance call. There is a schema 3.00
' variant of each and a 3.03 variant of the first two. Every method follows the same path: resolve
' the procedure name from Schema, open a new connection from Server and DataBase, confirm through
' sysobjects that the procedure exists in dbo, bind parameters, run it, then turn the integer in
' @Ritorno into ErroreFunzione, NumeroErrore and StringaErrore. Results come back only through
' those class fields, plus the ByRef arguments of SPChiamataChiudi300. Each call resets them and
' reuses the shared working fields StringaSQL, TabellaSQL, NomeParametroSQL, TipoParametroSQL and
' ParametroSQL, so a caller must read the outcome before invoking another method on the same
' instance.
#Region " Imports "

Imports System.Data.SqlClient

#End Region

Partial Public Class SP30

#Region " Dichiarazioni "

    ' Variabili rentador

    ' Dati SQL

    ' Stringhe

#End Region

#Region " Stored Procedure "

    Friend Sub SPUtenteNTAggiungi300(ByVal Server As String, ByVal DataBase As String, ByVal Login As String)
        ' Funzione: SP per l'abilitazione ad un nuovo utente
        '           Versione specifica per la versione 3.00

        ' Impostazioni rentador
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPUtenteNTAggiungi).NomeOggetto
        ' Outcome fields are reset on entry so that values left by an earlier call on this
        ' instance cannot leak into this one; NumeroErrore stays 0 whenever the procedure is never
        ' reached (connection failure, missing procedure).
        ErroreFunzione = False
        NumeroErrore = 0

        ' Connessione
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        ' ComandoSQL is used twice: first for the existence query, then replaced by the
        ' stored-procedure command on the same connection.
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean

        ' A failed Open sets only the local ErroreConnessione flag and the message; ErroreFunzione
        ' is raised in the Else branch at the end, so nothing else in the method runs.
        Try
            ' Apre la connessione
            Connessione.Open()
        Catch EccezioneSQL As Exception
            ErroreConnessione = True
            StringaErrore = EccezioneSQL.Message
        End Try

        ' Everything that needs the database sits inside this branch, so the existence check, the
        ' call and the reading of results happen only on an open connection.
        If Not ErroreConnessione Then
            ' Verifica dell'esistenza della SP
            StringaSQL = "Select * from Sysobjects"
            ' object_id returns the id of the named object or NULL, so the query yields one row
            ' when the procedure exists and no rows otherwise.
            StringaSQL += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL, Connessione)
            ' The procedure name travels as a parameter, wrapped as [dbo].[name] so that object_id
            ' resolves it in the dbo schema, and the query text itself stays fixed.
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                ' Esegue la query
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch EccezioneSQL As Exception
                ErroreFunzione = True
                StringaErrore = EccezioneSQL.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' Only the presence of a row matters, so HasRows is tested without reading;
                    ' with no row the 'not available for this version' resource is set instead of
                    ' letting the later procedure call fail.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed before the stored procedure runs on the same
                    ' connection, because a SqlConnection without multiple active result sets
                    ' allows only one open reader at a time.
                    .Close()
                End With
            End If

            ' A missing procedure or a failed existence query skips everything below, and
            ' StringaErrore already holds the reason.
            If Not ErroreFunzione Then
                ' Creazione del comando
                Try
                    ' The command text is the bare procedure name, without the dbo prefix used in
                    ' the existence check.
                    ComandoSQL = New SqlCommand(NomeComando, Connessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch EccezioneSQL As Exception
                    ErroreFunzione = True
                    StringaErrore = EccezioneSQL.Message
                End Try

                If Not ErroreFunzione Then
                    ' Parametri in entrata

                    ' Parametri in uscita

                    ' Valore di ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' @Ritorno is an Output parameter with a starting value of 0; its value after
                    ' execution is taken as the status code that drives ErroreFunzione and the
                    ' message.
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' Parametro: OPERATORE DI LOGIN
                    NomeParametroSQL = "@LoginOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Login is bound as VarChar with no explicit Size, so the length is taken from
                    ' the value passed.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Login

                    ' Esecuzione del comando
                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch EccezioneSQL As Exception
                        ErroreFunzione = True
                        ' Any exception during execution becomes the fixed code 1001 with the
                        ' exception text as the message; 1001 is positive yet ErroreFunzione is
                        ' True here, so callers must test ErroreFunzione rather than the sign of
                        ' NumeroErrore.
                        NumeroErrore = 1001
                        StringaErrore = EccezioneSQL.Message
                    End Try

                    If Not ErroreFunzione Then
                        ' Lettura del codice di ritorno
                        NumeroErrore = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)

                        ' Interpretazione dell'errore
                        If NumeroErrore > 0 Then
                            ' Any positive code counts as success and any zero or negative one as
                            ' failure; for example 1 gives ErroreFunzione False with the 'created
                            ' correctly' message, while 0 gives ErroreFunzione True.
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            ' Codes without their own resource fall here: -7 from a command named
                            ' X, for example, produces the unspecified-error text followed by ' (X
                            ' [-7])', so the procedure name and raw code reach the user.
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & _
                                    " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If

            ' Chiusura della connessione
            Connessione.Close()
        Else
            ' Connection failure ends here: NumeroErrore remains 0 and StringaErrore holds the
            ' exception message set when Open failed.
            ErroreFunzione = True
        End If

    End Sub

    Friend Sub SPUtenteNTAggiungi303(ByVal Server As String, ByVal DataBase As String, ByVal Login As String)
        ' Funzione: SP per l'abilitazione ad un nuovo utente
        '           Versione specifica per la versione 3.03

        ' Impostazioni rentador
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPUtenteNTAggiungi).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ' Connessione
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean

        Try
            ' Apre la connessione
            Connessione.Open()
        Catch EccezioneSQL As Exception
            ErroreConnessione = True
            StringaErrore = EccezioneSQL.Message
        End Try

        If Not ErroreConnessione Then
            ' Verifica dell'esistenza della SP
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL, Connessione)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                ' Esegue la query
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch EccezioneSQL As Exception
                ErroreFunzione = True
                StringaErrore = EccezioneSQL.Message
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
                ' Creazione del comando
                Try
                    ComandoSQL = New SqlCommand(NomeComando, Connessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch EccezioneSQL As Exception
                    ErroreFunzione = True
                    StringaErrore = EccezioneSQL.Message
                End Try

                If Not ErroreFunzione Then
                    ' Parametri in entrata

                    ' Parametri in uscita

                    ' Valore di ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' Parametro: STRINGA DI ERRORE
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' An explicit Size is required because SqlClient rejects variable-length
                    ' output parameters whose size is left at 0; 4000 is the largest NVarChar
                    ' length short of MAX.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' Parametro: OPERATORE DI LOGIN
                    NomeParametroSQL = "@LoginOperatore"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Login

                    ' Esecuzione del comando
                    Try
                        ' As in the 3.00 variant, an exception maps to 1001 and none of the output
                        ' parameters is read afterwards.
                        ComandoSQL.ExecuteNonQuery()
                    Catch EccezioneSQL As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = EccezioneSQL.Message
                    End Try

                    If Not ErroreFunzione Then
                        ' Parametri di ritorno
                        NumeroErrore = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                        Try
                            ' Reading the message is guarded because a NULL output arrives as
                            ' DBNull, which CType cannot turn into a String; in that case the
                            ' message falls back to an empty string.
                            StringaErrore = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                        Catch
                            StringaErrore = ""
                        End Try

                        ' Interpretazione dell'errore
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Codes -1 and -2 keep the text the procedure wrote in @StringaErrore;
                        ' every other code, success codes included, has its message replaced by
                        ' FunzioniComuni30.StringaDescrizioneErrore30, given the procedure name
                        ' and the code cast to CodiciErrore30.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If
                    End If
                End If
            End If

            ' Chiusura della connessione
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If

    End Sub

    Friend Sub SPOrganizzazioneAttivaDisattivaAssistenza300(ByVal Server As String, ByVal DataBase As String, _
            ByVal Organizzazione As Guid, ByVal AttivaDisattivaAssistenza As Boolean)
        ' Funzione: Attivazione o dsattivazione dell'assistenza
        '           Versione specifica per la versione 3.00

        ' Impostazioni rentador
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneAttivaDisattivaAssistenza).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ' Connessione
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean

        Try
            ' Apre la connessione
            Connessione.Open()
        Catch EccezioneSQL As Exception
            ErroreConnessione = True
            StringaErrore = EccezioneSQL.Message
        End Try

        If Not ErroreConnessione Then
            ' Verifica dell'esistenza della SP
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL, Connessione)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                ' Esegue la query
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch EccezioneSQL As Exception
                ErroreFunzione = True
                StringaErrore = EccezioneSQL.Message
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
                ' Creazione del comando
                Try
                    ComandoSQL = New SqlCommand(NomeComando, Connessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch EccezioneSQL As Exception
                    ErroreFunzione = True
                    StringaErrore = EccezioneSQL.Message
                End Try

                If Not ErroreFunzione Then
                    ' Parametri in entrata

                    ' Valore di ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' Parametro: ORGANIZZAZIONE
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The organisation is passed as a UniqueIdentifier exactly as given; whether
                    ' it exists is decided by the procedure, which answers with -4 when it is not
                    ' present.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    ' Parametro: ATTIVA DISATTIVA ASSISTENZA
                    NomeParametroSQL = "@AttivaAssistenzaHardware"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = AttivaDisattivaAssistenza

                    ' Esecuzione del comando
                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch EccezioneSQL As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = EccezioneSQL.Message
                    End Try

                    If Not ErroreFunzione Then
                        ' Lettura del codice di ritorno
                        NumeroErrore = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)

                        ' Interpretazione dell'errore
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Besides 1 and -1 this procedure has dedicated messages for -5, -4 and -3
                        ' (read-only organisation, organisation not present, outside the licence
                        ' terms); any other code, 0 included, reaches Case Else.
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
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & _
                                    " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If

            ' Chiusura della connessione
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If

    End Sub

    Friend Sub SPOrganizzazioneAttivaDisattivaAssistenza303(ByVal Server As String, ByVal DataBase As String, _
            ByVal Organizzazione As Guid, ByVal AttivaDisattivaAssistenza As Boolean)
        ' Funzione: Attivazione o dsattivazione dell'assistenza
        '           Versione specifica per la versione 3.03

        ' Impostazioni rentador
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPOrganizzazioneAttivaDisattivaAssistenza).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ' Connessione
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean

        Try
            ' Apre la connessione
            Connessione.Open()
        Catch EccezioneSQL As Exception
            ErroreConnessione = True
            StringaErrore = EccezioneSQL.Message
        End Try

        If Not ErroreConnessione Then
            ' Verifica dell'esistenza della SP
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL, Connessione)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                ' Esegue la query
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch EccezioneSQL As Exception
                ErroreFunzione = True
                StringaErrore = EccezioneSQL.Message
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
                ' Creazione del comando
                Try
                    ComandoSQL = New SqlCommand(NomeComando, Connessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch EccezioneSQL As Exception
                    ErroreFunzione = True
                    StringaErrore = EccezioneSQL.Message
                End Try

                If Not ErroreFunzione Then
                    ' Parametri in entrata

                    ' Valore di ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' Parametro: STRINGA DI ERRORE
                    NomeParametroSQL = "@StringaErrore"
                    ' Declared ahead of the inputs as in the other 3.03 calls; with
                    ' CommandType.StoredProcedure SqlClient sends parameters by name, so the order
                    ' of the Add calls need not match the procedure signature.
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' Parametro: ORGANIZZAZIONE
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    ' Parametro: ATTIVA DISATTIVA ASSISTENZA
                    NomeParametroSQL = "@AttivaAssistenzaHardware"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = AttivaDisattivaAssistenza

                    ' Esecuzione del comando
                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch EccezioneSQL As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = EccezioneSQL.Message
                    End Try

                    If Not ErroreFunzione Then
                        ' Parametri di ritorno
                        NumeroErrore = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                        Try
                            StringaErrore = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                        Catch
                            StringaErrore = ""
                        End Try

                        ' Interpretazione dell'errore
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' For example a return of -4 is neither -1 nor -2, so the procedure's own
                        ' text is discarded and replaced by the description for code -4, whereas a
                        ' return of -2 keeps the server text with ErroreFunzione True.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If
                    End If
                End If
            End If

            ' Chiusura della connessione
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Closes an assistance call for schema 3.00, identified by organisation, year and call number;
    ''' Anno and Chiamata are ByRef because their parameters are InputOutput and the values the
    ''' procedure leaves in them are copied back to the caller.
    ''' </summary>
    Friend Sub SPChiamataChiudi300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, _
            ByRef Anno As Short, ByRef Chiamata As Integer, ByVal Riparazione As Guid, ByVal Note As String)
        ' Funzione: Chiude una chiamata di assistenza
        '           Versione specifica per la versione 3.00

        ' Impostazioni rentador
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataChiudi).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ' Connessione
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        Dim ErroreConnessione As Boolean

        Try
            ' Apre la connessione
            Connessione.Open()
        Catch EccezioneSQL As Exception
            ErroreConnessione = True
            StringaErrore = EccezioneSQL.Message
        End Try

        If Not ErroreConnessione Then
            ' Verifica dell'esistenza della SP
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            ComandoSQL = New SqlCommand(StringaSQL, Connessione)
            ComandoSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                ' Esegue la query
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch EccezioneSQL As Exception
                ErroreFunzione = True
                StringaErrore = EccezioneSQL.Message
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
                ' Creazione del comando
                Try
                    ComandoSQL = New SqlCommand(NomeComando, Connessione)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch EccezioneSQL As Exception
                    ErroreFunzione = True
                    StringaErrore = EccezioneSQL.Message
                End Try

                If Not ErroreFunzione Then
                    ' Parametri in entrata

                    ' Valore di ritorno
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' Parametro: STRINGA DI ERRORE
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' Parametro: ORGANIZZAZIONE
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    ' Parametro: ANNO DI RIFERIMENTO DELLA CHIAMATA
                    NomeParametroSQL = "@AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Anno
                    ' SmallInt matches the Short argument; InputOutput makes the one parameter
                    ' carry the caller's year in and the procedure's year out.
                    ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    ' Parametro: NUMERO DI CHIAMATA
                    NomeParametroSQL = "@NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Chiamata
                    ' Same in-out binding for the call number, read back after execution into
                    ' Chiamata.
                    ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    ' Parametro: RIPARAZIONE
                    NomeParametroSQL = "@SIDRiparazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Riparazione identifies the repair type; the procedure reports -12 when that
                    ' type does not exist.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Riparazione

                    ' Parametro: NOTE
                    NomeParametroSQL = "@NoteRiparazione"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Notes are bound as VarChar, with the length taken from the value passed.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Note

                    ' Parametri in uscita

                    ' Esecuzione del comando
                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch EccezioneSQL As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = EccezioneSQL.Message
                    End Try

                    If Not ErroreFunzione Then
                        ' Parametri di ritorno
                        NumeroErrore = CType(ComandoSQL.Parameters("@Ritorno").Value, Integer)
                        Try
                            StringaErrore = CType(ComandoSQL.Parameters("@StringaErrore").Value, String)
                        Catch
                            StringaErrore = ""
                        End Try
                        ' Year and call number are copied back only after a successful execution;
                        ' if either comes back NULL the cast fails and the ByRef argument becomes
                        ' 0. On any earlier failure both keep the values the caller passed.
                        Try
                            Anno = CType(ComandoSQL.Parameters("@AnnoRiferimento").Value, Short)
                        Catch
                            Anno = 0
                        End Try
                        Try
                            Chiamata = CType(ComandoSQL.Parameters("@NumeroChiamata").Value, Integer)
                        Catch
                            Chiamata = 0
                        End Try

                        ' Interpretazione dell'errore
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Unlike the other 3.00 calls, this one reads @StringaErrore: codes -3, -2
                        ' and -1 keep that server text, while every other code overwrites it with
                        ' a local resource.
                        Select Case NumeroErrore
                            Case -3, -2, -1
                                ' Resta il messaggio restituito dalla procedura
                            Case 1
                                StringaErrore = My.Resources.Resources.Chiamata_chiusa_correttamente
                            ' Codes 1, 2 and 3 are all successes; 2 and 3 tell apart a child call
                            ' closed without or with reactivation of its parent call.
                            Case 2
                                StringaErrore = My.Resources.Resources.Chiamata_figlia_chiusa_senza_riattivazione_della_chiamata_madre
                            Case 3
                                StringaErrore = My.Resources.Resources.Chiamata_figlia_chiusa_con_riattivazione_della_chiamata_madre
                            Case -16
                                ' Codes -16 to -4 each map to one resource describing why the call
                                ' could not be closed: open child calls, change-number server,
                                ' other operator, administrative hold, and so on.
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_chiamate_figlie_ancora_aperte
                            Case -15
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_registrazione_delle_modifiche_della_chiamata_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_non_è_il_server_corrente
                            Case -14
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_chiamata_è_assegnata_ad_un_altro_operatore
                            Case -13
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_una_sospensione_amministrativa
                            Case -12
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_tipo_riparazione_non_esiste
                            Case -11
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_I_parametri_di_sistema_non_sono_ammessi
                            Case -10
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata
                            Case -9
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste
                            Case -8
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_ancora_il_tipo_guasto_non_definito
                            Case -7
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_operatore_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Resources.Il_ticket_non_è_presente_oppure_non_è_assegnato
                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            ' Any code that is 0, below -16 or above 3, for example 4, lands here
                            ' and yields the unspecified-error text with the procedure name and
                            ' the code in brackets.
                            Case Else
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & _
                                    " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If

            ' Chiusura della connessione
            Connessione.Close()
        Else
            ' Connection failure path: Anno and Chiamata are left as the caller passed them, and
            ' NumeroErrore stays 0.
            ErroreFunzione = True
        End If

    End Sub

#End Region

End Class
