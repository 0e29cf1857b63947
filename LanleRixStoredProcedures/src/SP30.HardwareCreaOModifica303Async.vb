' Creates or modifies a hardware record by running a stored procedure asynchronously on the given
' server and database. The outcome goes into ErroreFunzione, NumeroErrore and StringaErrore rather
' than into a return value. The single method opens a connection and checks in sysobjects that the
' procedure exists. It then fills a command with two output parameters and the caller's values,
' starts it with BeginExecuteNonQuery and hands the pending result to
' A.AttendiRitardoQueryAsincrona, which decides whether the command is ended or cancelled. Each
' stage runs only while ErroreFunzione is still False, and intermediate state (NomeComando,
' StringaSQL, TabellaSQL, NomeParametroSQL, TipoParametroSQL, ParametroSQL) lives in variables not
' declared in the method, so callers must read the three result variables right after the call.
Partial Public Class SP30

  ' Parametri di ritorno delle funzioni

  Friend Sub SPHardwareCreaOModifica303_ASYNC(Server As String, DataBase As String, _
      SIDOrganizzazione As Guid, SIDArea As Guid, SIDSito As Guid, SIDBuilding As Guid, SIDPiano As Guid, SIDRoom As Guid, SIDPostazione As Guid, SIDHardware As Guid, _
      SIDTipoHardware As Guid, SIDProduttoreHardware As Guid, SIDModelloHardware As Guid, _
      SIDCentroCosto As Guid, SIDCentroSubCosto As Guid, SIDCentroSubSubCosto As Guid, SIDContratto As Guid, SIDPriorità As Guid, SIDCopertura As Guid, SIDGruppoSupporto As Guid, SIDFornitore As Guid, _
      NumeroBolla As String, DataBolla As Date, DataDecorrenzaGaranzia As Date, DurataGaranziaMesi As Byte, _
      DescrizioneHardware As String, AttivaAssistenzaHardware As Boolean, AttivaAggiornamentoAutomatico As Boolean, _
      NomeNetBIOS As String, DominioWorkgroup As String, NomeSistemaOperativo As String, VersioneSistemaOperativo As String, ServicePackSistemaOperativo As String, LinguaSistemaOperativo As String, _
      RAM As Long, TipoCPU As String, NumeroCPU As Short, NumeroCore As Short, NumeroVCPU As Short, VelocitàCPU As Integer, IndirizzoMAC As String, IndirizzoIPv4 As String, IndirizzoIPV6 As String, _
      SerialNumber As String, VersioneBIOS As String, DataBIOS As Date, PasswordBIOS As String, Matricola As String, Note As String, UUID As Guid, SIDFlag1Hardware As Guid, NoteFlag1Hardware As String, SIDFlag2Hardware As Guid, NoteFlag2Hardware As String, SIDFlag3Hardware As Guid, NoteFlag3Hardware As String, _
      IMEI As String, PUK As String, MSISDN As String, _
      EreditaProprietarioDaPostazione As Boolean, EreditaCentriCostoDaProprietario As Boolean, SIDPostazioneProprietario As Guid)
    ' Asincrona starts False and becomes True only when Open throws, so despite its name it marks
    ' a failed connection. That sends control to the final Else, where ErroreFunzione is set True
    ' while NumeroErrore stays 0 and StringaErrore holds the exception message.
    Dim Connessione As SqlClient.SqlConnection, Comando As SqlClient.SqlCommand, Asincrona As Boolean
    Dim A As SP
    Dim IAsync As IAsyncResult

    ' Built with ConnectionTimeOut before any work; in this method it is used only for the wait on
    ' the pending query and for cancelling it.
    A = New SP(ConnectionTimeOut)

    ' The resolved procedure name is used three times: in the sysobjects existence check, as the
    ' command text, and as the key for the error description lookup at the end.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareCreaOModifica).NomeOggetto

    ' The result variables are reset first so that values left by an earlier call cannot leak into
    ' this one; every failure path below sets them again.
    ErroreFunzione = False
    NumeroErrore = 0

    Connessione = New SqlClient.SqlConnection(StringaConnessioneAsincrona(Server, DataBase))
    Try
      ' A failed Open is caught instead of propagating, so the caller always gets the outcome
      ' through the result variables rather than an exception.
      Connessione.Open()
    Catch ex As Exception
      Asincrona = True
      StringaErrore = ex.Message
    End Try

    If Not Asincrona Then
      ' Verifica che la Stored Procedure sia disponibile
      StringaSQL = "Select * from Sysobjects"
      StringaSQL &= " where id = object_id(@NomeOggetto)"
      Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
      ' The name is wrapped in the dbo schema and brackets and passed as a parameter, so object_id
      ' resolves it as a quoted identifier without building it into the SQL text.
      Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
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
          ' The reader must be closed before the same connection runs the stored procedure,
          ' because SqlClient refuses a second command on a connection with an open reader unless
          ' multiple active result sets are enabled.
          .Close()
        End With
      End If

      If Not ErroreFunzione Then
        ' Apre Comando
        Try
          ' With CommandType.StoredProcedure, SqlClient treats NomeComando as a procedure name and
          ' sends the parameters by name rather than as SQL text.
          Comando = New SqlClient.SqlCommand(NomeComando, Connessione)
          Comando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
          ErroreFunzione = True
          StringaErrore = ex.Message
        End Try

        If Not ErroreFunzione Then
          ' Parametro Ritorno
          NomeParametroSQL = "@Ritorno" : TipoParametroSQL = SqlDbType.Int
          ' @Ritorno and @StringaErrore are declared as Output and carry the procedure's numeric
          ' result and message back; their values are only read after EndExecuteNonQuery has
          ' returned.
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = 0
          ParametroSQL.Direction = ParameterDirection.Output
          NomeParametroSQL = "@StringaErrore" : TipoParametroSQL = SqlDbType.NVarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' A variable-length output parameter needs an explicit Size or execution fails; 4000 is
          ' the largest NVarChar length below max, so longer text from the procedure comes back
          ' cut to 4000 characters.
          ParametroSQL.Size = 4000
          ParametroSQL.Value = ""
          ParametroSQL.Direction = ParameterDirection.Output
          ' Parametri
          NomeParametroSQL = "@CausalePrimoTrasferimento" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' This value is not a caller argument: it always receives the fixed resource text for
          ' the creation of a new hardware object, on both the create and the modify path.
          Comando.Parameters(NomeParametroSQL).Value = My.Resources.Creazione_nuovo_oggetto_hardware
          NomeParametroSQL = "@SIDOrganizzazione" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' No Guid argument is converted to DBNull here, so each identifier reaches the procedure
          ' exactly as the caller passed it.
          ParametroSQL.Value = SIDOrganizzazione
          NomeParametroSQL = "@SIDArea" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = SIDArea
          NomeParametroSQL = "@SIDSito" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = SIDSito
          NomeParametroSQL = "@SIDBuilding" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = SIDBuilding
          NomeParametroSQL = "@SIDPiano" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = SIDPiano
          NomeParametroSQL = "@SIDRoom" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = SIDRoom
          NomeParametroSQL = "@SIDPostazione" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = SIDPostazione
          NomeParametroSQL = "@SIDHardware" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = SIDHardware
          NomeParametroSQL = "@SIDTipoHardware" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = SIDTipoHardware
          NomeParametroSQL = "@SIDProduttoreHardware" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = SIDProduttoreHardware
          NomeParametroSQL = "@SIDModelloHardware" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = SIDModelloHardware
          NomeParametroSQL = "@SIDCentroCosto" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = SIDCentroCosto
          NomeParametroSQL = "@SIDCentroSubCosto" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = SIDCentroSubCosto
          NomeParametroSQL = "@SIDCentroSubSubCosto" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = SIDCentroSubSubCosto
          NomeParametroSQL = "@SIDContratto" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = SIDContratto
          NomeParametroSQL = "@SIDPriorità" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = SIDPriorità
          NomeParametroSQL = "@SIDCopertura" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = SIDCopertura
          NomeParametroSQL = "@SIDGruppoSupporto" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = SIDGruppoSupporto
          NomeParametroSQL = "@SIDFornitore" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = SIDFornitore

          NomeParametroSQL = "@EreditaProprietarioDaPostazione" : TipoParametroSQL = SqlDbType.Bit
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' The Boolean arguments become Bit values, True as 1 and False as 0.
          ParametroSQL.Value = EreditaProprietarioDaPostazione
          NomeParametroSQL = "@EreditaCentriCostoDaProprietario" : TipoParametroSQL = SqlDbType.Bit
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = EreditaCentriCostoDaProprietario
          NomeParametroSQL = "@SIDPostazioneProprietario" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = SIDPostazioneProprietario
          NomeParametroSQL = "@NumeroBolla" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' Free-text values pass through Trim, which drops leading and trailing spaces, e.g. "
          ' AB123 " is sent as "AB123", and returns an empty string for Nothing. No Size is set on
          ' these VarChar parameters, so SqlClient infers each length from the value.
          ParametroSQL.Value = Trim(NumeroBolla)
          NomeParametroSQL = "@DataBolla" : TipoParametroSQL = SqlDbType.DateTime
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' Date arguments are sent as SQL DateTime with their time part included.
          ParametroSQL.Value = DataBolla
          NomeParametroSQL = "@DataDecorrenzaGaranzia" : TipoParametroSQL = SqlDbType.DateTime
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = DataDecorrenzaGaranzia
          NomeParametroSQL = "@DurataGaranziaMesi" : TipoParametroSQL = SqlDbType.TinyInt
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = DurataGaranziaMesi
          NomeParametroSQL = "@DescrizioneHardware" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = Trim(DescrizioneHardware)
          NomeParametroSQL = "@AttivaAssistenzaHardware" : TipoParametroSQL = SqlDbType.Bit
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = AttivaAssistenzaHardware
          NomeParametroSQL = "@AttivaAggiornamentoAutomatico" : TipoParametroSQL = SqlDbType.Bit
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = AttivaAggiornamentoAutomatico
          NomeParametroSQL = "@NomeNetBIOS" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = Trim(NomeNetBIOS)
          NomeParametroSQL = "@DominioWorkgroup" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = Trim(DominioWorkgroup)
          NomeParametroSQL = "@NomeSistemaOperativo" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = Trim(NomeSistemaOperativo)
          NomeParametroSQL = "@VersioneSistemaOperativo" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = Trim(VersioneSistemaOperativo)
          NomeParametroSQL = "@ServicePackSistemaOperativo" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = Trim(ServicePackSistemaOperativo)
          NomeParametroSQL = "@LinguaSistemaOperativo" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = Trim(LinguaSistemaOperativo)
          NomeParametroSQL = "@RAM" : TipoParametroSQL = SqlDbType.BigInt
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = RAM
          NomeParametroSQL = "@TipoCPU" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = Trim(TipoCPU)
          NomeParametroSQL = "@NumeroCPU" : TipoParametroSQL = SqlDbType.SmallInt
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = NumeroCPU
          NomeParametroSQL = "@NumeroCore" : TipoParametroSQL = SqlDbType.SmallInt
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = NumeroCore
          NomeParametroSQL = "@NumeroVCPU" : TipoParametroSQL = SqlDbType.SmallInt
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = NumeroVCPU
          NomeParametroSQL = "@VelocitàCPU" : TipoParametroSQL = SqlDbType.SmallInt
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = VelocitàCPU
          NomeParametroSQL = "@IndirizzoMAC" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = Trim(IndirizzoMAC)
          NomeParametroSQL = "@IndirizzoIPv4" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = Trim(IndirizzoIPv4)
          NomeParametroSQL = "@IndirizzoIPv6" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = Trim(IndirizzoIPV6)
          NomeParametroSQL = "@SerialNumber" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = Trim(SerialNumber)
          NomeParametroSQL = "@VersioneBIOS" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = Trim(VersioneBIOS)
          NomeParametroSQL = "@DataBIOS" : TipoParametroSQL = SqlDbType.DateTime
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = DataBIOS
          NomeParametroSQL = "@PasswordBIOS" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = Trim(PasswordBIOS)
          NomeParametroSQL = "@Matricola" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = Trim(Matricola)
          NomeParametroSQL = "@Note" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = Trim(Note)

          NomeParametroSQL = "@UUID" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = UUID
          NomeParametroSQL = "@SIDFlag1Hardware" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = SIDFlag1Hardware
          NomeParametroSQL = "@NoteFlag1Hardware" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ' The flag notes, IMEI, PUK and MSISDN are assigned without Trim, so any surrounding
          ' spaces reach the procedure unchanged.
          ParametroSQL.Value = NoteFlag1Hardware
          NomeParametroSQL = "@SIDFlag2Hardware" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = SIDFlag2Hardware
          NomeParametroSQL = "@NoteFlag2Hardware" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = NoteFlag2Hardware
          NomeParametroSQL = "@SIDFlag3Hardware" : TipoParametroSQL = SqlDbType.UniqueIdentifier
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = SIDFlag3Hardware
          NomeParametroSQL = "@NoteFlag3Hardware" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = NoteFlag3Hardware
          NomeParametroSQL = "@IMEI" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = IMEI
          NomeParametroSQL = "@PUK" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = PUK
          NomeParametroSQL = "@MSISDN" : TipoParametroSQL = SqlDbType.VarChar
          ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
          ParametroSQL.Value = MSISDN

          Try
            ' BeginExecuteNonQuery only starts the execution and returns at once; a failure to
            ' start is recorded as -101 and skips the wait entirely.
            IAsync = Comando.BeginExecuteNonQuery()
          Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = -101
            StringaErrore = ex.Message
          End Try

          If Not ErroreFunzione Then
            ' If the wait returns False, the query is treated as timed out (-1002) and
            ' the command is cancelled and ended.
            If A.AttendiRitardoQueryAsincrona(IAsync, 2, 10) Then
              Try
                ' EndExecuteNonQuery completes the call and raises any server error; output values
                ' are filled in only once it returns, which is why the reads come after it. An
                ' exception here is recorded as 1001, a positive code, but because ErroreFunzione
                ' is already True the mapping block below is skipped and the call still counts as
                ' failed.
                Comando.EndExecuteNonQuery(IAsync)
              Catch ex As Exception
                ErroreFunzione = True
                NumeroErrore = 1001
                StringaErrore = ex.Message
              End Try
              If Not ErroreFunzione Then
                ' @Ritorno is copied into NumeroErrore before any interpretation, so the caller
                ' sees the procedure's own code unless the lookup below only changes the message.
                NumeroErrore = Comando.Parameters("@Ritorno").Value
                ' If the procedure leaves @StringaErrore as NULL, its value is DBNull, the
                ' assignment to a String throws, and the Catch falls back to an empty string.
                Try : StringaErrore = Comando.Parameters("@StringaErrore").Value : Catch : StringaErrore = "" : End Try
                ' Only strictly positive codes clear ErroreFunzione: @Ritorno = 3 gives
                ' ErroreFunzione False, while 0 or -5 gives True, so a zero return counts as a
                ' failure.
                If NumeroErrore > 0 Then ' Nessun problema SQL (positivi sono comunque errori logici per mancanza di dati)
                  ErroreFunzione = False
                Else 'SQL error
                  ErroreFunzione = True
                End If
                'Determina la stringa errore da restituire
                If (NumeroErrore <> -1) And (NumeroErrore <> -2) Then
                  StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                End If
              End If
            Else
              ' The command is cancelled before the result variables are set, so the pending
              ' asynchronous operation does not outlive the connection that is closed right after.
              A.AnnullaQueryAsincrona(Comando, IAsync)
              ErroreFunzione = True
              NumeroErrore = -1002
              ' The timeout message comes straight from the resources and is not passed through
              ' the description lookup, which is reached only on the completed path.
              StringaErrore = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
            End If
          End If

        End If
      End If

      ' Reached on every path after a successful Open, whatever happened later, so the connection
      ' opened at the start is released before returning; the Else branch has no open connection
      ' to close.
      Connessione.Close()
    Else
      'Gestisce l'errore di connessione asincrona
      ErroreFunzione = True
    End If

  End Sub

End Class
