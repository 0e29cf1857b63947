' Runs two hardware stored procedures on a SQL Server database. One creates or updates a hardware
' record; it is started asynchronously and waited on with a time limit. The other deletes a
' hardware record synchronously. Both follow the same path: resolve the procedure name from the
' schema table, open a connection, confirm through sysobjects that the procedure exists, bind an
' @Ritorno InputOutput code plus the typed inputs, execute, then turn the returned code into a
' resource message. The outcome is reported only through the class members ErroreFunzione,
' NumeroErrore and StringaErrore, which each method resets at its start, so a caller reads them
' after the call returns and before the next call overwrites them.
Imports System.Data.SqlClient

Partial Public Class SP25

#Region "Comandi"

  ''' <summary>
  ''' Sends one hardware record to the create-or-modify procedure. GUIDs, dates, numbers and flags
  ''' pass through as given, while each string is trimmed and cut to its declared size before
  ''' binding. On success NumeroErrore holds 1 or 2 and ErroreFunzione is False; every other outcome
  ''' leaves ErroreFunzione True.
  ''' </summary>
  Friend Sub NuovoHardware_ASYNC(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid, ByVal Hardware As Guid, ByVal TipoHardware As Guid, ByVal ProduttoreHardware As Guid, ByVal ModelloHardware As Guid, ByVal CentroCosto As Guid, ByVal CentroSubCosto As Guid, ByVal CentroSubSubCosto As Guid, ByVal Contratto As Guid, ByVal Priorità As Guid, ByVal Copertura As Guid, ByVal GruppoSupporto As Guid, ByVal Fornitore As Guid, ByVal NumeroBolla As String, ByVal DataBolla As Date, ByVal DataDecorrenzaGaranzia As Date, ByVal DurataGaranziaMesi As Byte, ByVal DescrizioneHardware As String, ByVal AttivaAssistenzaHardware As Boolean, ByVal AttivaAggiornamentoAutomatico As Boolean, ByVal NomeNetBIOS As String, ByVal DominioWorkgroup As String, ByVal NomeSistemaOperativo As String, ByVal VersioneSistemaOperativo As String, ByVal ServicePackSistemaOperativo As String, ByVal LinguaSistemaOperativo As String, ByVal RAM As Int64, ByVal TipoCPU As String, ByVal NumeroCPU As Byte, ByVal VelocitàCPU As Integer, ByVal IndirizzoMAC As String, ByVal IndirizzoIP As String, ByVal SerialNumber As String, ByVal VersioneBIOS As String, ByVal DataBIOS As Date, ByVal PasswordBIOS As String, ByVal Matricola As String, ByVal Note As String)

    ' The SP helper, built with the class's ConnectionTimeOut, is used only further down, to wait
    ' on the asynchronous execution and to cancel it when the wait gives up.
    Dim SP As New SP(ConnectionTimeOut)
    Dim Connessione As SqlConnection
    Dim Comando As SqlClient.SqlCommand
    Dim DimensioneCampo As Integer
    Dim AttendiRisposta As IAsyncResult

    ' Looks up the procedure's name in the schema table by object code; the same name serves as
    ' the existence-check value, as the command text, and inside the fallback error message.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPHardwareCreaOModifica).NomeOggetto

    ' Resetting here means any failure before execution leaves NumeroErrore at 0, so connection,
    ' lookup and command-creation failures are recognised by ErroreFunzione and StringaErrore
    ' alone.
    ErroreFunzione = False
    NumeroErrore = 0

    'Connessione al DB
    Connessione = New SqlConnection(StringaConnessioneAsincrona(Server, DataBase))

    ' The connection string comes from the asynchronous builder because the command is later
    ' started with BeginExecuteNonQuery. If Open fails nothing was opened, so the method just
    ' exits with the exception text.
    Try
      Connessione.Open()
    Catch ex As Exception
      ErroreFunzione = True
      StringaErrore = ex.Message
    End Try
    If ErroreFunzione Then Exit Sub

    'Controllo versione
    StringaSQL = "Select * from Sysobjects"
    ' The procedure name travels as the value @NomeComando and is concatenated inside the SQL
    ' text, so it reaches object_id as data instead of being spliced into the statement; a
    ' returned row means dbo holds an object with that name.
    StringaSQL &= " where id = object_id(N'[dbo].[' + @NomeComando + ']')"

    Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
    Comando.Parameters.AddWithValue("@NomeComando", NomeComando)
    Try
      ' TabellaSQL is a class-level reader used by both methods; it has to be closed before this
      ' connection can run any further command.
      TabellaSQL = Comando.ExecuteReader()
    Catch ex As Exception
      ErroreFunzione = True
      StringaErrore = ex.Message
    End Try
    If ErroreFunzione Then
      Connessione.Close()
      Exit Sub
    End If

    With TabellaSQL
      ' No row means this database does not contain the procedure, reported as not available for
      ' this version. In both branches the reader is closed next, since an open reader would block
      ' the procedure call on the same connection.
      If .HasRows Then
        StringaErrore = ""
        ErroreFunzione = False
      Else
        ErroreFunzione = True
        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
      End If
      .Close()
    End With
    If ErroreFunzione Then
      Connessione.Close()
      Exit Sub
    End If

    'Creazione comando
    Try
      ' Comando is reused: the lookup command is replaced by one whose text is the bare procedure
      ' name, run as a stored procedure.
      Comando = New SqlClient.SqlCommand(NomeComando, Connessione)
      Comando.CommandType = CommandType.StoredProcedure
    Catch ex As Exception
      ErroreFunzione = True
      StringaErrore = ex.Message
    End Try
    If ErroreFunzione Then
      Connessione.Close()
      Exit Sub
    End If

    'Parametro ritorno
    NomeParametroSQL = "@Ritorno"
    ' @Ritorno is InputOutput and starts at 0; the procedure writes its outcome code there, and
    ' the value is read back only after execution has ended.
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
    Comando.Parameters(NomeParametroSQL).Value = 0
    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

    'Parametri convertiti in query
    NomeParametroSQL = "@SIDOrganizzazione"
    ' The nineteen GUID keys that follow are bound unchanged, one per parameter; their order in
    ' the collection is not significant because stored procedure parameters are matched by name.
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
    NomeParametroSQL = "@SIDArea"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = Area
    NomeParametroSQL = "@SIDSito"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = Sito
    NomeParametroSQL = "@SIDBuilding"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = Building
    NomeParametroSQL = "@SIDPiano"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = Piano
    NomeParametroSQL = "@SIDRoom"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = Room
    NomeParametroSQL = "@SIDPostazione"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = Postazione
    NomeParametroSQL = "@SIDHardware"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = Hardware
    NomeParametroSQL = "@SIDTipoHardware"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = TipoHardware
    NomeParametroSQL = "@SIDProduttoreHardware"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = ProduttoreHardware
    NomeParametroSQL = "@SIDModelloHardware"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = ModelloHardware
    NomeParametroSQL = "@SIDCentroCosto"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = CentroCosto
    NomeParametroSQL = "@SIDCentroSubCosto"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = CentroSubCosto
    NomeParametroSQL = "@SIDCentroSubSubCosto"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = CentroSubSubCosto
    NomeParametroSQL = "@SIDContratto"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = Contratto
    NomeParametroSQL = "@SIDPriorità"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = Priorità
    NomeParametroSQL = "@SIDCopertura"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = Copertura
    NomeParametroSQL = "@SIDGruppoSupporto"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = GruppoSupporto
    NomeParametroSQL = "@SIDFornitore"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = Fornitore
    NomeParametroSQL = "@NumeroBolla"
    ' Each string parameter gets an explicit size, and its value is trimmed, then cut to that
    ' size. For example, a NumeroBolla of 25 characters with no surrounding spaces is sent as its
    ' first 20, while "  AB-14  " becomes "AB-14". A Nothing argument becomes an empty string
    ' through Trim, so it is sent as an empty value, not as NULL.
    DimensioneCampo = 20
    TipoParametroSQL = SqlDbType.VarChar
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, DimensioneCampo)
    Comando.Parameters(NomeParametroSQL).Value = Left(Trim(NumeroBolla), DimensioneCampo)
    NomeParametroSQL = "@DataBolla"
    ' Date arguments must fall inside the SQL Server datetime range, whose lowest year is 1753, so
    ' an unset Date of year 1 makes the command fail when it runs.
    TipoParametroSQL = SqlDbType.DateTime
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = DataBolla
    NomeParametroSQL = "@DataDecorrenzaGaranzia"
    TipoParametroSQL = SqlDbType.DateTime
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = DataDecorrenzaGaranzia
    NomeParametroSQL = "@DurataGaranziaMesi"
    ' DurataGaranziaMesi and NumeroCPU are Byte arguments, and Byte spans exactly TinyInt's 0 to
    ' 255, so these two values can never fall outside their column type.
    TipoParametroSQL = SqlDbType.TinyInt
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = DurataGaranziaMesi
    NomeParametroSQL = "@DescrizioneHardware"
    DimensioneCampo = 100
    TipoParametroSQL = SqlDbType.VarChar
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, DimensioneCampo)
    Comando.Parameters(NomeParametroSQL).Value = Left(Trim(DescrizioneHardware), DimensioneCampo)
    NomeParametroSQL = "@AttivaAssistenzaHardware"
    TipoParametroSQL = SqlDbType.Bit
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = AttivaAssistenzaHardware
    NomeParametroSQL = "@AttivaAggiornamentoAutomatico"
    TipoParametroSQL = SqlDbType.Bit
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = AttivaAggiornamentoAutomatico
    NomeParametroSQL = "@NomeNetBIOS"
    DimensioneCampo = 15
    TipoParametroSQL = SqlDbType.VarChar
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, DimensioneCampo)
    Comando.Parameters(NomeParametroSQL).Value = Left(Trim(NomeNetBIOS), DimensioneCampo)
    NomeParametroSQL = "@DominioWorkgroup"
    DimensioneCampo = 100
    TipoParametroSQL = SqlDbType.VarChar
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, DimensioneCampo)
    Comando.Parameters(NomeParametroSQL).Value = Left(Trim(DominioWorkgroup), DimensioneCampo)
    NomeParametroSQL = "@NomeSistemaOperativo"
    DimensioneCampo = 50
    TipoParametroSQL = SqlDbType.VarChar
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, DimensioneCampo)
    Comando.Parameters(NomeParametroSQL).Value = Left(Trim(NomeSistemaOperativo), DimensioneCampo)
    NomeParametroSQL = "@VersioneSistemaOperativo"
    DimensioneCampo = 50
    TipoParametroSQL = SqlDbType.VarChar
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, DimensioneCampo)
    Comando.Parameters(NomeParametroSQL).Value = Left(Trim(VersioneSistemaOperativo), DimensioneCampo)
    NomeParametroSQL = "@ServicePackSistemaOperativo"
    DimensioneCampo = 30
    TipoParametroSQL = SqlDbType.VarChar
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, DimensioneCampo)
    Comando.Parameters(NomeParametroSQL).Value = Left(Trim(ServicePackSistemaOperativo), DimensioneCampo)
    NomeParametroSQL = "@LinguaSistemaOperativo"
    DimensioneCampo = 30
    TipoParametroSQL = SqlDbType.VarChar
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, DimensioneCampo)
    Comando.Parameters(NomeParametroSQL).Value = Left(Trim(LinguaSistemaOperativo), DimensioneCampo)
    NomeParametroSQL = "@RAM"
    ' RAM is an Int64 bound as BigInt, so the argument's whole range is accepted.
    TipoParametroSQL = SqlDbType.BigInt
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = RAM
    NomeParametroSQL = "@TipoCPU"
    DimensioneCampo = 50
    TipoParametroSQL = SqlDbType.VarChar
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, DimensioneCampo)
    Comando.Parameters(NomeParametroSQL).Value = Left(Trim(TipoCPU), DimensioneCampo)
    NomeParametroSQL = "@NumeroCPU"
    TipoParametroSQL = SqlDbType.TinyInt
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = NumeroCPU
    NomeParametroSQL = "@VelocitàCPU"
    ' VelocitàCPU arrives as an Integer but is declared SmallInt, so callers must keep it between
    ' -32768 and 32767 for the command to run.
    TipoParametroSQL = SqlDbType.SmallInt
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = VelocitàCPU
    NomeParametroSQL = "@IndirizzoMAC"
    DimensioneCampo = 20
    TipoParametroSQL = SqlDbType.VarChar
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, DimensioneCampo)
    Comando.Parameters(NomeParametroSQL).Value = Left(Trim(IndirizzoMAC), DimensioneCampo)
    NomeParametroSQL = "@IndirizzoIP"
    DimensioneCampo = 15
    TipoParametroSQL = SqlDbType.VarChar
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, DimensioneCampo)
    Comando.Parameters(NomeParametroSQL).Value = Left(Trim(IndirizzoIP), DimensioneCampo)
    NomeParametroSQL = "@SerialNumber"
    DimensioneCampo = 50
    TipoParametroSQL = SqlDbType.VarChar
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, DimensioneCampo)
    Comando.Parameters(NomeParametroSQL).Value = Left(Trim(SerialNumber), DimensioneCampo)
    NomeParametroSQL = "@VersioneBIOS"
    DimensioneCampo = 100
    TipoParametroSQL = SqlDbType.VarChar
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, DimensioneCampo)
    Comando.Parameters(NomeParametroSQL).Value = Left(Trim(VersioneBIOS), DimensioneCampo)
    NomeParametroSQL = "@DataBIOS"
    TipoParametroSQL = SqlDbType.DateTime
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = DataBIOS
    NomeParametroSQL = "@PasswordBIOS"
    DimensioneCampo = 20
    TipoParametroSQL = SqlDbType.VarChar
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, DimensioneCampo)
    Comando.Parameters(NomeParametroSQL).Value = Left(Trim(PasswordBIOS), DimensioneCampo)
    NomeParametroSQL = "@Matricola"
    DimensioneCampo = 50
    TipoParametroSQL = SqlDbType.VarChar
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, DimensioneCampo)
    Comando.Parameters(NomeParametroSQL).Value = Left(Trim(Matricola), DimensioneCampo)
    NomeParametroSQL = "@Note"
    ' @Note is the widest string at 255 characters; a longer note loses its tail without any error
    ' being reported.
    DimensioneCampo = 255
    TipoParametroSQL = SqlDbType.VarChar
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL, DimensioneCampo)
    Comando.Parameters(NomeParametroSQL).Value = Left(Trim(Note), DimensioneCampo)
    'Fine parametri convertiti in query

    Try
      ' BeginExecuteNonQuery only starts the command and returns the IAsyncResult handle that both
      ' the wait and the end call need; a failure to start is tagged -101.
      AttendiRisposta = Comando.BeginExecuteNonQuery()
    Catch ex As Exception
      ErroreFunzione = True
      NumeroErrore = -101
      StringaErrore = ex.Message
    End Try
    If ErroreFunzione Then
      Connessione.Close()
      Exit Sub
    End If

    ' When the wait returns False, the command is cancelled and ended, the connection is closed,
    ' and the result is -1002 with the timeout message.
    If Not SP.AttendiRitardoQueryAsincrona(AttendiRisposta, 2, 10) Then
      SP.AnnullaQueryAsincrona(Comando, AttendiRisposta)
      ErroreFunzione = True
      ' -1002 is kept apart from -101 (start failed) and 1001 (end failed), so callers can tell a
      ' time-out from other execution errors.
      NumeroErrore = -1002
      StringaErrore = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
      Connessione.Close()
      Exit Sub
    End If

    Try
      ' EndExecuteNonQuery completes the call and rethrows any SQL error the procedure raised; the
      ' @Ritorno output value is available only after it returns.
      Comando.EndExecuteNonQuery(AttendiRisposta)
    Catch ex As Exception
      ErroreFunzione = True
      ' 1001 is positive, unlike the procedure's error codes, but the method leaves before the
      ' sign test below, so ErroreFunzione stays True.
      NumeroErrore = 1001
      StringaErrore = ex.Message
    End Try
    If ErroreFunzione Then
      Connessione.Close()
      Exit Sub
    End If

    ' The SmallInt output value is converted implicitly into NumeroErrore.
    NumeroErrore = Comando.Parameters("@Ritorno").Value

    ' Sign rule: a positive code is success, zero or negative is failure. For example, a return of
    ' 2 gives ErroreFunzione False and the modified message, -7 gives True and the hardware type,
    ' producer or model message, and 0 gives True with the unspecified-error text.
    If NumeroErrore > 0 Then
      ErroreFunzione = False
    Else
      ErroreFunzione = True
    End If

    ' Codes 1 and 2 are the two success outcomes, creation and modification; -1 and -2 share the
    ' generic execution-error message.
    Select Case NumeroErrore
      Case 1
        StringaErrore = My.Resources.Resources.Oggetto_hardware_creato_correttamente
      Case -1
        StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
      Case 2
        StringaErrore = My.Resources.Resources.Oggetto_hardware_modificato_correttamente
      Case -2
        StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
      Case -14
        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste
      Case -13
        StringaErrore = My.Resources.Resources.I_centri_di_costo_di_secondo_o_terzo_livello_non_sono_presenti
      Case -12
        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
      Case -11
        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_copertura_non_esiste
      Case -10
        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_priorità_non_esiste
      Case -9
        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste
      Case -8
        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_fornitore_non_esiste
      Case -7
        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Tipo_hardware_o_produttore_o_modello_non_presenti
      Case -6
        StringaErrore = My.Resources.Resources.L_area_il_sito_il_building_il_piano_la_room_oppure_la_postazione_non_sono_presenti
      Case -5
        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
      Case -4
        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
      Case -3
        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
      Case Else
        ' Any code without its own case, 0 included, yields the unspecified-error text followed by
        ' the procedure name and the number, for example "name [0]" or "name [-15]", so unmapped
        ' codes still point to their source.
        StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
    End Select

    ' Reached only after a completed execution; every earlier exit after a successful Open closes
    ' the connection on its own path.
    Connessione.Close()

  End Sub

  ''' <summary>
  ''' Deletes one hardware record using the same sequence as the method above, but synchronously. It
  ''' uses the plain connection string, has no wait helper or time-out code, and sends only two
  ''' keys, the organisation and the hardware GUID.
  ''' </summary>
  Friend Sub EliminaHardware(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Hardware As Guid)

    Dim Connessione As SqlConnection
    Dim Comando As SqlClient.SqlCommand

    ' Resolved by its own object code; the version check and parameter setup mirror the
    ' create-or-modify method.
    NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPHardwareElimina).NomeOggetto

    ErroreFunzione = False
    NumeroErrore = 0

    'Connessione al DB
    Connessione = New SqlConnection(StringaConnessione(Server, DataBase))

    ' If Open fails the method returns with the exception text and NumeroErrore still 0.
    Try
      Connessione.Open()
    Catch ex As Exception
      ErroreFunzione = True
      StringaErrore = ex.Message
    End Try
    If ErroreFunzione Then Exit Sub

    'Controllo versione
    StringaSQL = "Select * from Sysobjects"
    StringaSQL &= " where id = object_id(N'[dbo].[' + @NomeComando + ']')"

    Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
    Comando.Parameters.AddWithValue("@NomeComando", NomeComando)
    Try
      TabellaSQL = Comando.ExecuteReader()
    Catch ex As Exception
      ErroreFunzione = True
      StringaErrore = ex.Message
    End Try
    If ErroreFunzione Then
      Connessione.Close()
      Exit Sub
    End If

    With TabellaSQL
      ' As above, a missing procedure is reported as not available for this version, and the
      ' reader is closed before the procedure command runs on the same connection.
      If .HasRows Then
        StringaErrore = ""
        ErroreFunzione = False
      Else
        ErroreFunzione = True
        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
      End If
      .Close()
    End With
    If ErroreFunzione Then
      Connessione.Close()
      Exit Sub
    End If

    'Creazione comando
    Try
      Comando = New SqlClient.SqlCommand(NomeComando, Connessione)
      Comando.CommandType = CommandType.StoredProcedure
    Catch ex As Exception
      ErroreFunzione = True
      StringaErrore = ex.Message
    End Try
    If ErroreFunzione Then
      Connessione.Close()
      Exit Sub
    End If

    'Parametro ritorno
    NomeParametroSQL = "@Ritorno"
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
    Comando.Parameters(NomeParametroSQL).Value = 0
    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

    'Parametri convertiti in query
    NomeParametroSQL = "@SIDOrganizzazione"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = Organizzazione
    NomeParametroSQL = "@SIDHardware"
    TipoParametroSQL = SqlDbType.UniqueIdentifier
    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
    Comando.Parameters(NomeParametroSQL).Value = Hardware
    'Fine parametri convertiti in query

    Try
      ' Blocks the calling thread until the procedure finishes. A failure is tagged 1001, the same
      ' code the asynchronous method uses when ending the call fails.
      Comando.ExecuteNonQuery()
    Catch ex As Exception
      ErroreFunzione = True
      NumeroErrore = 1001
      StringaErrore = ex.Message
    End Try
    If ErroreFunzione Then
      Connessione.Close()
      Exit Sub
    End If

    NumeroErrore = Comando.Parameters("@Ritorno").Value

    ' Same sign rule as above: 1 means deleted, and any value of zero or below is a failure.
    If NumeroErrore > 0 Then
      ErroreFunzione = False
    Else
      ErroreFunzione = True
    End If

    ' Delete codes differ from the create-or-modify ones: -6 to -10 here concern the missing
    ' object or related data that could not be removed, while -3 to -5 keep the meanings they have
    ' in the other method.
    Select Case NumeroErrore
      Case 1
        StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
      Case -1
        StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
      Case -10
        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Errori_durante_l_eliminazione_dei_documenti_incorporati_nell_oggetto
      Case -9
        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Errori_durante_l_eliminazione_dei_componenti_software
      Case -8
        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Errori_durante_l_eliminazione_dei_componenti_hardware
      Case -7
        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Errori_durante_l_eliminazione_dello_storico_trasferimenti
      Case -6
        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
      Case -5
        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
      Case -4
        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
      Case -3
        StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
      Case Else
        ' Unmapped codes, including -2 and 0, end up here with the procedure name and the number.
        StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
    End Select

    ' Closes after the message is set; each earlier exit after a successful Open closes the
    ' connection itself.
    Connessione.Close()

  End Sub

#End Region

End Class
