Imports System.Data.SqlTypes

Partial Public Class SP30

#Region " Dichiarazione variabili per la gestione degli errori e delle stored procedure"

  '------------------------------------
  ' VARIABILI PER LA GESTIONE INTERNA
  '------------------------------------
  '-----------------------------------------
  ' VARIABILI PER LA GESTIONE DI SQLSERVER
  '-----------------------------------------

#End Region

  ''' <summary>
  ''' Closes a ticket through the procedure registered under SPChiamataChiudiPropria in Schema. Anno
  ''' and Chiamata are ByRef: they go in as the ticket key and come back as the year and number the
  ''' procedure reports, or 0 when it reports none. The outcome is left in ErroreFunzione,
  ''' NumeroErrore and StringaErrore; nothing is returned.
  ''' </summary>
  Friend Sub SPChiamataChiudiPropria301(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByRef Anno As Short, ByRef Chiamata As Integer, ByVal Riparazione As Guid, ByVal Note As String)

    ' Versione       : 3.0.1
    ' Ultima revisione : Martedì 26 Maggio 2009
    '
    ' Output         : --
    ' Valore di ritorno : --
    ' Variabile Errore  : --
    ' Note           : --

    '-----------------------------------------------
    ' Numerazione delle versioni delle stored procedure
    ' Versione precedente: 301
    ' Versione corrente  : 301
    ' Note :

    '------------------------------------------------------------
    ' Imposta il nome dell'oggetto che si sta eseguendo
    '------------------------------------------------------------
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataChiudiPropria).NomeOggetto
    '------------------------------------------------------------
    ' Inizializzazione delle variabili di ritorno dell'errore
    '------------------------------------------------------------
    Dim Connessione As SqlClient.SqlConnection
    Dim Comando As SqlClient.SqlCommand
    Dim Errore As Boolean
    'Inizializzazione della variabile errore
    ErroreFunzione = False
    NumeroErrore = 0
    '-------------------------------------------
    ' Apre la connessione con il database server
    '-------------------------------------------
    Connessione = New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
    Try
      Connessione.Open()
    Catch ex As Exception
      ' An open failure is kept in the local Errore, not in ErroreFunzione. The Else branch at the
      ' end of the method sets ErroreFunzione, and NumeroErrore stays 0. A caller can spot this
      ' case as a failure with code 0 and the exception text.
      Errore = True
      StringaErrore = ex.Message
    End Try
    If Not Errore Then

      '----------------------
      ' Controllo esistenza
      '----------------------
      StringaSQL = "Select * from Sysobjects"
      ' object_id returns NULL for a name not found under dbo, so the query returns no rows.
      ' QUOTENAME turns the parameter into one bracketed identifier, so the name cannot alter the
      ' statement.
      StringaSQL &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"
      Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
      Comando.Parameters.AddWithValue("@NomeOggetto", NomeComando)
      Try
        TabellaSQL = Comando.ExecuteReader()
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try
      If Not ErroreFunzione Then
        With TabellaSQL
          ' No row means this database has no such procedure. The call stops here with
          ' NumeroErrore still 0 and the resource message, and nothing is sent to the procedure.
          If .HasRows = True Then
            StringaErrore = ""
            ErroreFunzione = False
          Else
            ErroreFunzione = True
            StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          ' The reader must be closed before the next command runs on this connection. Without
          ' MARS a connection allows only one open reader.
          .Close()
        End With
      End If

      '------------------------------------------------------------
      ' Inizializzazione del comando da eseguire
      '------------------------------------------------------------
      If Not ErroreFunzione Then
        'Creazione del comando
        Try
          ' For a stored procedure, SqlClient binds parameters by name. The order of the Add calls
          ' below does not matter, but every name must match the procedure's declaration.
          Comando = New SqlClient.SqlCommand(NomeComando, Connessione)
          Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try
        If Not ErroreFunzione Then
          '------------------------------------------------------------
          ' Inizializzazione dei parametri di ritorno
          '------------------------------------------------------------
          'Parametro: Valore di ritorno della funzione SQL
          NomeParametroSQL = "@Ritorno"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = 0
          ParametroSQL.Direction = ParameterDirection.Output
          'Parametro: Messaggio di errore generato dalla funzione SQL
          NomeParametroSQL = "@StringaErrore"
          TipoParametroSQL = SqlDbType.NVarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' A variable-length output parameter needs an explicit Size or SqlClient will not run
          ' the command. 4000 is the largest non-MAX nvarchar length, so a returned message is
          ' limited to 4000 characters.
          ParametroSQL.Size = 4000
          ParametroSQL.Value = ""
          ParametroSQL.Direction = ParameterDirection.Output
          '------------------------------------------------------------
          ' Inizializzazione dei parametri in ingresso dell'utente
          '------------------------------------------------------------
          'Parametro: L'identificatore dell'organizzazione da processare
          NomeParametroSQL = "@SIDOrganizzazione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Organizzazione
          'parametro: l'anno di riferimento
          NomeParametroSQL = "@I_AnnoRiferimento"
          TipoParametroSQL = SqlDbType.SmallInt
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' The caller's Anno is read here as input. After the call it is overwritten from
          ' @O_AnnoRiferimento.
          Comando.Parameters(NomeParametroSQL).Value = Anno
          Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input
          'parametro: il numero della chiamata
          NomeParametroSQL = "@I_NumeroChiamata"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Chiamata
          Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input
          'Parametro: l'anno di riferimento di ritorno
          NomeParametroSQL = "@O_AnnoRiferimento"
          TipoParametroSQL = SqlDbType.SmallInt
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output
          'Parametro: Il numero della chiamata di ritorno
          NomeParametroSQL = "@O_NumeroChiamata"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output
          'Parametro: L'identificatore della riparazione
          NomeParametroSQL = "@SIDRiparazione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Riparazione
          'Parametro: Le note della riparazione
          NomeParametroSQL = "@NoteRiparazione"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' VB Trim turns Nothing into an empty string. So the procedure receives '' rather than
          ' NULL for missing notes, and leading and trailing spaces are never sent.
          Comando.Parameters(NomeParametroSQL).Value = Trim(Note)
          '------------------------------------------------------------
          ' Esegue il comando
          '------------------------------------------------------------
          Try
            Comando.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            ' 1001 marks an exception from ExecuteNonQuery itself, not a code returned by the
            ' procedure. The output parameters are not read on this path, so Anno and Chiamata
            ' keep the values the caller passed in.
            NumeroErrore = 1001
            StringaErrore = ex.Message
          End Try
          If Not ErroreFunzione Then
            '------------------------------------------------------------
            ' Recupera i risultati del comando
            '------------------------------------------------------------
            'Valore di ritorno della funzioneSQL
            NumeroErrore = Comando.Parameters("@Ritorno").Value
            Try
              StringaErrore = Comando.Parameters("@StringaErrore").Value
            Catch ex As Exception
              StringaErrore = ""
            End Try
            Try
              ' Converting a NULL (DBNull) output to Short throws and lands in the Catch. So when
              ' the procedure reports no year, the caller gets 0, not the year it sent. Chiamata
              ' below follows the same rule.
              Anno = Comando.Parameters("@O_AnnoRiferimento").Value
            Catch ex As Exception
              Anno = 0
            End Try
            Try
              Chiamata = Comando.Parameters("@O_NumeroChiamata").Value
            Catch ex As Exception
              Chiamata = 0
            End Try
            '------------------------------------------------------------
            ' Restituisce il risultato della funzione
            '------------------------------------------------------------
            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If
            Select Case NumeroErrore
              ' These codes fall into an empty branch, so StringaErrore keeps the text read from
              ' @StringaErrore instead of a resource message.
              Case -3, -2, -1
              Case 1 'Chiamata chiusa correttamente
                StringaErrore = My.Resources.Chiamata_chiusa_correttamente
              Case 2 ' Chiamata figlia chiusa senza riattivazione della chiamata madre
                StringaErrore = My.Resources.Chiamata_figlia_chiusa_senza_riattivazione_della_chiamata_madre
              Case 3 'Chiamata figlia chiusa con riattivazione della chiamata madre
                StringaErrore = My.Resources.Chiamata_figlia_chiusa_con_riattivazione_della_chiamata_madre
              Case -16 'La chiamata ha delle chiamate figlie aperte
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_chiamate_figlie_ancora_aperte
              Case -15 'Il server delegato non risponde
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_registrazione_delle_modifiche_della_chiamata_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_non_è_il_server_corrente
              Case -14 'La chiamata appartiene ad un altro operatore
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_è_assegnata_ad_un_altro_operatore
              Case -13 'La chiamata ha una sospensione amministrativa
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_una_sospensione_amministrativa
              Case -12 'Il tipo riparazione non esiste
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_tipo_riparazione_non_esiste
              Case -11 'Il tipo di operazione è un parametro di sistema
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_I_parametri_di_sistema_non_sono_ammessi
              Case -10 'La data di modifica è precedente all'ultima modifica effettuata
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata
              Case -9 'Il contratto di assistenza non esiste
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste
              Case -8 'Il tipo guasto non è definito
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_ancora_il_tipo_guasto_non_definito
              Case -7 'Il codice dell'operatore non esiste
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_operatore_non_esiste
              Case -6 'La chiamata non è presente oppure non è assegnata
                StringaErrore = My.Resources.Il_ticket_non_è_presente_oppure_non_è_assegnato
              Case -5 'L'archivio è di sola lettura
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
              Case -4 'L'organizzazione non è presente
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
              Case Else 'Errore non specificato
                ' Codes with no case of their own, including 0, keep the procedure name and number
                ' in the text. Code -20, for example, gives the unspecified-error text followed by
                ' " (" & NomeComando & " [-20])".
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
            End Select
          End If
        End If
      End If
epilogo:
      ' Reached only when Open succeeded. On the Else path no connection was opened, so there is
      ' nothing to close.
      Connessione.Close()
    Else
      'Errore durante l'apertura della connessione
      ErroreFunzione = True
    End If

  End Sub

  ''' <summary>
  ''' Same connection, existence check, parameters and outputs as SPChiamataChiudiPropria301, for
  ''' the same procedure name. Only the translation of the result code into text differs: it goes to
  ''' FunzioniComuni30.StringaDescrizioneErrore30 instead of a local Select.
  ''' </summary>
  Friend Sub SPChiamataChiudiPropria303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByRef Anno As Short, ByRef Chiamata As Integer, ByVal Riparazione As Guid, ByVal Note As String)

    ' Versione       : 3.0.3
    ' Ultima revisione : Sabato 27 Settembre 2014
    '
    ' Output         : --
    ' Valore di ritorno : --
    ' Variabile Errore  : --
    ' Note           : --

    '-----------------------------------------------
    ' Numerazione delle versioni delle stored procedure
    ' Versione precedente: 300
    ' Versione corrente  : 303
    ' Note :
    '      1. Riscrittura della stored procedure riparazione.chiudiPropria per adeguamento 2.5.y
    '      2. Sostituzione del comando in BDT.CHIAMATA.AggiornaSF2 con BDT.RIPARAZIONE.ChiudiPropria

    '------------------------------------------------------------
    ' Imposta il nome dell'oggetto che si sta eseguendo
    '------------------------------------------------------------
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataChiudiPropria).NomeOggetto
    '------------------------------------------------------------
    ' Inizializzazione delle variabili di ritorno dell'errore
    '------------------------------------------------------------
    Dim Connessione As SqlClient.SqlConnection
    Dim Comando As SqlClient.SqlCommand
    Dim Errore As Boolean
    'Inizializzazione della variabile errore
    ErroreFunzione = False
    NumeroErrore = 0
    '-------------------------------------------
    ' Apre la connessione con il database server
    '-------------------------------------------
    Connessione = New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
    Try
      Connessione.Open()
    Catch ex As Exception
      Errore = True
      StringaErrore = ex.Message
    End Try
    If Not Errore Then

      '----------------------
      ' Controllo esistenza
      '----------------------
      StringaSQL = "Select * from Sysobjects"
      ' Same existence check as in SPChiamataChiudiPropria301, on the same procedure name.
      StringaSQL &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"
      Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
      Comando.Parameters.AddWithValue("@NomeOggetto", NomeComando)
      Try
        TabellaSQL = Comando.ExecuteReader()
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try
      If Not ErroreFunzione Then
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

      '------------------------------------------------------------
      ' Inizializzazione del comando da eseguire
      '------------------------------------------------------------
      If Not ErroreFunzione Then
        'Creazione del comando
        Try
          Comando = New SqlClient.SqlCommand(NomeComando, Connessione)
          Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try
        If Not ErroreFunzione Then
          '------------------------------------------------------------
          ' Inizializzazione dei parametri di ritorno
          '------------------------------------------------------------
          'Parametro: Valore di ritorno della funzione SQL
          NomeParametroSQL = "@Ritorno"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = 0
          ParametroSQL.Direction = ParameterDirection.Output
          'Parametro: Messaggio di errore generato dalla funzione SQL
          NomeParametroSQL = "@StringaErrore"
          TipoParametroSQL = SqlDbType.NVarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Size = 4000
          ParametroSQL.Value = ""
          ParametroSQL.Direction = ParameterDirection.Output
          '------------------------------------------------------------
          ' Inizializzazione dei parametri in ingresso dell'utente
          '------------------------------------------------------------
          'Parametro: L'identificatore dell'organizzazione da processare
          NomeParametroSQL = "@SIDOrganizzazione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Organizzazione
          'parametro: l'anno di riferimento
          NomeParametroSQL = "@I_AnnoRiferimento"
          TipoParametroSQL = SqlDbType.SmallInt
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Anno
          Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input
          'parametro: il numero della chiamata
          NomeParametroSQL = "@I_NumeroChiamata"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Chiamata
          Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Input
          'Parametro: l'anno di riferimento di ritorno
          NomeParametroSQL = "@O_AnnoRiferimento"
          TipoParametroSQL = SqlDbType.SmallInt
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output
          'Parametro: Il numero della chiamata di ritorno
          NomeParametroSQL = "@O_NumeroChiamata"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output
          'Parametro: L'identificatore della riparazione
          NomeParametroSQL = "@SIDRiparazione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Riparazione
          'Parametro: Le note della riparazione
          NomeParametroSQL = "@NoteRiparazione"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Trim(Note)
          '------------------------------------------------------------
          ' Esegue il comando
          '------------------------------------------------------------
          Try
            Comando.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            ' Same 1001 convention as the 301 variant. Anno and Chiamata keep their input values
            ' on this path.
            NumeroErrore = 1001
            StringaErrore = ex.Message
          End Try
          If Not ErroreFunzione Then
            '------------------------------------------------------------
            ' Recupera i risultati del comando
            '------------------------------------------------------------
            'Valore di ritorno della funzione SQL
            NumeroErrore = Comando.Parameters("@Ritorno").Value
            Try
              StringaErrore = Comando.Parameters("@StringaErrore").Value
            Catch ex As Exception
              StringaErrore = ""
            End Try
            Try
              ' As in the 301 variant, a NULL output year or number reaches the caller as 0.
              Anno = Comando.Parameters("@O_AnnoRiferimento").Value
            Catch ex As Exception
              Anno = 0
            End Try
            Try
              Chiamata = Comando.Parameters("@O_NumeroChiamata").Value
            Catch ex As Exception
              Chiamata = 0
            End Try
            '------------------------------------------------------------
            ' Restituisce il risultato della funzione
            '------------------------------------------------------------
            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If
            'Ricava il messaggio dell'errore registrato
            If Not NumeroErrore = -1 And Not NumeroErrore = -2 Then
              ' Not binds more loosely than "=", so this reads "neither -1 nor -2". Those two
              ' codes keep the text the procedure wrote to @StringaErrore. Unlike the 301 variant,
              ' -3 goes through StringaDescrizioneErrore30 here, and so do the success codes 1 to
              ' 3.
              StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
            End If
          End If
        End If
      End If
epilogo:
      Connessione.Close()
    Else
      'Errore durante l'apertura della connessione
      ErroreFunzione = True
    End If

  End Sub

  ''' <summary>
  ''' Suspends a ticket through the procedure registered under SPChiamataSospendiPropria. Anno and
  ''' Chiamata are ByVal and have no output parameters, so the caller's key is never changed. Its
  ''' result codes are numbered apart from the close procedure. For example, "assigned to another
  ''' operator" is -13 here and -14 there, so the two Select tables cannot be shared.
  ''' </summary>
  Friend Sub SPChiamataSospendiPropria300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal Sospensione As Guid, ByVal Note As String)

    ' Versione       : 3.0.0
    ' Ultima revisione : Martedì 12 Luglio 2005
    '
    ' Output         : --
    ' Valore di ritorno : --
    ' Variabile Errore  : --
    ' Note           : --

    '------------------------------------------------------------
    ' Imposta il nome dell'oggetto che si sta eseguendo
    '------------------------------------------------------------
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataSospendiPropria).NomeOggetto
    '------------------------------------------------------------
    ' Inizializzazione delle variabili di ritorno dell'errore
    '------------------------------------------------------------
    Dim Connessione As SqlClient.SqlConnection
    Dim Comando As SqlClient.SqlCommand
    Dim Errore As Boolean
    'Inizializzazione della variabile errore
    ErroreFunzione = False
    NumeroErrore = 0
    '-------------------------------------------
    ' Apre la connessione con il database server
    '-------------------------------------------
    Connessione = New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
    Try
      Connessione.Open()
    Catch ex As Exception
      Errore = True
      StringaErrore = ex.Message
    End Try
    If Not Errore Then

      '----------------------
      ' Controllo esistenza
      '----------------------
      StringaSQL = "Select * from Sysobjects"
      ' Same existence check as in the close methods, applied to the suspension procedure's name.
      StringaSQL &= " where id = object_id(N'[dbo].' + QUOTENAME(@NomeOggetto))"
      Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
      Comando.Parameters.AddWithValue("@NomeOggetto", NomeComando)
      Try
        TabellaSQL = Comando.ExecuteReader()
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try
      If Not ErroreFunzione Then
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

      '------------------------------------------------------------
      ' Inizializzazione del comando da eseguire
      '------------------------------------------------------------
      If Not ErroreFunzione Then
        'Creazione del comando
        Try
          Comando = New SqlClient.SqlCommand(NomeComando, Connessione)
          Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try
        If Not ErroreFunzione Then
          '------------------------------------------------------------
          ' Inizializzazione dei parametri di ritorno
          '------------------------------------------------------------
          'Parametro: Valore di ritorno della funzione SQL
          NomeParametroSQL = "@Ritorno"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = 0
          ParametroSQL.Direction = ParameterDirection.Output
          'Parametro: Messaggio di errore generato dalla funzione SQL
          NomeParametroSQL = "@StringaErrore"
          TipoParametroSQL = SqlDbType.NVarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Size = 4000
          ParametroSQL.Value = ""
          ParametroSQL.Direction = ParameterDirection.Output
          '------------------------------------------------------------
          ' Inizializzazione dei parametri in ingresso dell'utente
          '------------------------------------------------------------
          'Parametro: @SIDOrganizzazione uniqueidentifier
          NomeParametroSQL = "@SIDOrganizzazione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Organizzazione
          'Parametro: @AnnoRiferimento smallint
          NomeParametroSQL = "@AnnoRiferimento"
          TipoParametroSQL = SqlDbType.SmallInt
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Anno
          'Parametro: @NumeroChiamata int
          NomeParametroSQL = "@NumeroChiamata"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Chiamata
          'Parametro: @SIDSospensione uniqueidentifier
          NomeParametroSQL = "@SIDSospensione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          Comando.Parameters(NomeParametroSQL).Value = Sospensione
          'Parametro: @NoteSospensione varchar
          NomeParametroSQL = "@NoteSospensione"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' Trim applies here too: missing notes are sent as '' and surrounding spaces are
          ' dropped.
          Comando.Parameters(NomeParametroSQL).Value = Trim(Note)
          '------------------------------------------------------------
          ' Esegue il comando
          '------------------------------------------------------------
          Try
            Comando.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
          End Try
          If Not ErroreFunzione Then
            '------------------------------------------------------------
            ' Recupera i risultati del comando
            '------------------------------------------------------------
            'Valore di ritorno della funzione SQL
            NumeroErrore = Comando.Parameters("@Ritorno").Value
            Try
              StringaErrore = Comando.Parameters("@StringaErrore").Value
            Catch ex As Exception
              StringaErrore = ""
            End Try
            '------------------------------------------------------------
            ' Restituisce il risultato della funzione
            '------------------------------------------------------------
            If NumeroErrore > 0 Then ErroreFunzione = False Else ErroreFunzione = True
            Select Case NumeroErrore
              ' Empty branch again: for these codes the procedure's own @StringaErrore text is
              ' kept.
              Case -3, -2, -1
              Case 1 'Chiamata sospesa correttamente
                StringaErrore = My.Resources.Chiamata_sospesa_correttamente
              Case 2 'Sospensione modificata correttamente
                StringaErrore = My.Resources.Sospensione_chiamata_modificata_correttamente
              Case 3 'Chiamata riattivata correttamente
                StringaErrore = My.Resources.Chiamata_riattivata_correttamente
              Case -19 'La chiamata ha chiamate figlie ancora aperte
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_chiamate_figlie_ancora_aperte
              Case -18 'Il server delegato non risponde
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_registrazione_delle_modifiche_della_chiamata_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_non_è_il_server_corrente
              Case -17 ' Il server delegato delle sospensioni non risponde
                ' Not the same as -18. This check concerns the server that issues suspension
                ' numbers, not modification numbers.
                StringaErrore = My.Resources.Il_server_delegato_per_fornire_il_numero_univoco_di_sospensione_del_ticket_non_è_il_server_corrente
              Case -16 'Non è possibile riattivare una chiamata non sospesa
                StringaErrore = My.Resources.Impossibile_riattivare_una_chiamata_non_sospesa
              Case -15 'Non è stata richiesta alcuna modifica
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Non_è_stata_richiesta_alcuna_modifica
              Case -14 'Il contratto non prevede la riattivazione automatica dello stato di sospensione
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_non_permette_la_riattivazione_delle_chiamate
              Case -13 'La chiamata è assegnata ad un altro operatore
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_è_assegnata_ad_un_altro_operatore
              Case -12 'Tipo sospensione non dichiarato
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_tipo_sospensione_non_esiste
              Case -11 'Il tipo di operazione è un parametro di sistema
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_I_parametri_di_sistema_non_sono_ammessi
              Case -10 'La chiamata ha una sospensione amministrativa
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_una_sospensione_amministrativa
              Case -9 'La data di modifica è precedente all'ultima modifica effettuata
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata
              Case -8 'Il contratto di assistenza non esiste
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste
              Case -7 'Il codice dell'operatore non esiste
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_operatore_non_esiste
              Case -6 'La chiamata non è presente
                ' Code -6 here uses a wider text than in the close method: missing, unassigned or
                ' already closed.
                StringaErrore = My.Resources.Il_ticket_non_è_presente_non_è_assegnato_oppure_è_già_chiuso
              Case -5 'L'archivio è di sola lettura
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
              Case -4 'L'organizzazione non è presente
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
              Case Else 'Errore non specificato
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
            End Select
          End If
        End If
      End If
epilogo:
      Connessione.Close()
    Else
      'Errore durante l'apertura della connessione
      ErroreFunzione = True
    End If

  End Sub

End Class
