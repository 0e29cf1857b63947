' Two routines of SP25 run SQL Server stored procedures for service calls. One creates or changes
' a call with its hardware, contract, coverage, priority and support group. The other changes the
' contact, fault and flag data of an existing call. Both follow the same path: open a connection
' from StringaConnessione, confirm in Sysobjects that the dbo procedure exists, bind typed
' parameters, execute, then turn the @Ritorno code into a resource message. Neither returns a
' value; the outcome is left in fields shared across the partial class, chiefly ErroreFunzione,
' NumeroErrore and StringaErrore, so they describe only the latest call.
Imports System.Data.SqlClient

Partial Public Class SP25

  ''' <summary>
  ''' Runs the procedure registered as SPChiamataCreaOModifica. Year and call number travel both
  ''' ways so the procedure can report the number it used. Text arguments are passed as given, with
  ''' no trimming or length cap. On success AnnoRiferimentoInterno and NumeroChiamataInterno hold
  ''' the returned year and number.
  ''' </summary>
  Friend Sub ApriChiamata( _
    ByVal Server As String, _
    ByVal DataBase As String, _
    ByVal Organizzazione As System.Guid, _
    ByVal Anno As Integer, _
    ByVal Chiamata As Long, _
    ByVal Hardware As System.Guid, _
    ByVal NomeContatto As String, _
    ByVal TelefonoContatto As String, _
    ByVal EMailContatto As String, _
    ByVal Guasto As System.Guid, _
    ByVal NoteGuasto As String, _
    ByVal Flag1 As System.Guid, _
    ByVal NoteFlag1 As String, _
    ByVal Flag2 As System.Guid, _
    ByVal NoteFlag2 As String, _
    ByVal Flag3 As System.Guid, _
    ByVal NoteFlag3 As String, _
    ByVal Contratto As System.Guid, _
    ByVal Copertura As System.Guid, _
    ByVal Priorità As System.Guid, _
    ByVal GruppoSupporto As System.Guid _
    )

    Dim SQLConnection As SqlConnection
    Dim SQLCommand As SqlCommand
    ' Starts False and is set only when Open fails; it decides both whether the connection is
    ' closed and whether the final Else marks the call as failed.
    Dim ErroreConnessione As Boolean

    ' The same name serves three purposes: the Sysobjects lookup, the command text, and the text
    ' of the unspecified-error message, so a wrong schema entry shows up in all three.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPChiamataCreaOModifica).NomeOggetto
    ' Both flags are reset first so an earlier call's outcome cannot leak into this one;
    ' NumeroErrore stays 0 unless execution throws or the procedure answers.
    ErroreFunzione = False
    NumeroErrore = 0

    '-------------------------ConnessioneSQL
    SQLConnection = New SqlConnection(StringaConnessione(Server, DataBase))
    Try
      ' If Open throws, every database step below is skipped and the exception text is kept for
      ' the caller.
      SQLConnection.Open()
    Catch Errore As Exception
      ErroreConnessione = True
      StringaErrore = Errore.Message
    End Try

    If Not ErroreConnessione Then
      ' object_id yields NULL for an unknown name, so no Sysobjects row matches and the reader
      ' comes back empty.
      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(@NomeOggetto)"

      SQLCommand = New SqlCommand(StringaSQL, SQLConnection)
      ' The name is schema-qualified and bracketed before being bound, e.g. NomeComando becomes
      ' "[dbo].[" & NomeComando & "]", so names with unusual characters still resolve.
      SQLCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

      Try
        TabellaSQL = SQLCommand.ExecuteReader()
      Catch Errore As Exception
        ErroreFunzione = True
        StringaErrore = Errore.Message
      End Try

      If Not ErroreFunzione Then
        With TabellaSQL
          ' Any returned row counts as proof the procedure exists; its columns are never read.
          If .HasRows Then
            StringaErrore = ""
            ErroreFunzione = False
          Else
            ErroreFunzione = True
            ' A missing procedure is reported as a version mismatch, with NumeroErrore left at 0
            ' and no execution attempted.
            StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          ' The reader must be closed before the connection runs the stored procedure, because a
          ' SqlConnection allows only one open data reader at a time unless multiple active result
          ' sets are enabled.
          .Close()
        End With
      End If

      If Not ErroreFunzione Then
        Try
          ' The command text is only the procedure name; StoredProcedure makes ADO.NET call it
          ' with the named parameters added below.
          SQLCommand = New SqlCommand(NomeComando, SQLConnection)
          SQLCommand.CommandType = CommandType.StoredProcedure
        Catch Errore As Exception
          ErroreFunzione = True
          StringaErrore = Errore.Message
        End Try

        If Not ErroreFunzione Then

          '@Ritorno
          NomeParametroSQL = "@Ritorno"

          ' @Ritorno is an ordinary InputOutput parameter, not a ReturnValue, so the procedure
          ' must assign it as an OUTPUT parameter; it starts at 0, which the code below reads as
          ' failure if left untouched.
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            SqlDbType.SmallInt)

          SQLCommand.Parameters(NomeParametroSQL).Value = 0
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          '@SIDOrganizzazione
          NomeParametroSQL = "@SIDOrganizzazione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = Organizzazione

          '@AnnoRiferimento
          NomeParametroSQL = "@AnnoRiferimento"
          TipoParametroSQL = SqlDbType.SmallInt
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          ' InputOutput lets the procedure send back the year it actually used; it is read only
          ' when @Ritorno is positive.
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
          SQLCommand.Parameters(NomeParametroSQL).Value = Anno

          '@NumeroChiamata
          NomeParametroSQL = "@NumeroChiamata"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
          ' A Long goes into an Int parameter, so the call number must fit the Int range when the
          ' command executes.
          SQLCommand.Parameters(NomeParametroSQL).Value = Chiamata

          '@SIDHardware
          NomeParametroSQL = "@SIDHardware"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = Hardware

          '@NomeContatto
          NomeParametroSQL = "@NomeContatto"
          ' No size is given, so each text value is sent at its full length; compare the capped
          ' parameters in ModificaPropriaChiamata.
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = NomeContatto

          '@TelefonoContatto
          NomeParametroSQL = "@TelefonoContatto"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = TelefonoContatto

          '@EMailContatto
          NomeParametroSQL = "@EMailContatto"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = EMailContatto

          '@SIDGuasto
          NomeParametroSQL = "@SIDGuasto"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = Guasto

          '@NoteGuasto
          NomeParametroSQL = "@NoteGuasto"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = NoteGuasto

          '@SIDFlag1
          NomeParametroSQL = "@SIDFlag1"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = Flag1

          '@NoteFlag1
          NomeParametroSQL = "@NoteFlag1"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = NoteFlag1

          '@SIDFlag2
          NomeParametroSQL = "@SIDFlag2"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = Flag2

          '@NoteFlag2
          NomeParametroSQL = "@NoteFlag2"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = NoteFlag2

          '@SIDFlag3
          NomeParametroSQL = "@SIDFlag3"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = Flag3

          '@NoteFlag3
          NomeParametroSQL = "@NoteFlag3"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = NoteFlag3

          '@SIDContratto
          NomeParametroSQL = "@SIDContratto"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = Contratto

          '@SIDCopertura
          NomeParametroSQL = "@SIDCopertura"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = Copertura

          '@SIDPriorità
          NomeParametroSQL = "@SIDPriorità"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = Priorità

          '@SIDGruppoSupporto
          NomeParametroSQL = "@SIDGruppoSupporto"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = GruppoSupporto

          Try
            ' Output parameters are filled in only after this call completes without throwing.
            SQLCommand.ExecuteNonQuery()
          Catch Errore As Exception
            ErroreFunzione = True
            ' 1001 marks an exception raised by the execution itself, such as a SQL error or
            ' timeout. It is kept apart from the codes the procedure reports through @Ritorno.
            NumeroErrore = 1001
            StringaErrore = Errore.Message
          End Try

          If Not ErroreFunzione Then
            ' If the procedure never assigned @Ritorno, the initial 0 comes back and the call is
            ' treated as a failure with the unspecified-error text.
            NumeroErrore = SQLCommand.Parameters("@Ritorno").Value

            ' Rule shared by both routines: a positive code means success, while zero or any
            ' negative code means failure.
            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If

            ' Select Case matches by value, so the out-of-order negative codes below need no
            ' particular order.
            Select Case NumeroErrore
              Case Is > 0
                ' The year and number are read back only on success, since only then has the
                ' procedure settled them.
                AnnoRiferimentoInterno = SQLCommand.Parameters("@AnnoRiferimento").Value
                NumeroChiamataInterno = SQLCommand.Parameters("@NumeroChiamata").Value
                ' The message ends with number, hyphen, year and a period, e.g. call 57 gives text
                ' ending in "57-" followed by the year and ".".
                StringaErrore = My.Resources.Chiamata_aperta_modificata_correttamente_con_il_numero & " " & NumeroChiamataInterno & "-" & AnnoRiferimentoInterno & "."
              ' Codes -1 and -2 share the same generic execution-error text, so the caller can
              ' tell them apart only through NumeroErrore.
              Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
              Case -2
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
              ' Codes -3 to -22 each map to one specific refusal text; the numbering is the
              ' procedure's own and must stay in step with it.
              Case -22
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Impossibile_modificare_il_contratto_di_assistenza_una_volta_aperta_la_chiamata
              Case -21
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata
              Case -20
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_non_esiste
              Case -19
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
              Case -18
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag1_specificato_non_esiste
              Case -17
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag2_specificato_non_esiste
              Case -16
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag3_specificato_non_esiste
              Case -15
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_tipo_guasto_non_esiste
              Case -14
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_copertura_non_esiste
              Case -13
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_priorità_non_esiste
              Case -12
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_scaduto
              Case -11
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_è_di_tipo_sconosciuto
              Case -10
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste
              Case -9
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_assistenza_sull_oggetto_hardware_è_disattivata
              Case -8
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste
              Case -7
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_I_parametri_di_sistema_non_sono_ammessi
              Case -6
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_è_bloccata
              Case -5
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura_oppure_call_server_diverso
              Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
              Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
              ' Any other code, including 0, keeps the procedure name and code in the text, e.g.
              ' -30 gives the unspecified-error text followed by " (" & NomeComando & " [-30])".
              Case Else
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
            End Select
          End If
        End If
      End If

      '-------------------------ConnessioneSQL
      SQLConnection.Close()
    Else
      ' The connection never opened, so there is nothing to close; StringaErrore already holds the
      ' Open exception text and NumeroErrore stays 0.
      ErroreFunzione = True
    End If

  End Sub

  ''' <summary>
  ''' Runs the procedure registered as SPChiamataModificaPropria. It takes only contact, fault and
  ''' flag data for an existing call identified by organization, year and number. Year and number go
  ''' in as input only, so AnnoRiferimentoInterno and NumeroChiamataInterno are left untouched.
  ''' Every text value is trimmed and capped before binding.
  ''' </summary>
  Friend Sub ModificaPropriaChiamata( _
    ByVal Server As String, _
    ByVal DataBase As String, _
    ByVal Organizzazione As System.Guid, _
    ByVal Anno As Integer, _
    ByVal Chiamata As Long, _
    ByVal NomeContatto As String, _
    ByVal TelefonoContatto As String, _
    ByVal EMailContatto As String, _
    ByVal Guasto As System.Guid, _
    ByVal NoteGuasto As String, _
    ByVal Flag1 As System.Guid, _
    ByVal NoteFlag1 As String, _
    ByVal Flag2 As System.Guid, _
    ByVal NoteFlag2 As String, _
    ByVal Flag3 As System.Guid, _
    ByVal NoteFlag3 As String _
    )

    Dim ErroreConnessione As Boolean
    ' Reused for every text parameter as both the declared VarChar size and the character cap
    ' applied to the value.
    Dim Lunghezza As Integer
    Dim SQLConnection As SqlConnection
    Dim SQLCommand As SqlCommand

    ' Uses a different schema entry from ApriChiamata but goes through the same existence check
    ' and execution path.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPChiamataModificaPropria).NomeOggetto
    ErroreFunzione = False
    NumeroErrore = 0

    '-------------------------ConnessioneSQL
    SQLConnection = New SqlConnection(StringaConnessione(Server, DataBase))
    Try
      SQLConnection.Open()
    Catch Errore As Exception
      ErroreConnessione = True
      StringaErrore = Errore.Message
    End Try

    If Not ErroreConnessione Then
      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(@NomeOggetto)"

      SQLCommand = New SqlCommand(StringaSQL, SQLConnection)
      ' Same dbo-qualified existence check as in ApriChiamata; a missing procedure stops the call
      ' before any parameters are built.
      SQLCommand.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"

      Try
        TabellaSQL = SQLCommand.ExecuteReader()
      Catch Errore As Exception
        ErroreFunzione = True
        StringaErrore = Errore.Message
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
          ' Closed here for the same single-open-reader reason as in ApriChiamata.
          .Close()
        End With
      End If

      If Not ErroreFunzione Then
        Try
          SQLCommand = New SqlCommand(NomeComando, SQLConnection)
          SQLCommand.CommandType = CommandType.StoredProcedure
        Catch Errore As Exception
          ErroreFunzione = True
          StringaErrore = Errore.Message
        End Try

        If Not ErroreFunzione Then

          '@Ritorno
          NomeParametroSQL = "@Ritorno"

          ' Must be assigned by the procedure as an OUTPUT parameter; the starting 0 otherwise
          ' counts as failure.
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            SqlDbType.SmallInt)

          SQLCommand.Parameters(NomeParametroSQL).Value = 0
          SQLCommand.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          '@SIDOrganizzazione
          NomeParametroSQL = "@SIDOrganizzazione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = Organizzazione

          '@AnnoRiferimento
          NomeParametroSQL = "@AnnoRiferimento"
          TipoParametroSQL = SqlDbType.SmallInt
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          ' Input only here: the procedure can locate the call but cannot report a different year
          ' or number back.
          SQLCommand.Parameters(NomeParametroSQL).Value = Anno

          '@NumeroChiamata
          NomeParametroSQL = "@NumeroChiamata"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = Chiamata

          '@NomeContatto
          NomeParametroSQL = "@NomeContatto"
          Lunghezza = 100
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL, _
            Lunghezza)
          ' Trim removes leading and trailing spaces before Left keeps at most 100 characters, so
          ' padding never uses up the limit.
          SQLCommand.Parameters(NomeParametroSQL).Value = Left(Trim(NomeContatto), Lunghezza)

          '@TelefonoContatto
          NomeParametroSQL = "@TelefonoContatto"
          Lunghezza = 20
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL, _
            Lunghezza)
          ' Example: a phone value that is 30 characters after trimming keeps its first 20 and
          ' silently loses the last 10.
          SQLCommand.Parameters(NomeParametroSQL).Value = Left(Trim(TelefonoContatto), Lunghezza)

          '@EMailContatto
          NomeParametroSQL = "@EMailContatto"
          Lunghezza = 100
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL, _
            Lunghezza)
          SQLCommand.Parameters(NomeParametroSQL).Value = Left(Trim(EMailContatto), Lunghezza)

          '@SIDGuasto
          NomeParametroSQL = "@SIDGuasto"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = Guasto

          '@NoteGuasto
          NomeParametroSQL = "@NoteGuasto"
          Lunghezza = 255
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL, _
            Lunghezza)
          ' Note texts are capped at 255 characters, matching the declared parameter size.
          SQLCommand.Parameters(NomeParametroSQL).Value = Left(Trim(NoteGuasto), Lunghezza)

          '@SIDFlag1
          NomeParametroSQL = "@SIDFlag1"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = Flag1

          '@NoteFlag1
          NomeParametroSQL = "@NoteFlag1"
          Lunghezza = 255
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL, _
            Lunghezza)
          SQLCommand.Parameters(NomeParametroSQL).Value = Left(Trim(NoteFlag1), Lunghezza)

          '@SIDFlag2
          NomeParametroSQL = "@SIDFlag2"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = Flag2

          '@NoteFlag2
          NomeParametroSQL = "@NoteFlag2"
          Lunghezza = 255
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL, _
            Lunghezza)
          SQLCommand.Parameters(NomeParametroSQL).Value = Left(Trim(NoteFlag2), Lunghezza)

          '@SIDFlag3
          NomeParametroSQL = "@SIDFlag3"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL)
          SQLCommand.Parameters(NomeParametroSQL).Value = Flag3

          '@NoteFlag3
          NomeParametroSQL = "@NoteFlag3"
          Lunghezza = 255
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = SQLCommand.Parameters.Add( _
            NomeParametroSQL, _
            TipoParametroSQL, _
            Lunghezza)
          SQLCommand.Parameters(NomeParametroSQL).Value = Left(Trim(NoteFlag3), Lunghezza)

          Try
            ' As in ApriChiamata, an exception here sets code 1001 and skips reading @Ritorno.
            SQLCommand.ExecuteNonQuery()
          Catch Errore As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = Errore.Message
          End Try

          If Not ErroreFunzione Then
            NumeroErrore = SQLCommand.Parameters("@Ritorno").Value

            ' Same sign rule as in ApriChiamata: a positive code clears ErroreFunzione, zero or a
            ' negative code sets it.
            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If

            ' Only code 1 maps to the success text; every other value, including 0 and any
            ' unlisted code, takes Case Else.
            Select Case NumeroErrore
              Case 1
                StringaErrore = My.Resources.Chiamata_modificata_correttamente
              Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
              Case -14
                ' This code set, -3 to -14, is numbered independently of ApriChiamata's; the same
                ' number can mean a different refusal in each procedure.
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_non_è_assegnata_all_operatore_corrente
              Case -13
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata
              Case -12
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_specificata_non_esiste
              Case -11
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag1_specificato_non_esiste
              Case -10
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag2_specificato_non_esiste
              Case -9
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_flag3_specificato_non_esiste
              Case -8
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_guasto_specificato_non_esiste
              Case -7
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_I_parametri_di_sistema_non_sono_ammessi
              Case -6
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_è_bloccata
              Case -5
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura_oppure_call_server_diverso
              Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
              Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
              Case Else
                ' Example: an unlisted code -30 produces the unspecified-error text followed by "
                ' (" & NomeComando & " [-30])".
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
            End Select
          End If
        End If
      End If

      '-------------------------ConnessioneSQL
      SQLConnection.Close()
    Else
      ' Reached only when Open failed; StringaErrore holds that exception text and NumeroErrore
      ' remains 0.
      ErroreFunzione = True
    End If

  End Sub

End Class
