' Wraps two database stored procedures: one creates or updates an object group that belongs to an
' enterprise service within a service group and organization, and one deletes such a group. Each
' procedure has a 302 and a 303 variant. Every method takes the same path: it resolves the
' procedure name from Schema, opens a SqlConnection, confirms through Sysobjects that the
' procedure exists in dbo, binds the output and input parameters, runs the procedure, and turns
' its integer return code into a message. Nothing is returned. The results are left in the class
' fields ErroreFunzione, NumeroErrore and StringaErrore, which the caller reads after the call, so
' calls on one SP30 instance must not overlap. The 302 variants map return codes to local resource
' strings, while the 303 variants take the text from FunzioniComuni30.StringaDescrizioneErrore30.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.FunzioniComuni30

Partial Public Class SP30
    ''' <summary>
    ''' Creates or updates the object group identified by the four GUIDs, giving it
    ''' DescrizioneGruppo. ErroreFunzione ends False only when the procedure returns a positive
    ''' code. NumeroErrore holds that code, or 0 if the connection never opened or the procedure is
    ''' missing, or 1001 if execution threw. StringaErrore holds the message.
    ''' </summary>
    Friend Sub SPServiziEnterpriseGruppoDiOggettiCreaOModifica302(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal GruppoDiServizi As System.Guid, ByVal ServizioEnterprise As System.Guid, ByVal GruppoDiOggetti As System.Guid, ByVal DescrizioneGruppo As String)
        ' Starts as False and becomes True only when Open throws; it decides whether any database
        ' work is attempted at all.
        Dim ErroreConnessione As Boolean
        'Apro la connessione al database
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServiziEnterpriseGruppoDiOggettiCreaOModifica).NomeOggetto
        ' Both result fields are reset before anything can fail, so a value left by an earlier
        ' call cannot leak into this one. StringaErrore is not reset here, but every path below
        ' overwrites it.
        ErroreFunzione = False
        NumeroErrore = 0
        ' StringaConnessione builds the connection string from Server and DataBase. The connection
        ' is closed at the end of the success branch; after a failed Open there is nothing to
        ' close.
        Dim ConnessioneDB As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ' Open failures are caught so that they are reported through the fields instead of
            ' being thrown to the caller.
            ConnessioneDB.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreConnessione Then
            'Controllo l'esistenza del comando nel database
            StringaSQL = "Select * from Sysobjects"
            ' object_id returns an id only when a dbo object with this name exists, so the query
            ' yields either one row or none. The bracketed name is assembled on the server from
            ' the parameter, which keeps NomeComando out of the SQL text.
            StringaSQL += " where id = object_id(N'[dbo].[' + @NomeComando + N']')"
            'Definisco il comando
            Dim Comando As New SqlCommand(StringaSQL, ConnessioneDB)
            ' NVarChar(128) matches the length of a SQL Server object name (sysname).
            Comando.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 128).Value = NomeComando
            Try
                ' If this query fails, ErroreFunzione becomes True, which skips both the reader
                ' handling and the procedure call; NumeroErrore stays at 0.
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' An empty result means the procedure is not installed in this database. This
                    ' is reported with the version-availability message instead of letting the
                    ' later call fail with a server error.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection, because SqlClient allows only one open reader per connection
                    ' unless MARS is enabled.
                    .Close()
                End With
            End If
            'Effettuo la registrazione dei dati
            If Not ErroreFunzione Then
                'Imposto il comando SQL per la memorizzazione 
                Try
                    ' The Comando variable is reused for a new command whose text is just the
                    ' procedure name; the existence-check parameter does not carry over.
                    Comando = New SqlCommand(NomeComando, ConnessioneDB)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    'Recupero il parametro tornato dalla procedura
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ' @Ritorno carries the procedure's status code back. The initial value 0 is
                    ' only a placeholder, since the direction is Output.
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    'Recupero il parametro di ritorno dell'SP con la stringa degli errori
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' SqlClient needs an explicit size to allocate the returned value of an output
                    ' NVarChar parameter; 4000 is the largest non-MAX nvarchar length.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    'Identificativo dell'organizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' With CommandType.StoredProcedure the parameters are matched by name, so the
                    ' order they are added in need not follow the procedure's declaration order.
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    'Identificativo del gruppo di servizi
                    NomeParametroSQL = "@SIDGruppoDiServizi"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = GruppoDiServizi
                    'Identificativo del servizio enterprise
                    NomeParametroSQL = "@SIDServizioEnterprise"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ServizioEnterprise
                    'Identificativo del gruppo di oggetti
                    NomeParametroSQL = "@SIDGruppoDiOggetti"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = GruppoDiOggetti
                    'Nome del gruppo di oggetti
                    NomeParametroSQL = "@DescrizioneGruppoDiOggetti"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The description is sent as non-Unicode VarChar with no explicit size, so
                    ' SqlClient infers the length from the string.
                    Comando.Parameters(NomeParametroSQL).Value = DescrizioneGruppo
                    'Eseguo il comando SQL
                    Try
                        ' The row count returned by ExecuteNonQuery is ignored; the outcome comes
                        ' only from the two output parameters.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks a failure raised while executing, which keeps it apart from
                        ' the codes the procedure itself returns. An error raised inside the
                        ' procedure also lands here as an exception. The output parameters are not
                        ' read in this case.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    'Rilevo il parametro di ritorno dell'SP e la stringa di errore
                    If Not ErroreFunzione Then
                        ' Output values are filled in only when ExecuteNonQuery completes, which
                        ' is why they are read after it and only when it did not throw.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            ' If the procedure leaves @StringaErrore NULL, the value is DBNull,
                            ' which cannot be converted to String; the catch turns that into an
                            ' empty message.
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        ' Sign convention: positive codes mean success, and zero or negative codes
                        ' mean failure. For example, 1 gives ErroreFunzione False, while 0 or -6
                        ' give True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' The code now only chooses the message text; the flag set just above is
                        ' left as it is.
                        Select Case NumeroErrore
                            ' -1 keeps whatever text the procedure put into @StringaErrore.
                            Case -1
                            ' The success code 1 takes its text from the shared lookup, keyed on
                            ' the procedure name and the code.
                            Case 1 : StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                            Case -8 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -7 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                            Case -6 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -5 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -4 : StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -3 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Any code not listed, including 0, -2 and positive values other than
                            ' 1, gets the generic text built from the procedure name and the code.
                            ' For example, -11 gives the unspecified-error resource followed by "
                            ' (name [-11])". The flag still follows the sign rule.
                            Case Else
                                'Si è verificato un errore non classificato
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
                        End Select
                    End If
                End If
            End If
            'Chiudo la connessione al database
            ConnessioneDB.Close()
        Else
            'Errore in apertura della connessione al Database
            ErroreFunzione = True
        End If
    End Sub
    ''' <summary>
    ''' Same flow and parameters as the 302 create variant. Only the final step differs: every
    ''' message except those for -1 and -2 comes from StringaDescrizioneErrore30.
    ''' </summary>
    Friend Sub SPServiziEnterpriseGruppoDiOggettiCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal GruppoDiServizi As System.Guid, ByVal ServizioEnterprise As System.Guid, ByVal GruppoDiOggetti As System.Guid, ByVal DescrizioneGruppo As String)
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServiziEnterpriseGruppoDiOggettiCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        'Apro la connessione al database
        Dim ConnessioneDB As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreConnessione As Boolean
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreConnessione Then
            'Controllo l'esistenza del comando nel database
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(N'[dbo].[' + @NomeComando + N']')"
            'Definisco il comando
            Dim Comando As New SqlCommand(StringaSQL, ConnessioneDB)
            Comando.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 128).Value = NomeComando
            Try
                ' Any failure of the existence query stops the method before the procedure is
                ' called, leaving NumeroErrore at 0 and the exception text in StringaErrore.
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
                    ' Closing the reader here frees the connection for the stored-procedure
                    ' command built next.
                    .Close()
                End With
            End If
            'Effettuo la registrazione dei dati
            If Not ErroreFunzione Then
                'Imposto il comando SQL per la memorizzazione 
                Try
                    ' Reached only when the existence check found the procedure; otherwise
                    ' ErroreFunzione is already True and carries the availability message.
                    Comando = New SqlCommand(NomeComando, ConnessioneDB)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    'Recupero il parametro tornato dalla procedura
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    'Recupero il parametro di ritorno dell'SP con la stringa degli errori
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    'Identificativo dell'organizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    'Identificativo del gruppo di servizi
                    NomeParametroSQL = "@SIDGruppoDiServizi"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = GruppoDiServizi
                    'Identificativo del servizio enterprise
                    NomeParametroSQL = "@SIDServizioEnterprise"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ServizioEnterprise
                    'Identificativo del gruppo di oggetti
                    NomeParametroSQL = "@SIDGruppoDiOggetti"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = GruppoDiOggetti
                    'Nome del gruppo di oggetti
                    NomeParametroSQL = "@DescrizioneGruppoDiOggetti"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Same non-Unicode VarChar binding as the 302 create variant; the length is
                    ' inferred from DescrizioneGruppo.
                    Comando.Parameters(NomeParametroSQL).Value = DescrizioneGruppo
                    'Eseguo il comando SQL
                    Try
                        ' An error raised inside the procedure surfaces here as an exception and
                        ' is reported as 1001 with the exception text, not as a return code.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    'Rilevo il parametro di ritorno dell'SP e la stringa di errore
                    If Not ErroreFunzione Then
                        ' Reached only if ExecuteNonQuery did not throw, so NumeroErrore holds a
                        ' code from the procedure here and never 1001.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        ' Same sign rule as the 302 variant: a return of 1 clears ErroreFunzione,
                        ' while 0 or -5 set it.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Codes -1 and -2 keep the procedure's own text from @StringaErrore. Every
                        ' other code, success or failure, is replaced by the shared lookup; for
                        ' example, both 1 and -5 go through
                        ' StringaDescrizioneErrore30(NomeComando, code). And evaluates both
                        ' comparisons, which has no side effect here.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If
            'Chiudo la connessione al database
            ConnessioneDB.Close()
        Else
            'Errore in apertura della connessione al Database
            ErroreFunzione = True
        End If
    End Sub
    ''' <summary>
    ''' Deletes the object group identified by the four GUIDs. The results use the same field
    ''' convention as the create methods, and this variant's own message table covers codes -3 to
    ''' -10.
    ''' </summary>
    Friend Sub SPServiziEnterpriseGruppoDiOggettiElimina302(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal GruppoDiServizi As System.Guid, ByVal ServizioEnterprise As System.Guid, ByVal GruppoDiOggetti As System.Guid)
        Dim ErroreConnessione As Boolean
        'Apro la connessione al database
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServiziEnterpriseGruppoDiOggettiElimina).NomeOggetto
        ErroreFunzione = False
        ' Reset before the connection is opened, so a failed Open leaves NumeroErrore at 0 with
        ' the exception text in StringaErrore.
        NumeroErrore = 0
        Dim ConnessioneDB As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreConnessione Then
            'Controllo l'esistenza del comando nel database
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(N'[dbo].[' + @NomeComando + N']')"
            'Definisco il comando
            Dim Comando As New SqlCommand(StringaSQL, ConnessioneDB)
            Comando.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 128).Value = NomeComando
            Try
                ' Same dbo existence check as in the create methods, here for the delete
                ' procedure's name.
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
                    ' Must be closed before the delete command runs on this connection.
                    .Close()
                End With
            End If
            'Effettuo l'eliminazione dei dati
            If Not ErroreFunzione Then
                'Imposto il comando SQL per la memorizzazione 
                Try
                    Comando = New SqlCommand(NomeComando, ConnessioneDB)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    'Recupero il parametro tornato dalla procedura
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    'Recupero il parametro di ritorno dell'SP con la stringa degli errori
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    'Identificativo dell'organizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    'Identificativo del gruppo di servizi
                    NomeParametroSQL = "@SIDGruppoDiServizi"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = GruppoDiServizi
                    'Identificativo del servizio enterprise
                    NomeParametroSQL = "@SIDServizioEnterprise"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ServizioEnterprise
                    'Identificativo del gruppo di oggetti
                    NomeParametroSQL = "@SIDGruppoDiOggetti"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' No description is sent: the delete procedure receives only the four
                    ' identifiers plus the two output parameters.
                    Comando.Parameters(NomeParametroSQL).Value = GruppoDiOggetti
                    'Eseguo il comando SQL
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' As in the create methods, 1001 means that the call itself threw, not
                        ' that the procedure returned a code.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    'Rilevo il parametro di ritorno dell'SP e la stringa di errore
                    If Not ErroreFunzione Then
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            ' A NULL @StringaErrore arrives as DBNull and fails the conversion;
                            ' the catch below turns it into an empty string.
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        ' Positive codes mean success and everything else means failure,
                        ' independent of the message chosen next.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' This mapping differs from the create variant: 1 gets a fixed
                        ' deletion-success resource, and -7 through -10 each have their own
                        ' message in place of the create variant's -7 and -8 texts.
                        Select Case NumeroErrore
                            ' -1 passes the procedure's own text through unchanged.
                            Case -1
                            Case 1 : StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -10 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_oggetti_specificato_non_è_vuoto
                            Case -9 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_oggetti_specificato_non_esiste
                            Case -8 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_servizio_enterprise_specificato_non_esiste
                            Case -7 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_servizi_specificato_non_esiste
                            Case -6 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -5 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -4 : StringaErrore = My.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -3 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Codes not listed, such as 0, -2 or 2, land here. For example, -11
                            ' gives the unspecified-error text followed by " (name [-11])".
                            Case Else
                                'Si è verificato un errore non classificato
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & CStr(NumeroErrore) & "])"
                        End Select
                    End If
                End If
            End If
            'Chiudo la connessione al database
            ConnessioneDB.Close()
        Else
            'Errore in apertura della connessione al Database
            ErroreFunzione = True
        End If
    End Sub
    ''' <summary>
    ''' Delete counterpart of the 303 create method: it takes the same four identifiers, and the
    ''' text for every code other than -1 and -2 comes from StringaDescrizioneErrore30.
    ''' </summary>
    Friend Sub SPServiziEnterpriseGruppoDiOggettiElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal GruppoDiServizi As System.Guid, ByVal ServizioEnterprise As System.Guid, ByVal GruppoDiOggetti As System.Guid)
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPServiziEnterpriseGruppoDiOggettiElimina).NomeOggetto
        ErroreFunzione = False
        ' Reset before opening, so results from a previous call on this instance never survive
        ' into this one.
        NumeroErrore = 0
        'Apro la connessione al database
        Dim ConnessioneDB As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ErroreConnessione As Boolean
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If Not ErroreConnessione Then
            'Controllo l'esistenza del comando nel database
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(N'[dbo].[' + @NomeComando + N']')"
            'Definisco il comando
            Dim Comando As New SqlCommand(StringaSQL, ConnessioneDB)
            Comando.Parameters.Add("@NomeComando", SqlDbType.NVarChar, 128).Value = NomeComando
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
                    ' Releases the connection's only reader before the procedure command is built.
                    .Close()
                End With
            End If
            'Effettuo l'eliminazione dei dati
            If Not ErroreFunzione Then
                'Imposto il comando SQL per la memorizzazione 
                Try
                    Comando = New SqlCommand(NomeComando, ConnessioneDB)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If Not ErroreFunzione Then
                    'Recupero il parametro tornato dalla procedura
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    'Recupero il parametro di ritorno dell'SP con la stringa degli errori
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    'Identificativo dell'organizzazione
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
                    'Identificativo del gruppo di servizi
                    NomeParametroSQL = "@SIDGruppoDiServizi"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = GruppoDiServizi
                    'Identificativo del servizio enterprise
                    NomeParametroSQL = "@SIDServizioEnterprise"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ServizioEnterprise
                    'Identificativo del gruppo di oggetti
                    NomeParametroSQL = "@SIDGruppoDiOggetti"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = GruppoDiOggetti
                    'Eseguo il comando SQL
                    Try
                        ' Runs the delete; any exception, including errors raised by the
                        ' procedure, is reported as code 1001.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    'Rilevo il parametro di ritorno dell'SP e la stringa di errore
                    If Not ErroreFunzione Then
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            ' A DBNull value cannot become a String, so a NULL message from the
                            ' procedure ends up as an empty string.
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Looked up with the delete procedure's name, so code 1 is described by
                        ' the shared lookup rather than by a fixed resource; -1 and -2 keep the
                        ' procedure's own text.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If
            'Chiudo la connessione al database
            ConnessioneDB.Close()
        Else
            'Errore in apertura della connessione al Database
            ErroreFunzione = True
        End If
    End Sub
End Class
