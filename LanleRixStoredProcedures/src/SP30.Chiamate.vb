' Runs the ticket suspend and assign stored procedures in the forms each 3.0 database level
' expects. Each Friend wrapper builds its input parameters with ParametriSospensione or
' ParametriAssegnazione, then passes them to EseguiProceduraChiamata30 with an object code and a
' code-to-text function. That runner puts the resolved name in NomeComando, checks the procedure
' exists, runs it and writes the outcome to ErroreFunzione, NumeroErrore and StringaErrore, which
' callers read afterwards. The text functions read NomeComando, so they only give the right name
' once the runner has set it. The 300 functions map each code to a resource text, while
' DescrizioneComune303 hands most codes to FunzioniComuni30.
Partial Public Class SP30

    ''' <summary>
    ''' Suspends a ticket on a 3.0.0 to 3.0.2 database. SPChiamataSospendi keeps there the
    ''' parameters and return codes of its 2.5 form (SP25.SospendiChiamata).
    ''' </summary>
    Friend Sub SPChiamataSospendi300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal Sospensione As Guid, ByVal Note As String)
        ' The 300 text function replaces the procedure's text for every code, -1 and -2 included,
        ' which get a generic execution-error text.
        EseguiProceduraChiamata30(Server, DataBase, CodiceOggetto30.SPChiamataSospendi, ParametriSospensione(Organizzazione, Anno, Chiamata, Sospensione, Note), AddressOf DescrizioneSospensione300)
    End Sub

    ''' <summary>
    ''' Suspends a ticket on a 3.0.3 database; codes other than -1 and -2 get the shared 3.0 text.
    ''' </summary>
    Friend Sub SPChiamataSospendi303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal Sospensione As Guid, ByVal Note As String)
        ' This differs from the 300 form only in the text function, so -1 and -2 keep the text the
        ' procedure wrote to @StringaErrore.
        EseguiProceduraChiamata30(Server, DataBase, CodiceOggetto30.SPChiamataSospendi, ParametriSospensione(Organizzazione, Anno, Chiamata, Sospensione, Note), AddressOf DescrizioneComune303)
    End Sub

    ''' <summary>
    ''' Suspends the operator's own ticket on a 3.0.3 database, with the parameters of
    ''' SPChiamataSospendiPropria300.
    ''' </summary>
    Friend Sub SPChiamataSospendiPropria303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal Sospensione As Guid, ByVal Note As String)
        ' This resolves a different object code from SPChiamataSospendi303 but sends the same five
        ' parameters and uses the same text function.
        EseguiProceduraChiamata30(Server, DataBase, CodiceOggetto30.SPChiamataSospendiPropria, ParametriSospensione(Organizzazione, Anno, Chiamata, Sospensione, Note), AddressOf DescrizioneComune303)
    End Sub

    ''' <summary>
    ''' Assigns a ticket to a support group and operator on a 3.0.0 or 3.0.1 database, with the
    ''' parameters and return codes of its 2.5 form (SP25.AssegnaChiamata).
    ''' </summary>
    Friend Sub SPChiamataAssegna300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal GruppoSupporto As Guid, ByVal OperatoreAssegnato As Guid)
        EseguiProceduraChiamata30(Server, DataBase, CodiceOggetto30.SPChiamataAssegna, ParametriAssegnazione(Organizzazione, Anno, Chiamata, GruppoSupporto, OperatoreAssegnato), AddressOf DescrizioneAssegnazione300)
    End Sub

    ''' <summary>
    ''' The 3.0.2 assignment: same parameters, and like the other 3.0.2 forms it names its own codes.
    ''' </summary>
    Friend Sub SPChiamataAssegna302(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal GruppoSupporto As Guid, ByVal OperatoreAssegnato As Guid)
        ' This passes DescrizioneAssegnazione300 like SPChiamataAssegna300, so both forms give the
        ' same text for any given code.
        EseguiProceduraChiamata30(Server, DataBase, CodiceOggetto30.SPChiamataAssegna, ParametriAssegnazione(Organizzazione, Anno, Chiamata, GruppoSupporto, OperatoreAssegnato), AddressOf DescrizioneAssegnazione300)
    End Sub

    ''' <summary>
    ''' The 3.0.3 assignment; codes other than -1 and -2 get the shared 3.0 text.
    ''' </summary>
    Friend Sub SPChiamataAssegna303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal GruppoSupporto As Guid, ByVal OperatoreAssegnato As Guid)
        EseguiProceduraChiamata30(Server, DataBase, CodiceOggetto30.SPChiamataAssegna, ParametriAssegnazione(Organizzazione, Anno, Chiamata, GruppoSupporto, OperatoreAssegnato), AddressOf DescrizioneComune303)
    End Sub

    ''' <summary>
    ''' A new array is built on every call because a SqlParameter can belong to only one command's
    ''' parameter collection at a time.
    ''' </summary>
    Private Shared Function ParametriSospensione(ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal Sospensione As Guid, ByVal Note As String) As SqlClient.SqlParameter()
        ' Trim turns a Note of Nothing into an empty string, so the procedure gets '' rather than
        ' NULL; size -1 sends the note as nvarchar(max).
        Return {New SqlClient.SqlParameter("@SIDOrganizzazione", SqlDbType.UniqueIdentifier) With {.Value = Organizzazione},
                New SqlClient.SqlParameter("@AnnoRiferimento", SqlDbType.SmallInt) With {.Value = Anno},
                New SqlClient.SqlParameter("@NumeroChiamata", SqlDbType.Int) With {.Value = Chiamata},
                New SqlClient.SqlParameter("@SIDSospensione", SqlDbType.UniqueIdentifier) With {.Value = Sospensione},
                New SqlClient.SqlParameter("@NoteSospensione", SqlDbType.NVarChar, -1) With {.Value = Trim(Note)}}
    End Function

    ''' <summary>
    ''' The first three parameters match the suspension set; the support group and assigned operator
    ''' replace the suspension type and note.
    ''' </summary>
    Private Shared Function ParametriAssegnazione(ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal GruppoSupporto As Guid, ByVal OperatoreAssegnato As Guid) As SqlClient.SqlParameter()
        Return {New SqlClient.SqlParameter("@SIDOrganizzazione", SqlDbType.UniqueIdentifier) With {.Value = Organizzazione},
                New SqlClient.SqlParameter("@AnnoRiferimento", SqlDbType.SmallInt) With {.Value = Anno},
                New SqlClient.SqlParameter("@NumeroChiamata", SqlDbType.Int) With {.Value = Chiamata},
                New SqlClient.SqlParameter("@SIDGruppoSupporto", SqlDbType.UniqueIdentifier) With {.Value = GruppoSupporto},
                New SqlClient.SqlParameter("@SIDOperatoreAssegnato", SqlDbType.UniqueIdentifier) With {.Value = OperatoreAssegnato}}
    End Function

    ''' <summary>
    ''' Runs one ticket procedure as the other SP30 methods do: checks that it exists, passes
    ''' @Ritorno and @StringaErrore as outputs before the given parameters, and leaves the outcome in
    ''' ErroreFunzione, NumeroErrore and StringaErrore. An exception while running gives 1001 and
    ''' its message; otherwise only a code above zero is a success, and Descrizione gives the text
    ''' for the code, or Nothing to keep the procedure's own text.
    ''' </summary>
    Private Sub EseguiProceduraChiamata30(ByVal Server As String, ByVal DataBase As String, ByVal Codice As CodiceOggetto30, ByVal Parametri As SqlClient.SqlParameter(), ByVal Descrizione As Func(Of Integer, String))
        ' The name is resolved before any step that can fail, so the text functions and callers
        ' see the right name even after a failed open.
        NomeComando = Schema.OggettoDataBase(Codice).NomeOggetto
        ' StringaErrore is not cleared here because every exit path below assigns it.
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ' NumeroErrore stays 0 on this path. The method returns before the Try whose Finally
            ' closes the connection.
            ErroreFunzione = True
            StringaErrore = ex.Message
            Return
        End Try
        Try
            ' QUOTENAME wraps the name in brackets and escapes any closing bracket inside it, so
            ' the lookup matches the name exactly in the dbo schema. Any returned row counts as
            ' present.
            Dim Comando As New SqlClient.SqlCommand("Select * from Sysobjects where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))", Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", NomeComando)
            TabellaSQL = Comando.ExecuteReader()
            Dim Presente As Boolean = TabellaSQL.HasRows
            ' The reader is closed before the procedure command runs, since a connection without
            ' multiple active result sets allows only one open reader.
            TabellaSQL.Close()
            If Not Presente Then
                ErroreFunzione = True
                StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                ' This Return is inside the Try, so the Finally still closes the connection.
                ' NumeroErrore stays 0, which separates this case from a failed run.
                Return
            End If
            Comando = New SqlClient.SqlCommand(NomeComando, Connessione) With {.CommandType = CommandType.StoredProcedure}
            Comando.Parameters.Add("@Ritorno", SqlDbType.Int).Direction = ParameterDirection.Output
            ' A variable-length output parameter needs an explicit size. 4000 is the longest
            ' nvarchar below max.
            Comando.Parameters.Add("@StringaErrore", SqlDbType.NVarChar, 4000).Direction = ParameterDirection.Output
            Comando.Parameters.AddRange(Parametri)
            Try
                Comando.ExecuteNonQuery()
            Catch ex As Exception
                ErroreFunzione = True
                ' 1001 is positive yet marks a failure, so callers must test ErroreFunzione rather
                ' than the sign of NumeroErrore.
                NumeroErrore = 1001
                StringaErrore = ex.Message
                Return
            End Try
            ' If the procedure leaves @Ritorno NULL, converting DBNull to Integer throws. The
            ' outer Catch then sets the failure and NumeroErrore stays 0.
            NumeroErrore = Comando.Parameters("@Ritorno").Value
            ' When the procedure sets no text, the value is DBNull, and the type test turns it
            ' into an empty string.
            StringaErrore = If(TypeOf Comando.Parameters("@StringaErrore").Value Is String, CStr(Comando.Parameters("@StringaErrore").Value), "")
            ' Only the sign decides the outcome. For example 2 is a success, while 0 and every
            ' negative code are failures.
            ErroreFunzione = Not NumeroErrore > 0
            ' The text function is called for success codes too, so its text replaces the
            ' procedure's text on success as well.
            Dim Testo As String = Descrizione(NumeroErrore)
            ' Only DescrizioneComune303 returns Nothing, for -1 and -2.
            If Testo IsNot Nothing Then StringaErrore = Testo
        Catch ex As Exception
            ' This catches failures in the lookup, in building the command, and in reading outputs
            ' or building the text. If the failure comes after @Ritorno is read, NumeroErrore
            ' keeps that code.
            ErroreFunzione = True
            StringaErrore = ex.Message
        Finally
            Connessione.Close()
        End Try
    End Sub

    Private Function DescrizioneComune303(ByVal Codice As Integer) As String
        ' Returning Nothing makes the runner keep the text the procedure wrote to @StringaErrore.
        If Codice = -1 OrElse Codice = -2 Then Return Nothing
        ' Every other code, success included, is described from the procedure name the runner
        ' stored in NomeComando and the code.
        Return FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, Codice)
    End Function

    ''' <summary>
    ''' Codes 1 and 2 are successes. The negative codes -1 to -10 each have their own text, and any
    ''' other code falls to Case Else.
    ''' </summary>
    Private Function DescrizioneSospensione300(ByVal Codice As Integer) As String
        Select Case Codice
            Case 1 : Return My.Resources.Chiamata_sospesa_correttamente
            Case 2 : Return My.Resources.Sospensione_chiamata_modificata_correttamente
            ' The procedure's own @StringaErrore text is discarded for these two codes.
            Case -1, -2 : Return My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case -10 : Return My.Resources.Impossibile_eseguire_il_comando_Il_tipo_sospensione_non_esiste
            Case -9 : Return My.Resources.Impossibile_eseguire_il_comando_I_parametri_di_sistema_non_sono_ammessi
            Case -8 : Return My.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_una_sospensione_amministrativa
            Case -7 : Return My.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata
            Case -6 : Return My.Resources.Il_ticket_non_è_presente_non_è_assegnato_oppure_è_già_chiuso
            Case -5 : Return My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -4 : Return My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -3 : Return My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            ' Example: code -11 or 0 reads as the unspecified-error text followed by " (name
            ' [-11])" or " (name [0])", where name is the resolved procedure name.
            Case Else : Return My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & Codice & "])"
        End Select
    End Function

    ''' <summary>
    ''' The assignment codes run down to -12, and a code such as -9 means something different here
    ''' than in the suspension mapping. The two functions cannot be swapped.
    ''' </summary>
    Private Function DescrizioneAssegnazione300(ByVal Codice As Integer) As String
        Select Case Codice
            Case 1 : Return My.Resources.Chiamata_assegnata_correttamente
            Case 2 : Return My.Resources.Assegnazione_di_chiamata_modificata_correttamente
            Case -1, -2 : Return My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case -12 : Return My.Resources.Impossibile_eseguire_il_comando_Errori_durante_la_modifica_della_tabella_GruppiSupportoDatiGrafico
            Case -11 : Return My.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_una_sospensione_amministrativa
            Case -10 : Return My.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata
            Case -9 : Return My.Resources.Impossibile_eseguire_il_comando_La_chiamata_non_esiste_oppure_è_già_chiusa
            Case -8 : Return My.Resources.Impossibile_eseguire_il_comando_L_operatore_assegnato_non_è_un_utente_NT_valido_Aggiornare_l_elenco_operatori_per_questa_organizzazione
            Case -7 : Return My.Resources.Impossibile_eseguire_il_comando_L_operatore_assegnato_non_fa_parte_del_gruppo_di_supporto_specificato
            Case -6 : Return My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
            Case -5 : Return My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -4 : Return My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -3 : Return My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            ' An unlisted code, such as -13, is reported with the procedure name and the code.
            Case Else : Return My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & Codice & "])"
        End Select
    End Function

End Class
