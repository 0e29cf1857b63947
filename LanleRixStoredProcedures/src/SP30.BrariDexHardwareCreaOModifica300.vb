' Sends one machine's collected hardware and software inventory to a database stored procedure
' that creates or updates the matching record, and turns the procedure's reply into result codes
' and messages. Control passes through a fixed sequence: open the connection, confirm the
' procedure exists, bind every value as a typed parameter, start the call asynchronously, wait for
' it, then read the output parameters. Each stage runs only if the previous ones left
' ErroreFunzione False. Results go into the class fields ErroreFunzione, NumeroErrore and
' StringaErrore rather than a return value, so callers read those fields after the call.
Imports System.Data.SqlClient

Partial Public Class SP30

  Friend Sub SPBrariDexHardwareCreaOModifica300_ASYNC(ByVal Server As String, _
                                                      ByVal DataBase As String, _
                                                      ByVal SIDOrganizzazioneLimite As Guid, _
                                                      ByVal SwCreaMacchineNuoveInCarico As Boolean, _
                                                      ByVal LimiteMacchineNuoveInCarico As Integer, _
                                                      ByVal DominioWorkGroupLimite As String, _
                                                      ByVal TipoAggiornamento As TipoAggiornamento, _
                                                      ByVal NomeNetBIOS As String, _
                                                      ByVal DataUltimaLogin As DateTime, _
                                                      ByVal LoginUtente As String, _
                                                      ByVal NomeUtente As String, _
                                                      ByVal DominioWorkgroup As String, _
                                                      ByVal NomeSistemaOperativo As String, _
                                                      ByVal VersioneSistemaOperativo As String, _
                                                      ByVal ServicePackSistemaOperativo As String, _
                                                      ByVal LinguaSistemaOperativo As String, _
                                                      ByVal RAM As Int64, _
                                                      ByVal NumeroCPU As Byte, _
                                                      ByVal TipoCPU As String, _
                                                      ByVal VelocitàCPU As Int16, _
                                                      ByVal IndirizzoMAC As String, _
                                                      ByVal IndirizzoIPv4 As String, _
                                                      ByVal IndirizzoIPv6 As String, _
                                                      ByVal VersioneBIOS As String, _
                                                      ByVal DataBIOS As DateTime, _
                                                      ByVal Matricola As String, _
                                                      ByVal SerialNumber As String, _
                                                      ByVal UUID As Guid, _
                                                      ByVal DescrizioneProduttoreRilevata As String, _
                                                      ByVal DescrizioneModelloRilevata As String)

    ' Built with the connection timeout setting; this object is used only for the wait call and
    ' the cancel call near the end.
    Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
    Dim ConnessioneADO As SqlConnection
    Dim ComandoADO As SqlCommand
    Dim AsyncResult As IAsyncResult
    ' Starts as False, and any exception from Open sets it to True, not only a timeout.
    Dim TimeOutScaduto As Boolean

    ' The procedure name comes from the schema catalog and serves twice: in the existence check
    ' and as the command text.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPBrariDexHardwareCreaOModifica).NomeOggetto
    ' Clearing these first keeps a failure or code from an earlier call on the same instance from
    ' being reported again.
    ErroreFunzione = False
    NumeroErrore = 0

    ' BeginExecuteNonQuery later needs a connection that allows asynchronous execution, so the
    ' connection string comes from the asynchronous builder.
    ConnessioneADO = New SqlConnection(StringaConnessioneAsincrona(Server, DataBase))
    Try
      ConnessioneADO.Open()
    Catch ex As Exception
      ' Only the message is recorded here; ErroreFunzione is set in the final Else branch, and
      ' NumeroErrore stays 0.
      TimeOutScaduto = True
      StringaErrore = ex.Message
    End Try

    If TimeOutScaduto = False Then
      ' Confirms the procedure is present before calling it, so an older database reports a
      ' readable message instead of a SQL error.
      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(@NomeOggetto)"
      ComandoADO = New SqlCommand(StringaSQL, ConnessioneADO)
      ' The name is passed as a parameter, with the dbo schema and brackets added: for NomeComando
      ' "Proc" the lookup value is "[dbo].[Proc]".
      ComandoADO.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")

      Try
        ' TabellaSQL is a class field; the reader is closed below before the second command runs
        ' on the same connection, because without MARS a connection allows only one open reader.
        TabellaSQL = ComandoADO.ExecuteReader
      Catch ex As Exception
        ErroreFunzione = True
        StringaErrore = ex.Message
      End Try

      If ErroreFunzione = False Then
        With TabellaSQL
          ' A row means object_id found the procedure; no row means this database does not have
          ' it, which is reported with NumeroErrore still 0.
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

      'preparazione del comando
      If ErroreFunzione = False Then

        Try
          ' CommandType StoredProcedure makes the command text be taken as the procedure name,
          ' with parameters bound by name rather than position.
          ComandoADO = New SqlCommand(NomeComando, ConnessioneADO)
          ComandoADO.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try

        If ErroreFunzione = False Then
          ' After execution this output value becomes NumeroErrore, and its sign decides success
          ' or failure.
          NomeParametroSQL = "@Ritorno"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = 0
          ParametroSQL.Direction = ParameterDirection.Output

          ' Variable-length output parameters need an explicit Size; 4000 is the largest non-max
          ' nvarchar length.
          NomeParametroSQL = "@StringaErrore"
          TipoParametroSQL = SqlDbType.NVarChar
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Size = 4000
          ParametroSQL.Value = ""
          ParametroSQL.Direction = ParameterDirection.Output

          NomeParametroSQL = "@SwCreaMacchineNuoveInCarico"
          TipoParametroSQL = SqlDbType.Bit
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' The value is set through the collection by name; this is the same object ParametroSQL
          ' refers to.
          ComandoADO.Parameters(NomeParametroSQL).Value = SwCreaMacchineNuoveInCarico

          NomeParametroSQL = "@LimiteMacchineNuoveInCarico"
          TipoParametroSQL = SqlDbType.Int
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = LimiteMacchineNuoveInCarico

          NomeParametroSQL = "@SIDOrganizzazioneLimite"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = SIDOrganizzazioneLimite

          NomeParametroSQL = "@DominioWorkGroupLimite"
          ' No Size is given for the varchar inputs, so SqlClient sizes each one from the value it
          ' receives.
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = DominioWorkGroupLimite

          NomeParametroSQL = "@AggiornaPerNomeNetBIOS"
          TipoParametroSQL = SqlDbType.Bit
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' AGGIORNA_PER_DOMINIOWORKGROUP_E_NOME_NET_BIOS sends True and AGGIORNA_PER_MAC_ADDRESS
          ' sends False; any other TipoAggiornamento value leaves this parameter without a value.
          Select Case TipoAggiornamento
            Case LanleRix.StoredProcedures.TipoAggiornamento.AGGIORNA_PER_DOMINIOWORKGROUP_E_NOME_NET_BIOS
              ComandoADO.Parameters(NomeParametroSQL).Value = True
            Case LanleRix.StoredProcedures.TipoAggiornamento.AGGIORNA_PER_MAC_ADDRESS
              ComandoADO.Parameters(NomeParametroSQL).Value = False
          End Select

          NomeParametroSQL = "@NomeNetBIOS"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = NomeNetBIOS

          NomeParametroSQL = "@DataUltimaLogin"
          TipoParametroSQL = SqlDbType.DateTime
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = DataUltimaLogin

          NomeParametroSQL = "@LoginUtente"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = LoginUtente

          NomeParametroSQL = "@NomeUtente"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = NomeUtente

          NomeParametroSQL = "@DominioWorkgroup"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = DominioWorkgroup

          NomeParametroSQL = "@NomeSistemaOperativo"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = NomeSistemaOperativo

          NomeParametroSQL = "@VersioneSistemaOperativo"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = VersioneSistemaOperativo

          NomeParametroSQL = "@ServicePackSistemaOperativo"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = ServicePackSistemaOperativo

          NomeParametroSQL = "@LinguaSistemaOperativo"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = LinguaSistemaOperativo

          NomeParametroSQL = "@RAM"
          ' BigInt matches the Int64 argument, so large memory sizes pass without narrowing.
          TipoParametroSQL = SqlDbType.BigInt
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = RAM

          NomeParametroSQL = "@NumeroCPU"
          ' TinyInt covers 0 to 255, the same range as the Byte argument; SmallInt below likewise
          ' matches Int16.
          TipoParametroSQL = SqlDbType.TinyInt
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = NumeroCPU

          NomeParametroSQL = "@TipoCPU"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = TipoCPU

          ' The name contains an accented letter and must match the procedure's parameter name
          ' exactly for binding by name to succeed.
          NomeParametroSQL = "@VelocitàCPU"
          TipoParametroSQL = SqlDbType.SmallInt
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = VelocitàCPU

          NomeParametroSQL = "@IndirizzoMAC"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = IndirizzoMAC

          NomeParametroSQL = "@IndirizzoIPv4"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = IndirizzoIPv4

          NomeParametroSQL = "@IndirizzoIPv6"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = IndirizzoIPv6

          NomeParametroSQL = "@VersioneBIOS"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = VersioneBIOS

          NomeParametroSQL = "@DataBIOS"
          TipoParametroSQL = SqlDbType.DateTime
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = DataBIOS

          NomeParametroSQL = "@Matricola"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = Matricola

          NomeParametroSQL = "@SerialNumber"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = SerialNumber

          NomeParametroSQL = "@UUID"
          TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = UUID

          NomeParametroSQL = "@DescrizioneProduttoreRilevata"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = DescrizioneProduttoreRilevata

          NomeParametroSQL = "@DescrizioneModelloRilevata"
          TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = ComandoADO.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ComandoADO.Parameters(NomeParametroSQL).Value = DescrizioneModelloRilevata

          Try
            ' Starts execution without blocking; a failure to start is reported as -101.
            AsyncResult = ComandoADO.BeginExecuteNonQuery
          Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = -101
            StringaErrore = ex.Message
          End Try
        End If

        If ErroreFunzione = False Then

          ' The outcome of this call chooses the branch: True leads to collecting the result, and
          ' otherwise the command is cancelled and reported as a time limit failure.
          ' AsyncQueryTimeOut and SleepThreadTimeOut are class settings passed through.
          If SP.AttendiRitardoQueryAsincrona(AsyncResult, AsyncQueryTimeOut, SleepThreadTimeOut) Then

            Try
              ' EndExecuteNonQuery raises any error the server produced; this path sets
              ' NumeroErrore to 1001 with ErroreFunzione True, so a positive code alone does not
              ' mean success here.
              ComandoADO.EndExecuteNonQuery(AsyncResult)
            Catch ex As Exception
              ErroreFunzione = True
              NumeroErrore = 1001
              StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
              ' Output parameter values exist only after EndExecuteNonQuery has completed, so they
              ' are read here and not earlier.
              NumeroErrore = CType(ComandoADO.Parameters("@Ritorno").Value, Int32)
              Try
                ' If the procedure returns NULL, casting DBNull to String throws, and the message
                ' falls back to an empty string.
                StringaErrore = CType(ComandoADO.Parameters("@StringaErrore").Value, String)
              Catch ex As Exception
                StringaErrore = ""
              End Try

              ' Positive return codes mean success and zero or negative ones failure: 2 gives
              ' ErroreFunzione False with the modified message, while -11 gives True with the load
              ' station limit message.
              If NumeroErrore > 0 Then
                ErroreFunzione = False
              Else
                ErroreFunzione = True
              End If
              ' Codes not listed here, such as 0, -1 or -2, keep whatever text the procedure put
              ' in @StringaErrore.
              Select Case NumeroErrore
                Case 1 : StringaErrore = My.Resources.Oggetto_creato_correttamente
                Case 2 : StringaErrore = My.Resources.Oggetto_modificato_correttamente
                Case -15 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_log_delle_modifiche_è_attivato_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_è_diverso
                Case -14 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                Case -13 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_limite_è_di_sola_lettura
                Case -12 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_limite_non_esiste
                Case -11 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_postazione_di_carico_ha_raggiunto_il_limite_specificato
                Case -10 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico
                Case -9 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_unico_nel_contesto_di_aggiornamento
                Case -8 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_trovato_nel_contesto_di_aggiornamento
                Case -7 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_fuori_del_contesto_di_aggiornamento
                Case -6 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                Case -5 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_organizzazione_non_esiste
                Case -4 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Parametri_minimi_mancanti_per_effettuare_l_aggiornamento
                Case -3 : StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
              End Select
            End If

          Else
            ' The timeout path cancels the pending command before reporting -1002, so the server
            ' stops the work as well.
            SP.AnnullaQueryAsincrona(ComandoADO, AsyncResult)
            ErroreFunzione = True
            NumeroErrore = -1002
            StringaErrore = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
          End If

        End If
      End If

      ' This point is reached whenever Open succeeded, including after a failed existence check or
      ' execution, so the connection is closed on those paths too.
      ConnessioneADO.Close()

    Else
      ' Open failed: the caller sees ErroreFunzione True with the exception text in StringaErrore
      ' and NumeroErrore still 0.
      ErroreFunzione = True
    End If

  End Sub

End Class
