' Finds e-mail recipients for a support group, for one operator of a group, or for the stations
' sharing a call, queues outgoing mail through two stored procedures, and turns line breaks into
' HTML tags for HTML bodies. It also loads the current and previous hardware field sets once each.
' Every database command runs on the shared ConnessioneSQL_internal connection and joins
' TransazioneSQL_internal, so callers must have that connection, and any transaction on it, set up
' first. Errors from running a command are caught rather than raised: the method sends a tagged
' message through sqlP_internal.Send and returns an empty string or False.
' AggiungiCondivisioniChiamataACampoInvio takes its call key from instance fields rather than
' parameters.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Text

Partial Friend Class OggettoMail

  ''' <summary>
  ''' Returns the trimmed e-mail of the support group matched by organization, both group-type keys
  ''' and group key. If several rows match, each read overwrites Risultato, so the last row wins.
  ''' With no match or a failed query the caller gets the empty string and must treat that as "no
  ''' address".
  ''' </summary>
  Public Function EspandiIndirizzoTOGruppoSupporto(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                                   ByVal SIDTipoGruppoSupporto1 As SqlTypes.SqlGuid, _
                                                   ByVal SIDTipoGruppoSupporto2 As SqlTypes.SqlGuid, _
                                                   ByVal SIDGruppoSupporto As SqlTypes.SqlGuid) _
                                                   As String

    Dim Risultato As String = ""

    Dim Cmd As SqlClient.SqlCommand = Nothing
    Dim DR As SqlClient.SqlDataReader = Nothing

    Dim SQLString As String = ""
    Dim MessaggioErrore As String = ""
    Dim ErroreIncontrato As Boolean = False

    ' Key values go in as SQL parameters rather than being joined into the text, and every query
    ' in this class follows the same pattern.
    SQLString = "select eMailGruppoSupporto"
    SQLString = SQLString & " from GruppiSupporto"
    SQLString = SQLString & " where SIDOrganizzazione = @SIDOrganizzazione"
    SQLString = SQLString & "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
    SQLString = SQLString & "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
    SQLString = SQLString & "   and SIDGruppoSupporto = @SIDGruppoSupporto"

    Cmd = New SqlClient.SqlCommand(SQLString, ConnessioneSQL_internal)
    ' SqlClient refuses a command on a connection with a pending local transaction unless the
    ' command's Transaction is that transaction, so every command here sets it before running.
    Cmd.Transaction = TransazioneSQL_internal
    Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
    Cmd.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
    Cmd.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)
    Cmd.Parameters.AddWithValue("@SIDGruppoSupporto", SIDGruppoSupporto)

    Try
      DR = Cmd.ExecuteReader
    Catch ex As Exception
      ErroreIncontrato = True
      ' This method adds its step code as a suffix, while the other methods put a "[name - NNNN]"
      ' prefix in front of the message.
      MessaggioErrore = ex.Message & " (EspandiIndirizzoTOGruppoSupporto - 0001)"
      sqlP_internal.Send(MessaggioErrore.ToString)
    End Try

    ' The reader exists only when ExecuteReader succeeded. On failure DR is still Nothing, so this
    ' guard keeps the code from touching it.
    If ErroreIncontrato = False Then
      With DR
        If .HasRows Then
          Do While .Read
            Risultato = .GetString(0).Trim
          Loop
        End If
      End With
      ' The reader is closed at once because, without multiple active result sets, the shared
      ' connection can have only one open reader, and the next command on it would fail.
      DR.Close()
      DR = Nothing
    End If

    Return Risultato

  End Function

  ''' <summary>
  ''' Same lookup as the group version, narrowed to one operator of that group by login, and
  ''' returning that operator's e-mail or the empty string.
  ''' </summary>
  Public Function EspandiIndirizzoTOOperatore(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                              ByVal SIDTipoGruppoSupporto1 As SqlTypes.SqlGuid, _
                                              ByVal SIDTipoGruppoSupporto2 As SqlTypes.SqlGuid, _
                                              ByVal SIDGruppoSupporto As SqlTypes.SqlGuid, _
                                              ByVal LoginOperatoreAssegnato As SqlTypes.SqlString) _
                                              As String

    Dim Risultato As String = ""

    Dim IDProcedura As Short = 0

    Dim Cmd As SqlClient.SqlCommand = Nothing
    Dim DR As SqlClient.SqlDataReader = Nothing

    Dim SQLString As String = ""
    Dim MessaggioErrore As String = ""
    Dim ErroreIncontrato As Boolean = False

    SQLString = "select eMailOperatore"
    SQLString = SQLString & " from GruppiSupportoOperatori"
    SQLString = SQLString & " where SIDOrganizzazione = @SIDOrganizzazione"
    SQLString = SQLString & "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
    SQLString = SQLString & "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
    SQLString = SQLString & "   and SIDGruppoSupporto = @SIDGruppoSupporto"
    SQLString = SQLString & "   and upper(ltrim(rtrim(suser_sname(SIDOperatoreNT)))) = upper(ltrim(rtrim(@LoginOperatoreAssegnato)))"

    Cmd = New SqlClient.SqlCommand(SQLString, ConnessioneSQL_internal)
    Cmd.Transaction = TransazioneSQL_internal
    Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
    Cmd.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
    Cmd.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)
    Cmd.Parameters.AddWithValue("@SIDGruppoSupporto", SIDGruppoSupporto)
    Cmd.Parameters.AddWithValue("@LoginOperatoreAssegnato", LoginOperatoreAssegnato)

    ' IDProcedura records which step failed. Right("0000" & "1", 4) pads it to "0001", giving
    ' "[EspandiIndirizzoTOOperatore - 0001] - " followed by the exception text.
    IDProcedura = 1
    Try
      DR = Cmd.ExecuteReader
    Catch ex As Exception
      ErroreIncontrato = True
      MessaggioErrore = "[EspandiIndirizzoTOOperatore - " & Right("0000" & IDProcedura.ToString, 4) & "] - " & ex.Message
      sqlP_internal.Send(MessaggioErrore.ToString)
    End Try

    If ErroreIncontrato = False Then
      With DR
        If .HasRows Then
          Do While .Read
            ' As in the group lookup, if several rows match, the last one read is returned.
            Risultato = .GetString(0).Trim
          Loop
        End If
      End With
      DR.Close()
      DR = Nothing
    End If

    Return Risultato

  End Function

  ''' <summary>
  ''' Builds a semicolon-terminated address list from the e-mails of all stations that share the
  ''' current call, found by joining the share history to Postazioni on organization and station.
  ''' </summary>
  Public Function AggiungiCondivisioniChiamataACampoInvio() As String

    Dim Risultato As String = ""

    Dim IDProcedura As Short = 0

    Dim Cmd As SqlClient.SqlCommand = Nothing
    Dim DR As SqlClient.SqlDataReader = Nothing

    Dim SQLString As String = ""
    Dim MessaggioErrore As String = ""
    Dim ErroreIncontrato As Boolean = False

    SQLString = "select Postazioni.EMail"
    SQLString = SQLString & " from StoricoChiamateCondivisioni"
    SQLString = SQLString & " inner join Postazioni"
    SQLString = SQLString & "   on StoricoChiamateCondivisioni.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
    SQLString = SQLString & "   and StoricoChiamateCondivisioni.SIDPostazione = Postazioni.SIDPostazione"
    SQLString = SQLString & " where StoricoChiamateCondivisioni.SIDOrganizzazione = @SIDOrganizzazione"
    SQLString = SQLString & "   and StoricoChiamateCondivisioni.SIDTipoChiamata = @SIDTipoChiamata"
    SQLString = SQLString & "   and StoricoChiamateCondivisioni.AnnoRiferimento = @AnnoRiferimento"
    SQLString = SQLString & "   and StoricoChiamateCondivisioni.NumeroChiamata = @NumeroChiamata"
    ' Blank or space-only addresses are dropped in SQL, so the list never holds empty entries such
    ' as ";;".
    SQLString = SQLString & "   and ltrim(rtrim(Postazioni.EMail)) <> ''"

    Cmd = New SqlClient.SqlCommand(SQLString, ConnessioneSQL_internal)
    Cmd.Transaction = TransazioneSQL_internal
    ' The call key comes from the organization and ST_ fields, which must be filled before this is
    ' called. Otherwise the query matches nothing and returns "".
    Cmd.Parameters.AddWithValue("@SIDOrganizzazione", GB_SIDOrganizzazione_internal)
    Cmd.Parameters.AddWithValue("@SIDTipoChiamata", ST_SIDTipoChiamata_internal)
    Cmd.Parameters.AddWithValue("@AnnoRiferimento", ST_AnnoRiferimento_internal)
    Cmd.Parameters.AddWithValue("@NumeroChiamata", ST_NumeroChiamata_internal)

    IDProcedura = 1
    Try
      DR = Cmd.ExecuteReader
    Catch ex As Exception
      ErroreIncontrato = True
      MessaggioErrore = "[AggiungiCondivisioniChiamataACampoInvio - " & Right("0000" & IDProcedura.ToString, 4) & "] - " & ex.Message
      sqlP_internal.Send(MessaggioErrore.ToString)
    End Try

    If ErroreIncontrato = False Then
      With DR
        If .HasRows Then
          Do While .Read
            ' Each address gets a trailing separator. Rows "a@x" and "b@y" give "a@x;b@y;", and no
            ' rows give "".
            Risultato = Risultato & .GetString(0).Trim & ";"
          Loop
        End If
      End With
      DR.Close()
      DR = Nothing
    End If

    Return Risultato

  End Function

  Private Function Esegui_SPMailAggiungiMessaggioACodaInUscita(ByVal GUIDConnettore As SqlTypes.SqlGuid, _
                                                               ByVal IndirizzoTO As SqlTypes.SqlString, _
                                                               ByVal IndirizzoCC As SqlTypes.SqlString, _
                                                               ByVal IndirizzoCCN As SqlTypes.SqlString, _
                                                               ByVal OggettoMail As SqlTypes.SqlString, _
                                                               ByVal TestoMail As SqlTypes.SqlString, _
                                                               ByVal SwInviaComeHTML As SqlTypes.SqlBoolean, _
                                                               ByVal SwInviaMailSubito As Boolean) _
                                                               As Boolean

    Dim IDProcedura As Short = 0

    Dim Cmd As SqlClient.SqlCommand = Nothing
    Dim Parametro As SqlClient.SqlParameter
    Dim NomeParametro As String

    Dim MessaggioErrore As String
    Dim ErroreIncontrato As Boolean = False

    IDProcedura = 1
    Try
      ' Building the command sits in its own Try (step 0001) so a failure here skips all parameter
      ' setup and running, and the method returns False.
      Cmd = New SqlClient.SqlCommand("SPMailAggiungiMessaggioACodaInUscita", ConnessioneSQL_internal)
      Cmd.CommandType = CommandType.StoredProcedure
      Cmd.Transaction = TransazioneSQL_internal
    Catch ex As Exception
      ErroreIncontrato = True
      MessaggioErrore = "[SPMailAggiungiMessaggioACodaInUscita - " & Right("0000" & IDProcedura.ToString, 4) & "] - " & ex.Message
      sqlP_internal.Send(MessaggioErrore.ToString)
    End Try

    If ErroreIncontrato = False Then
      NomeParametro = "@Ritorno"
      ' @Ritorno and @StringaErrore are filled by the procedure. Only @Ritorno is checked below,
      ' and @StringaErrore is not read back.
      Parametro = Cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
      Parametro.Direction = ParameterDirection.Output

      NomeParametro = "@StringaErrore"
      ' A size of -1 declares nvarchar(max), so address lists and bodies of any length are not cut
      ' short.
      Parametro = Cmd.Parameters.Add(NomeParametro, SqlDbType.NVarChar, -1)
      Parametro.Direction = ParameterDirection.Output

      NomeParametro = "@SwTestaDirittiEsecuzione"
      Parametro = Cmd.Parameters.Add(NomeParametro, SqlDbType.Bit)
      ' Sent as False on every call from this class, so the procedure is asked to skip its
      ' execution-rights check.
      Parametro.Value = False
      Parametro.Direction = ParameterDirection.Input

      NomeParametro = "@GUIDConnettore"
      Parametro = Cmd.Parameters.Add(NomeParametro, SqlDbType.UniqueIdentifier)
      Parametro.Value = GUIDConnettore
      Parametro.Direction = ParameterDirection.Input

      NomeParametro = "@IndirizzoTO"
      Parametro = Cmd.Parameters.Add(NomeParametro, SqlDbType.NVarChar, -1)
      Parametro.Value = IndirizzoTO
      Parametro.Direction = ParameterDirection.Input

      NomeParametro = "@IndirizzoCC"
      Parametro = Cmd.Parameters.Add(NomeParametro, SqlDbType.NVarChar, -1)
      Parametro.Value = IndirizzoCC
      Parametro.Direction = ParameterDirection.Input

      NomeParametro = "@IndirizzoCCN"
      Parametro = Cmd.Parameters.Add(NomeParametro, SqlDbType.NVarChar, -1)
      Parametro.Value = IndirizzoCCN
      Parametro.Direction = ParameterDirection.Input

      NomeParametro = "@OggettoMail"
      Parametro = Cmd.Parameters.Add(NomeParametro, SqlDbType.NVarChar, -1)
      Parametro.Value = OggettoMail
      Parametro.Direction = ParameterDirection.Input

      NomeParametro = "@TestoMail"
      Parametro = Cmd.Parameters.Add(NomeParametro, SqlDbType.NVarChar, -1)
      Parametro.Value = TestoMail
      Parametro.Direction = ParameterDirection.Input

      NomeParametro = "@SwInviaComeHTML"
      Parametro = Cmd.Parameters.Add(NomeParametro, SqlDbType.Bit)
      Parametro.Value = SwInviaComeHTML
      Parametro.Direction = ParameterDirection.Input

      NomeParametro = "@SwInviaMailSubito"
      Parametro = Cmd.Parameters.Add(NomeParametro, SqlDbType.Bit)
      ' Unlike the other values this is a plain Boolean, so it always carries True or False and
      ' never SQL null.
      Parametro.Value = SwInviaMailSubito
      Parametro.Direction = ParameterDirection.Input

      IDProcedura = 2
      Try
        Cmd.ExecuteNonQuery()
      Catch ex As Exception
        ErroreIncontrato = True
        MessaggioErrore = "[SPMailAggiungiMessaggioACodaInUscita - " & Right("0000" & IDProcedura.ToString, 4) & "] - " & ex.Message
        sqlP_internal.Send(MessaggioErrore.ToString)

      End Try

      ' Any negative return, or CODICE_020 (operation done but at least one mail send failed),
      ' marks the call as failed even though no exception was raised.
      If CBool(Cmd.Parameters("@Ritorno").Value < 0 Or Cmd.Parameters("@Ritorno").Value = CodiciErrore.CODICE_020_Operazione_eseguita_correttamente_ma_almeno_un_invio_mail_fallito) = True Then
        ErroreIncontrato = True
      End If

    End If

    Return Not ErroreIncontrato

  End Function

  ''' <summary>
  ''' Runs SPMailInvioBatch with only the control parameters and reports success as True. The same
  ''' step codes are used: 0001 for building the command, 0002 for running it.
  ''' </summary>
  Private Function Esegui_SPMailInvioBatch() As Boolean

    Dim IDProcedura As Short = 0

    Dim Cmd As SqlClient.SqlCommand = Nothing
    Dim Parametro As SqlClient.SqlParameter
    Dim NomeParametro As String

    Dim MessaggioErrore As String
    Dim ErroreIncontrato As Boolean = False

    IDProcedura = 1
    Try
      Cmd = New SqlClient.SqlCommand("SPMailInvioBatch", ConnessioneSQL_internal)
      Cmd.CommandType = CommandType.StoredProcedure
      Cmd.Transaction = TransazioneSQL_internal
    Catch ex As Exception
      ErroreIncontrato = True
      MessaggioErrore = "[SPMailInvioBatch - " & Right("0000" & IDProcedura.ToString, 4) & "] - " & ex.Message
      sqlP_internal.Send(MessaggioErrore.ToString)
    End Try

    If ErroreIncontrato = False Then
      NomeParametro = "@Ritorno"
      Parametro = Cmd.Parameters.Add(NomeParametro, SqlDbType.Int)
      Parametro.Direction = ParameterDirection.Output

      NomeParametro = "@StringaErrore"
      Parametro = Cmd.Parameters.Add(NomeParametro, SqlDbType.NVarChar, -1)
      Parametro.Direction = ParameterDirection.Output

      NomeParametro = "@SwTestaDirittiEsecuzione"
      Parametro = Cmd.Parameters.Add(NomeParametro, SqlDbType.Bit)
      Parametro.Value = False
      Parametro.Direction = ParameterDirection.Input

      IDProcedura = 2
      Try
        Cmd.ExecuteNonQuery()
      Catch ex As Exception
        ErroreIncontrato = True
        MessaggioErrore = "[SPMailInvioBatch - " & Right("0000" & IDProcedura.ToString, 4) & "] - " & ex.Message
        sqlP_internal.Send(MessaggioErrore.ToString)

      End Try

      ' Only a negative @Ritorno counts as failure here, and CODICE_020 is not checked, unlike the
      ' queueing method.
      If Cmd.Parameters("@Ritorno").Value < 0 Then
        ErroreIncontrato = True
      End If

    End If

    Return Not ErroreIncontrato

  End Function

  ''' <summary>
  ''' For HTML mail, turns each CR, LF or CR+LF pair into "&lt;br /&gt;" and copies every other
  ''' character as it is. For plain text the input is returned unchanged.
  ''' </summary>
  Public Function StringaTrasformaCodiciVbLfInTagHTML(ByVal StringaDaNormalizzare As String, _
                                                      ByVal SwInviaComeHTML As Boolean) As String

    Dim i As Integer, Lunghezza As Integer
    Dim CarattereLetto As String

    Dim Risultato As String = ""

    If SwInviaComeHTML = False Then
      Risultato = StringaDaNormalizzare
    Else
      Lunghezza = Len(StringaDaNormalizzare)

      For i = 1 To Lunghezza
        CarattereLetto = Mid(StringaDaNormalizzare, i, 1)
        ' Mid returns a single character, so the test matches a lone CR or LF. A CR+LF pair is
        ' handled by the look-ahead below.
        If CarattereLetto = vbCr Or CarattereLetto = vbLf Or CarattereLetto = vbCrLf Then
          ' When CR is followed by LF, i is moved past the LF so the pair produces one break
          ' instead of two. At the end of the string Mid returns "", so a final CR still gives one
          ' tag.
          If CarattereLetto = vbCr And Mid(StringaDaNormalizzare, i + 1, 1) = vbLf Then
            i = i + 1
          End If
          ' Example: "a" & vbCrLf & "b" & vbLf & "c" becomes "a<br />b<br />c".
          Risultato = Risultato & "<br />"
        Else
          Risultato = Risultato & CarattereLetto
        End If
      Next i
    End If

    Return Risultato

  End Function

  ''' <summary>
  ''' Loads the current hardware values only on the first call in this object and reads them into
  ''' the HO_ fields using the organization, hardware and station keys.
  ''' </summary>
  Public Sub CaricaDatiOggettoHardware()

    If HO_SwDatiOggettoHardwareCaricati = False Then
      ' The flag is set before the read, so later calls never read again, whatever the first read
      ' returned.
      HO_SwDatiOggettoHardwareCaricati = True
      LeggiValoriOggettoHardware(GB_SIDOrganizzazione_internal, HO_SIDHardware_internal, WS_SIDPostazione_internal, HO_SIDTipoHardware_internal, HO_SIDProduttoreHardware_internal, HO_SIDModelloHardware_internal, HO_EreditaProprietarioDaPostazione_internal, HO_EreditaCentriCostoDaProprietario_internal, HOO_SIDPostazioneProprietario_internal, HO_SIDCentroCosto_internal, HO_SIDCentroSubCosto_internal, HO_SIDCentroSubSubCosto_internal, HO_SIDFornitoreSupporto_internal, HO_SIDContratto_internal, HO_SIDPriorità_internal, HO_SIDCopertura_internal, HO_SIDTipoGruppoSupporto1_internal, HO_SIDTipoGruppoSupporto2_internal, HO_SIDGruppoSupporto_internal, HO_SIDFornitoreAcquisto_internal, HO_NumeroBolla_internal, HO_DataBolla_internal, HO_DataDecorrenzaGaranzia_internal, HO_DurataGaranziaMesi_internal, HO_DescrizioneHardware_internal, HO_AttivaAssistenza_internal, HO_AttivaAggiornamentoAutomatico_internal, HO_NomeNetBIOS_internal, HO_DominioWorkgroup_internal, HO_DataUltimoAggiornamentoAutomatico_internal, HO_DataUltimaLogin_internal, HO_LoginUtente_internal, HO_NomeUtente_internal, HO_NomeSistemaOperativo_internal, HO_VersioneSistemaOperativo_internal, HO_ServicePackSistemaOperativo_internal, HO_LinguaSistemaOperativo_internal, HO_RAM_internal, HO_TipoCPU_internal, HO_NumeroCPU_internal, HO_NumeroCore_internal, HO_NumeroVCPU_internal, HO_VelocitàCPU_internal, HO_SerialNumber_internal, HO_SerialNumberRilevato_internal, HO_SerialNumber2_internal, HO_VersioneBIOS_internal, HO_DataBIOS_internal, HO_PasswordBIOS_internal, HO_Matricola_internal, HO_MatricolaRilevata_internal, HO_Note_internal, HO_UUID_internal, HO_UUIDRilevato_internal, HO_DescrizioneProduttoreRilevata_internal, HO_DescrizioneModelloRilevata_internal, HO_SIDFlag1Hardware_internal, HO_NoteFlag1Hardware_internal, HO_SIDFlag2Hardware_internal, HO_NoteFlag2Hardware_internal, HO_SIDFlag3Hardware_internal, HO_NoteFlag3Hardware_internal, HO_IMEI_internal, HO_IMEI2_internal, HO_PUK_internal, HO_PIN_internal, HO_MSISDN_internal, HO_LoginOperatoreModifica_internal, HO_DataModifica_internal, HO_LoginOperatoreCreazione_internal, HO_DataCreazione_internal)
    End If

  End Sub

  ''' <summary>
  ''' Same one-time load as CaricaDatiOggettoHardware, but for the previous-values set (HO_VP_,
  ''' WS_VP_, HOO_VP_ fields) with its own flag, so either set can be loaded without the other.
  ''' </summary>
  Public Sub CaricaDatiOggettoHardware_ValoriPrecedenti()

    If HO_VP_SwDatiOggettoHardwareCaricati = False Then
      HO_VP_SwDatiOggettoHardwareCaricati = True

      ' Only the organization key is shared with the current-values load. The hardware and station
      ' keys come from the previous-values fields.
      LeggiValoriOggettoHardware(GB_SIDOrganizzazione_internal, HO_VP_SIDHardware_internal, WS_VP_SIDPostazione_internal, HO_VP_SIDTipoHardware_internal, HO_VP_SIDProduttoreHardware_internal, HO_VP_SIDModelloHardware_internal, HO_VP_EreditaProprietarioDaPostazione_internal, HO_VP_EreditaCentriCostoDaProprietario_internal, HOO_VP_SIDPostazioneProprietario_internal, HO_VP_SIDCentroCosto_internal, HO_VP_SIDCentroSubCosto_internal, HO_VP_SIDCentroSubSubCosto_internal, HO_VP_SIDFornitoreSupporto_internal, HO_VP_SIDContratto_internal, HO_VP_SIDPriorità_internal, HO_VP_SIDCopertura_internal, HO_VP_SIDTipoGruppoSupporto1_internal, HO_VP_SIDTipoGruppoSupporto2_internal, HO_VP_SIDGruppoSupporto_internal, HO_VP_SIDFornitoreAcquisto_internal, HO_VP_NumeroBolla_internal, HO_VP_DataBolla_internal, HO_VP_DataDecorrenzaGaranzia_internal, HO_VP_DurataGaranziaMesi_internal, HO_VP_DescrizioneHardware_internal, HO_VP_AttivaAssistenza_internal, HO_VP_AttivaAggiornamentoAutomatico_internal, HO_VP_NomeNetBIOS_internal, HO_VP_DominioWorkgroup_internal, HO_VP_DataUltimoAggiornamentoAutomatico_internal, HO_VP_DataUltimaLogin_internal, HO_VP_LoginUtente_internal, HO_VP_NomeUtente_internal, HO_VP_NomeSistemaOperativo_internal, HO_VP_VersioneSistemaOperativo_internal, HO_VP_ServicePackSistemaOperativo_internal, HO_VP_LinguaSistemaOperativo_internal, HO_VP_RAM_internal, HO_VP_TipoCPU_internal, HO_VP_NumeroCPU_internal, HO_VP_NumeroCore_internal, HO_VP_NumeroVCPU_internal, HO_VP_VelocitàCPU_internal, HO_VP_SerialNumber_internal, HO_VP_SerialNumberRilevato_internal, HO_VP_SerialNumber2_internal, HO_VP_VersioneBIOS_internal, HO_VP_DataBIOS_internal, HO_VP_PasswordBIOS_internal, HO_VP_Matricola_internal, HO_VP_MatricolaRilevata_internal, HO_VP_Note_internal, HO_VP_UUID_internal, HO_VP_UUIDRilevato_internal, HO_VP_DescrizioneProduttoreRilevata_internal, HO_VP_DescrizioneModelloRilevata_internal, HO_VP_SIDFlag1Hardware_internal, HO_VP_NoteFlag1Hardware_internal, HO_VP_SIDFlag2Hardware_internal, HO_VP_NoteFlag2Hardware_internal, HO_VP_SIDFlag3Hardware_internal, HO_VP_NoteFlag3Hardware_internal, HO_VP_IMEI_internal, HO_VP_IMEI2_internal, HO_VP_PUK_internal, HO_VP_PIN_internal, HO_VP_MSISDN_internal, HO_VP_LoginOperatoreModifica_internal, HO_VP_DataModifica_internal, HO_VP_LoginOperatoreCreazione_internal, HO_VP_DataCreazione_internal)

    End If

  End Sub

End Class
