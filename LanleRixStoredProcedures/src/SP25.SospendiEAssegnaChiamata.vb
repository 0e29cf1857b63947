' Runs four stored procedures against a call, identified by organization, year and call number:
' suspend it, assign it, and remove or add an accessory service. Every method follows the same
' sequence. It resolves the procedure name through Schema.OggettoDataBase, opens a connection, and
' confirms the procedure exists in the dbo schema. It then builds a stored-procedure command whose
' first parameter is the InputOutput @Ritorno code, runs it, and turns that code into a resource
' message. Results are left in the class-level fields ErroreFunzione, NumeroErrore and
' StringaErrore rather than returned, so each call overwrites the outcome of the previous one.
Imports System.Data.SqlClient

Partial Public Class SP25

#Region "Dichiarazioni"

#End Region

  Friend Sub SospendiChiamata(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Anno As Int32, ByVal Chiamata As Int64, ByVal Sospensione As System.Guid, ByVal Note As String)

    ' Kept apart from ErroreFunzione so a failed Open skips the whole body and is only turned into
    ' ErroreFunzione = True in the final Else branch.
    Dim ErroreConnessione As Boolean

    ' The procedure name comes from the schema table by code rather than being hard-coded, and it
    ' is reused both by the existence check and by the Case Else message.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPChiamataSospendi).NomeOggetto
    ' Resetting these before any work means a failure at any later step starts from a clean state.
    ' NumeroErrore stays 0 when the connection or the existence check fails, so it only carries a
    ' procedure code or 1001.
    ErroreFunzione = False
    NumeroErrore = 0

    Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
    ' An Open failure stores the exception text in StringaErrore, and no other step runs.
    Try
      ConnessioneSQL.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore = ex.Message
    End Try

    If Not ErroreConnessione Then

      ' sysobjects plus object_id returns one row when the named object exists and none otherwise,
      ' which lets the method tell "procedure missing from this database" apart from a failure
      ' inside the procedure.
      StringaSQL = "Select * from Sysobjects"
      StringaSQL += " where id = object_id(@NomeOggetto)"

      Dim ComandoSQL As SqlCommand = New SqlCommand(StringaSQL, ConnessioneSQL)
      ' The name is wrapped as [dbo].[name] so object_id resolves it in the dbo schema even if it
      ' contains characters that need quoting. It is passed as a parameter, not concatenated into
      ' the query text.
      ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
      Try
        TabellaSQL = ComandoSQL.ExecuteReader
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try

      If Not ErroreFunzione Then
        With TabellaSQL
          ' Any row means the procedure exists. On success StringaErrore is cleared here, and that
          ' empty value is what a successful call leaves behind when a later case sets no message.
          If .HasRows Then
            StringaErrore = ""
            ErroreFunzione = False
          Else
            ErroreFunzione = True
            StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
          End If
          ' The reader must be closed before the next command runs on the same connection, because
          ' a SqlConnection normally allows only one open reader at a time and the ExecuteNonQuery
          ' below would otherwise fail.
          .Close()
        End With
      End If

      If Not ErroreFunzione Then

        Try
          ' The existence-check command is replaced by one that calls the procedure by name. Its
          ' @NomeOggetto parameter therefore does not carry over.
          ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
          ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try

        If Not ErroreFunzione Then

          ' @Ritorno is the status channel for the procedure. It is added first and marked
          ' InputOutput so the procedure can overwrite the value sent in.
          NomeParametroSQL = "@Ritorno"
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
          ' Seeding it with 0 means that, if the procedure never assigns it, 0 comes back. Zero is
          ' not positive, so it counts as an error and reaches the Case Else message.
          ComandoSQL.Parameters(NomeParametroSQL).Value = 0
          ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          ' Organization, reference year and call number are sent in the same way by all four
          ' methods. Only the parameters after them differ per operation.
          NomeParametroSQL = "@SIDOrganizzazione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

          NomeParametroSQL = "@AnnoRiferimento"
          TipoParametroSQL = SqlDbType.SmallInt
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters(NomeParametroSQL).Value = Anno

          NomeParametroSQL = "@NumeroChiamata"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters(NomeParametroSQL).Value = Chiamata

          NomeParametroSQL = "@SIDSospensione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters(NomeParametroSQL).Value = Sospensione

          NomeParametroSQL = "@NoteSospensione"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' A Nothing note is replaced with an empty string, so the parameter always carries a
          ' string value instead of no value.
          ComandoSQL.Parameters(NomeParametroSQL).Value = If(Note, String.Empty)

          Try
            ' An exception from the procedure sets NumeroErrore to 1001 and skips the return-code
            ' mapping. In that path a positive NumeroErrore comes with ErroreFunzione = True, so
            ' callers must test ErroreFunzione rather than the sign of NumeroErrore.
            ComandoSQL.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
          End Try

          If Not ErroreFunzione Then

            ' The smallint output value is converted to Integer and becomes the public result
            ' code, replacing the 0 set at the start.
            NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)

            ' Sign convention shared by all four methods: a positive code is success and zero or
            ' negative is failure. For example, 2 gives ErroreFunzione = False, while -6 or 0 give
            ' True.
            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If

            ' The meaning of each negative code belongs to this procedure alone. Here -10 reports
            ' a missing suspension type, while the same -10 in AssegnaChiamata reports a date
            ' conflict.
            Select Case NumeroErrore
              Case 1
                StringaErrore = My.Resources.Chiamata_sospesa_correttamente
              Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
              Case 2
                StringaErrore = My.Resources.Sospensione_chiamata_modificata_correttamente
              Case -2
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
              Case -10
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_tipo_sospensione_non_esiste
              Case -9
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_I_parametri_di_sistema_non_sono_ammessi
              Case -8
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_una_sospensione_amministrativa
              Case -7
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata
              Case -6
                StringaErrore = My.Resources.Il_ticket_non_è_presente_non_è_assegnato_oppure_è_già_chiuso
              Case -5
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
              Case -4
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
              Case -3
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
              Case Else
                ' Unlisted codes keep their number in the message for diagnosis. For example, a
                ' return of -13 from procedure X yields the unspecified-error text followed by "
                ' (X [-13])".
                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
            End Select

          End If

        End If

      End If

      ' Reached on every path once Open succeeded, including a missing procedure, a failed command
      ' or a negative code, so the connection is closed in each of those outcomes.
      ConnessioneSQL.Close()

    Else

      ' Connection failure: StringaErrore already holds the exception text from Open, and only the
      ' flag still needs setting.
      ErroreFunzione = True

    End If

  End Sub

  ''' <summary>
  ''' Assigns a call to a support group and an assigned operator. It runs the same check, execute
  ''' and map sequence as SospendiChiamata, with 1 for a new assignment and 2 for a changed one.
  ''' </summary>
  Friend Sub AssegnaChiamata(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Anno As Int32, ByVal Chiamata As Int64, ByVal GruppoSupporto As System.Guid, ByVal OperatoreAssegnato As System.Guid)

    Dim ErroreConnessione As Boolean

    NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPChiamataAssegna).NomeOggetto
    ErroreFunzione = False
    NumeroErrore = 0

    Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
    Try
      ConnessioneSQL.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore = ex.Message
    End Try

    If Not ErroreConnessione Then

      StringaSQL = "Select * from Sysobjects"
      StringaSQL += " where id = object_id(@NomeOggetto)"

      Dim ComandoSQL As SqlCommand = New SqlCommand(StringaSQL, ConnessioneSQL)
      ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
      Try
        TabellaSQL = ComandoSQL.ExecuteReader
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
          ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
          ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try

        If Not ErroreFunzione Then

          NomeParametroSQL = "@Ritorno"
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
          ComandoSQL.Parameters(NomeParametroSQL).Value = 0
          ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          NomeParametroSQL = "@SIDOrganizzazione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

          NomeParametroSQL = "@AnnoRiferimento"
          TipoParametroSQL = SqlDbType.SmallInt
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters(NomeParametroSQL).Value = Anno

          NomeParametroSQL = "@NumeroChiamata"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters(NomeParametroSQL).Value = Chiamata

          ' Both identifiers are sent as uniqueidentifier. The procedure checks that the group
          ' exists (-6) and that the operator belongs to it (-7) and is a valid NT user (-8).
          NomeParametroSQL = "@SIDGruppoSupporto"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters(NomeParametroSQL).Value = GruppoSupporto

          NomeParametroSQL = "@SIDOperatoreAssegnato"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters(NomeParametroSQL).Value = OperatoreAssegnato

          Try
            ComandoSQL.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
          End Try

          If Not ErroreFunzione Then

            NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)

            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If

            ' This procedure uses a wider set of negative codes, -12 through -3. Codes -3, -4 and
            ' -5 carry the same licence and organization messages as in the other methods, while
            ' -6 and below have meanings specific to assignment.
            Select Case NumeroErrore
              Case 1
                StringaErrore = My.Resources.Chiamata_assegnata_correttamente
              Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
              Case 2
                StringaErrore = My.Resources.Assegnazione_di_chiamata_modificata_correttamente
              Case -2
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
              ' -12 is the only code here reporting a failure while updating
              ' GruppiSupportoDatiGrafico, which is distinct from the generic -1 and -2 execution
              ' errors.
              Case -12
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Errori_durante_la_modifica_della_tabella_GruppiSupportoDatiGrafico
              Case -11
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_ha_una_sospensione_amministrativa
              Case -10
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_data_di_modifica_della_chiamata_non_può_essere_precedente_alla_data_dell_ultima_modifica_registrata
              Case -9
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_non_esiste_oppure_è_già_chiusa
              Case -8
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_operatore_assegnato_non_è_un_utente_NT_valido_Aggiornare_l_elenco_operatori_per_questa_organizzazione
              Case -7
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_operatore_assegnato_non_fa_parte_del_gruppo_di_supporto_specificato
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

      End If

      ' Closing here covers every outcome after a successful Open, as in SospendiChiamata.
      ConnessioneSQL.Close()

    Else

      ' Set here because ErroreFunzione was left False during the failed Open.
      ErroreFunzione = True

    End If

  End Sub

  ''' <summary>
  ''' Removes an accessory service from a call. Unlike the first two methods, a successful result
  ''' sets no message of its own.
  ''' </summary>
  Friend Sub RimuoviServizioAccessorioDaChiamata(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Anno As Int32, ByVal Chiamata As Int64, ByVal ServizioAccessorio As System.Guid)

    Dim ErroreConnessione As Boolean

    NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPServizioAccessorioRimuovi).NomeOggetto
    ErroreFunzione = False
    NumeroErrore = 0

    Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
    Try
      ConnessioneSQL.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore = ex.Message
    End Try

    If Not ErroreConnessione Then

      StringaSQL = "Select * from Sysobjects"
      StringaSQL += " where id = object_id(@NomeOggetto)"

      Dim ComandoSQL As SqlCommand = New SqlCommand(StringaSQL, ConnessioneSQL)
      ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
      Try
        TabellaSQL = ComandoSQL.ExecuteReader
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
          ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
          ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try

        If Not ErroreFunzione Then

          NomeParametroSQL = "@Ritorno"
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
          ComandoSQL.Parameters(NomeParametroSQL).Value = 0
          ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          NomeParametroSQL = "@SIDOrganizzazione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

          NomeParametroSQL = "@AnnoRiferimento"
          TipoParametroSQL = SqlDbType.SmallInt
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters(NomeParametroSQL).Value = Anno

          NomeParametroSQL = "@NumeroChiamata"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters(NomeParametroSQL).Value = Chiamata

          ' The service is identified only by its uniqueidentifier. The procedure reports -6 when
          ' the object does not exist and -8 when it is not linked to this call.
          NomeParametroSQL = "@SIDServizioAccessorio"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters(NomeParametroSQL).Value = ServizioAccessorio

          Try
            ComandoSQL.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
          End Try

          If Not ErroreFunzione Then

            NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)

            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If

            ' Cases 1 and 2 are deliberately empty. StringaErrore keeps the "" set after the
            ' existence check, so success here means ErroreFunzione = False with an empty message.
            Select Case NumeroErrore
              Case 1

              Case 2

              Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
              Case -2
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
              ' -8 is specific to removal: the service exists but is not associated with the call.
              Case -8
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_servizio_non_è_associato_alla_chiamata
              Case -7
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_non_esiste_oppure_è_già_chiusa
              Case -6
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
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

      ' Closes the connection on every path that reached it after a successful Open.
      ConnessioneSQL.Close()

    Else

      ErroreFunzione = True

    End If

  End Sub

  ''' <summary>
  ''' Adds an accessory service to a call. It mirrors RimuoviServizioAccessorioDaChiamata with the
  ''' same parameters and procedure-name lookup by code, but maps a narrower set of return codes.
  ''' </summary>
  Friend Sub AggiungiServizioAccessorioAChiamata(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As System.Guid, ByVal Anno As Int32, ByVal Chiamata As Int64, ByVal ServizioAccessorio As System.Guid)

    Dim ErroreConnessione As Boolean

    NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPServizioAccessorioAggiungi).NomeOggetto
    ErroreFunzione = False
    NumeroErrore = 0

    Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
    Try
      ConnessioneSQL.Open()
    Catch ex As Exception
      ErroreConnessione = True
      StringaErrore = ex.Message
    End Try

    If Not ErroreConnessione Then

      StringaSQL = "Select * from Sysobjects"
      StringaSQL += " where id = object_id(@NomeOggetto)"

      Dim ComandoSQL As SqlCommand = New SqlCommand(StringaSQL, ConnessioneSQL)
      ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
      Try
        TabellaSQL = ComandoSQL.ExecuteReader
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
          ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
          ComandoSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try

        If Not ErroreFunzione Then

          NomeParametroSQL = "@Ritorno"
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
          ComandoSQL.Parameters(NomeParametroSQL).Value = 0
          ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

          NomeParametroSQL = "@SIDOrganizzazione"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

          NomeParametroSQL = "@AnnoRiferimento"
          TipoParametroSQL = SqlDbType.SmallInt
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters(NomeParametroSQL).Value = Anno

          NomeParametroSQL = "@NumeroChiamata"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters(NomeParametroSQL).Value = Chiamata

          ' Same parameter name and type as in the removal method, so both procedures take the
          ' service under @SIDServizioAccessorio.
          NomeParametroSQL = "@SIDServizioAccessorio"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoSQL.Parameters(NomeParametroSQL).Value = ServizioAccessorio

          Try
            ComandoSQL.ExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
          End Try

          If Not ErroreFunzione Then

            NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)

            If NumeroErrore > 0 Then
              ErroreFunzione = False
            Else
              ErroreFunzione = True
            End If

            ' Only -7 through -3 have dedicated messages here. A -8 from this procedure is not
            ' mapped and falls to Case Else, giving the generic text with the procedure name and
            ' [-8].
            Select Case NumeroErrore
              Case 1

              Case 2

              Case -1
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
              Case -2
                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
              Case -7
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_chiamata_non_esiste_oppure_è_già_chiusa
              Case -6
                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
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

      ' Closes the connection after every outcome once Open has succeeded.
      ConnessioneSQL.Close()

    Else

      ' A failed Open leaves NumeroErrore at 0, with the connection exception text in
      ' StringaErrore.
      ErroreFunzione = True

    End If

  End Sub

End Class
