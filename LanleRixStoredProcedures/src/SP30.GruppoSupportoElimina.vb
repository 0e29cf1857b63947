Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Partial Public Class SP30

#Region "Dichiarazione oggetti"

    '- - - - - -  Variebili Rentador

#End Region

    ''' <summary>
    ''' Creates or modifies a support group. The result is not returned: ErroreFunzione,
    ''' NumeroErrore and StringaErrore are overwritten on every call, so the caller must read them
    ''' before the next call on this instance.
    ''' </summary>
    Friend Sub SPGruppoSupportoCreaOModifica303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal GruppoSupporto As System.Guid, ByVal Descrizione As String, ByVal EMail As String, ByVal Note As String)

        ' ---------------------------------------
        ' INPUT
        ' ---------------------------------------
        ' @SIDOrganizzazione [System.Guid]
        ' @SIDGruppoSupporto [System.Guid]
        ' @Descrizione [System.String]
        ' @EMail [System.String]
        ' @Note [System.String]

        ' ---------------------------------------
        ' OUTPUT
        ' ---------------------------------------
        ' @Ritorno [System.Integer]
        '  0 : Errore non riconosciuto
        '  > 0 : Procedura eseguita correttamente 
        '  < 0 : Errore riscontrato durante l'esecuzione del comando

        ' @StringaErrore [System.String]
        ' Descrizione dell'errore eventualmente riscontrato


        ' ---------------------------------------
        ' VALORI DI RITORNO
        ' ---------------------------------------
        '  0 : Errore non riconosciuto
        '  1 : Esecuzione regolare (gruppo supporto creato)
        '  2 : Esecuzione regolare (gruppo modificato)
        
        ' -1 : Errori riscontrati durante l'esecuzione del comando
        ' -2 : la descrizione del gruppo supporto eè gi utilizzata in questa organizzazione
        ' -3 : Impossibile eseguire il comando. Operazione fuori dai Termini della licenza!"
        ' -4 : Impossibile eseguire il comando. Organizzazione non presente!"
        ' -5 : Impossibile eseguire il comando. Organizzazione di sola lettura!"
        ' -6 : Impossibile eseguire il comando. Oggetto di sistema"

        ' Inizializzo le stringhe SQL
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPGruppoSupportoCreaOModifica).NomeOggetto

        ' The shared fields are reset here, because a failure further down sets them only on the
        ' path that fails.
        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean

        ' An Open failure keeps the exception text in StringaErrore. ErroreFunzione is set in the
        ' Else branch at the end, and NumeroErrore stays 0.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            ' Existence check. object_id returns NULL for an unknown name, so the query returns a
            ' row only when the procedure exists in this database.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' The name is wrapped in brackets so object_id reads it as a single quoted identifier
            ' in the dbo schema. It is passed as a parameter, not joined into the SQL text.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' No row means this database has no such procedure. The call stops with the
                    ' "not available for this version" message, and NumeroErrore stays 0.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on this connection,
                    ' because SqlClient allows only one open reader per connection unless MARS is
                    ' enabled.
                    .Close()
                End With
            End If


            If Not ErroreFunzione Then
                Try
                    ' The command text is the bare procedure name; CommandType.StoredProcedure
                    ' makes SqlClient call it by name with the parameters below.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Initial value only. The procedure sets the real code, which is read back
                    ' after ExecuteNonQuery.
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' Setto l'eventuale parametro di uscita con la stringa di errore
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' An NVarChar output parameter needs an explicit size, or SqlClient rejects
                    ' the command before it runs; 4000 is the largest non-max NVarChar length, so
                    ' longer procedure text is cut off.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' Parameter names must match the procedure's own parameter names exactly. In
                    ' this method they are the ...GruppoSupporto names, not the ones listed in the
                    ' header.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDGruppoSupporto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = GruppoSupporto

                    NomeParametroSQL = "@DescrizioneGruppoSupporto"
                    ' Sent as VarChar with no size given, so SqlClient takes the length from the
                    ' value supplied.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione

                    NomeParametroSQL = "@EMailGruppoSupporto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = EMail

                    NomeParametroSQL = "@NoteGruppoSupporto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Note

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks an exception raised on the client side while the procedure
                        ' ran, kept apart from the negative codes the procedure returns. The code
                        ' branches below never see it, because they run only when no exception
                        ' occurred.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)

                        Try
                            ' CStr of a DBNull output throws, so an @StringaErrore the procedure
                            ' left unset becomes an empty string rather than an error.
                            StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' Only strictly positive codes count as success; 0 means "unrecognised
                        ' error", so a procedure that never sets @Ritorno is reported as failed.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' For -1 and -2 the text the procedure wrote into @StringaErrore is kept
                        ' as it is; every other code, success codes 1 and 2 included, gets its
                        ' text from the shared table keyed by command name and code.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            ' CType turns any integer into CodiciErrore30, even one with no named
                            ' member, so a new code from the procedure still reaches the
                            ' description lookup.
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If
                    End If

                End If
            End If
            ' Reached on every path where Open succeeded, whether or not the procedure was found
            ' or ran.
            Connessione.Close()
        Else
            ' Reached only when Open failed. StringaErrore already holds the connection exception
            ' message.
            ErroreFunzione = True
        End If
    End Sub

    Friend Sub SPGruppoSupportoElimina300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal GruppoSupporto As System.Guid)

        ' ---------------------------------------
        ' INPUT
        ' ---------------------------------------
        ' @SIDOrganizzazione [System.Guid]
        ' @SIDGruppoSupporto [System.Guid]

        ' ---------------------------------------
        ' OUTPUT
        ' ---------------------------------------
        ' @Ritorno [System.Integer]
        '  0 : Errore non riconosciuto
        '  > 0 : Procedura eseguita correttamente 
        '  < 0 : Errore riscontrato durante l'esecuzione del comando

        ' ---------------------------------------
        ' VALORI DI RITORNO
        ' ---------------------------------------
        '  0 : Errore non riconosciuto
        '  1 : Esecuzione regolare (gruppo supporto cancellato)

        ' -1 : Errori riscontrati durante l'esecuzione del comando
        ' -3 : Impossibile eseguire il comando. Operazione fuori dai Termini della licenza!"
        ' -4 : Impossibile eseguire il comando. Organizzazione non presente!"
        ' -5 : Impossibile eseguire il comando. Organizzazione di sola lettura!"
        ' -6 : Impossibile eseguire il comando. Oggetto di sistema"
        ' -7 : Impossibile eseguire il comando. L'oggetto Non esiste!"
        ' -8 : Impossibile eseguire il comando. Questo oggetto risulta essere attualmente assegnato ad almeno un oggetto hardware!"
        ' -9 : Impossibile eseguire il comando. Questo oggetto risulta essere attualmente assegnato ad alcune chiamate di assistenza!"
        ' -10: Errori riscontrati durante la cancellazione della tabella GruppiSupportoOperatori
        ' -11: Errori riscontrati durante la cancellazione della tabella GruppiSupportoDatiGrafico

        Dim ErroreConnessione As Boolean

        ' Inizializzo le stringhe SQL
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPGruppoSupportoElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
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
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDGruppoSupporto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = GruppoSupporto

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then
                        ' CInt on the @Ritorno output; the sign decides ErroreFunzione below.
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' This procedure version has no @StringaErrore output, so every message
                        ' comes from local resources. The codes differ from
                        ' SPGruppoSupportoElimina302: here -9 means support calls, not workinfo,
                        ' and -10 and -11 are the table deletions.
                        Select Case NumeroErrore
                            Case 1
                                ' Code 1 also fills StringaErrore, with a success message, so a
                                ' non-empty StringaErrore does not mean failure; ErroreFunzione
                                ' decides.
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -11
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
                                ' Unlisted codes, 0 included, get the generic text with command
                                ' name and code, for example "(name [0])" when the procedure
                                ' returned 0.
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

    Friend Sub SPGruppoSupportoElimina302(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal GruppoSupporto As System.Guid)

        ' ---------------------------------------
        ' INPUT
        ' ---------------------------------------
        ' @SIDOrganizzazione [System.Guid]
        ' @SIDGruppoSupporto [System.Guid]

        ' ---------------------------------------
        ' OUTPUT
        ' ---------------------------------------
        ' @Ritorno [System.Integer]
        '  0 : Errore non riconosciuto
        '  > 0 : Procedura eseguita correttamente 
        '  < 0 : Errore riscontrato durante l'esecuzione del comando

        ' @StringaErrore [System.String]
        ' Descrizione dell'errore eventualmente riscontrato


        ' ---------------------------------------
        ' VALORI DI RITORNO
        ' ---------------------------------------
        '  0 : Errore non riconosciuto
        '  1 : Esecuzione regolare (gruppo supporto cancellato)

        ' -1 : Errori riscontrati durante l'esecuzione del comando
        ' -3 : Impossibile eseguire il comando. Operazione fuori dai Termini della licenza!"
        ' -4 : Il database è in fase di aggiornamento!"
        ' -5 : Impossibile eseguire il comando. Organizzazione non presente!"
        ' -6 : Impossibile eseguire il comando. Organizzazione di sola lettura!"
        ' -7 : Impossibile eseguire il comando. Oggetto di sistema"
        ' -8 : Impossibile eseguire il comando. L'oggetto Non esiste!"
        ' -9 : Impossibile eseguire il comando. Questo oggetto risulta essere attualmente assegnato ad almeno una workinfo!"
        ' -10: Impossibile eseguire il comando. Questo oggetto risulta essere attualmente assegnato ad almeno un oggetto hardware!"
        ' -11: Impossibile eseguire il comando. Questo oggetto risulta essere attualmente assegnato ad alcune chiamate di assistenza!"
        ' -12: Errori riscontrati durante la cancellazione della tabella GruppiSupportoOperatori
        ' -13: Errori riscontrati durante la cancellazione della tabella GruppiSupportoDatiGrafico

        Dim ErroreConnessione As Boolean

        ' Inizializzo le stringhe SQL
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPGruppoSupportoElimina).NomeOggetto

        ErroreFunzione = False
        ' Reset of the shared state, as in the other methods; a stale NumeroErrore would otherwise
        ' survive a failure before execution.
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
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
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' Setto l'eventuale parametro di uscita con la stringa di errore
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDGruppoSupporto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = GruppoSupporto

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' From -4 on, this version's codes are shifted by one compared with
                        ' SPGruppoSupportoElimina300 (-4 is "database being updated" and -13 is
                        ' GruppiSupportoDatiGrafico). Each branch must follow the code list of the
                        ' procedure version it calls.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_eliminato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -13
                                StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " GruppiSupportoDatiGrafico"
                            Case -12
                                StringaErrore = My.Resources.Errori_riscontrati_durante_la_cancellazione_della_tabella & " GruppiSupportoOperatori"
                            Case -11
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_chiamata_di_assistenza
                            Case -10
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_una_workinfo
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

    Friend Sub SPGruppoSupportoElimina303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal GruppoSupporto As System.Guid)

        ' ---------------------------------------
        ' INPUT
        ' ---------------------------------------
        ' @SIDOrganizzazione [System.Guid]
        ' @SIDGruppoSupporto [System.Guid]

        ' ---------------------------------------
        ' OUTPUT
        ' ---------------------------------------
        ' @Ritorno [System.Integer]
        '  0 : Errore non riconosciuto
        '  > 0 : Procedura eseguita correttamente 
        '  < 0 : Errore riscontrato durante l'esecuzione del comando

        ' @StringaErrore [System.String]
        ' Descrizione dell'errore eventualmente riscontrato


        ' ---------------------------------------
        ' VALORI DI RITORNO
        ' ---------------------------------------
        '  0 : Errore non riconosciuto
        '  1 : Esecuzione regolare (gruppo supporto cancellato)

        ' -1 : Errori riscontrati durante l'esecuzione del comando
        ' -2: Impossibile eseguire il comando. Questo oggetto risulta essere attualmente assegnato ad alcune chiamate di assistenza!"
        ' -3 : Impossibile eseguire il comando. Operazione fuori dai Termini della licenza!"
        ' -4 : Impossibile eseguire il comando. Organizzazione non presente!"
        ' -5 : Impossibile eseguire il comando. Organizzazione di sola lettura!"
        ' -6 : Impossibile eseguire il comando. Oggetto di sistema"
        ' -7 : Impossibile eseguire il comando. L'oggetto Non esiste!"
        ' -8 : Impossibile eseguire il comando. Questo oggetto risulta essere attualmente assegnato ad almeno un oggetto hardware!"
        ' -9 : Impossibile eseguire il comando. Questo oggetto risulta essere attualmente assegnato ad almeno una workinfo!"
        ' -10: Errori riscontrati durante la cancellazione della tabella GruppiSupportoOperatori
        ' -11: Errori riscontrati durante la cancellazione della tabella GruppiSupportoDatiGrafico

        ' Inizializzo le stringhe SQL
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPGruppoSupportoElimina).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL, Connessione)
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
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' Setto l'eventuale parametro di uscita con la stringa di errore
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDGruppoSupporto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = GruppoSupporto

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then
                        NumeroErrore = CInt(Comando.Parameters("@Ritorno").Value)

                        Try
                            StringaErrore = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' In this version -2 means the group is still assigned to support calls,
                        ' and the procedure's own text is kept for it, as it is for -1.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If
                    End If

                End If
            End If
            Connessione.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub

End Class
