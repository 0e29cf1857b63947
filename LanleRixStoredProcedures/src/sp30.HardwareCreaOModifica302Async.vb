' Runs the hardware create-or-modify stored procedure asynchronously and reports the outcome only
' through the members ErroreFunzione, NumeroErrore and StringaErrore, because the Sub returns
' nothing. The single method opens its own SqlConnection and checks through Sysobjects that the
' procedure exists in the target database. It then builds a stored-procedure command with two
' output parameters, one fixed reason parameter and one parameter per argument. It starts the
' procedure with BeginExecuteNonQuery and hands the pending result to
' Sincronizzatore.AttendiRitardoQueryAsincrona. On True it ends the call and maps the return code
' to a resource message; otherwise it calls AnnullaQueryAsincrona. Every failure after a
' successful Open jumps to the Sincronizza label, where the connection is closed.
Imports System.Data.SqlClient
Partial Public Class SP30

    'Definizione variabili per la gestione dei parametri della SP
    'Definizione variabile per la tabella temporanea di riferimento


    '******************************************************************************
    'Crea o modifica un oggetto hardware
    '******************************************************************************
    Friend Sub SPHardwareCreaOModifica302_ASYNC(ByVal Server As String, ByVal DataBase As String _
                                               , ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid, ByVal SIDSito As Guid, ByVal SIDBuilding As Guid _
                                               , ByVal SIDPiano As Guid, ByVal SIDRoom As Guid, ByVal SIDPostazione As Guid _
                                               , ByVal SIDHardware As Guid, ByVal SIDTipoHardware As Guid, ByVal SIDProduttoreHardware As Guid _
                                               , ByVal SIDModelloHardware As Guid, ByVal SIDCentroCosto As Guid, ByVal SIDCentroSubCosto As Guid _
                                               , ByVal SIDCentroSubSubCosto As Guid, ByVal SIDContratto As Guid, ByVal SIDPriorità As Guid _
                                               , ByVal SIDCopertura As Guid, ByVal SIDGruppoSupporto As Guid, ByVal SIDFornitore As Guid _
                                               , ByVal NumeroBolla As String, ByVal DataBolla As Date, ByVal DataDecorrenzaGaranzia As Date _
                                               , ByVal DurataGaranziaMesi As Byte, ByVal DescrizioneHardware As String, ByVal AttivaAssistenzaHardware As Boolean _
                                               , ByVal AttivaAggiornamentoAutomatico As Boolean, ByVal NomeNetBIOS As String _
                                               , ByVal DominioWorkgroup As String, ByVal NomeSistemaOperativo As String, ByVal VersioneSistemaOperativo As String _
                                               , ByVal ServicePackSistemaOperativo As String, ByVal LinguaSistemaOperativo As String, ByVal RAM As Long _
                                               , ByVal TipoCPU As String, ByVal NumeroCPU As Short, ByVal NumeroCore As Short _
                                               , ByVal NumeroVCPU As Short, ByVal VelocitàCPU As Integer _
                                               , ByVal IndirizzoMAC As String, ByVal IndirizzoIPv4 As String, ByVal IndirizzoIPV6 As String _
                                               , ByVal SerialNumber As String, ByVal VersioneBIOS As String, ByVal DataBIOS As Date _
                                               , ByVal PasswordBIOS As String, ByVal Matricola As String, ByVal Note As String, ByVal UUID As Guid _
                                               , ByVal SIDFlag1Hardware As Guid, ByVal NoteFlag1Hardware As String, ByVal SIDFlag2Hardware As Guid, ByVal NoteFlag2Hardware As String _
                                               , ByVal SIDFlag3Hardware As Guid, ByVal NoteFlag3Hardware As String, ByVal IMEI As String _
                                               , ByVal PUK As String, ByVal MSISDN As String _
                                               , ByVal EreditaProprietarioDaPostazione As Boolean, ByVal EreditaCentriCostoDaProprietario As Boolean, ByVal SIDPostazioneProprietario As Guid)

        ' ReturnAsync holds the pending BeginExecuteNonQuery call. It is assigned only when that
        ' call succeeds, and it is read only on the paths that follow that assignment.
        Dim ReturnAsync As IAsyncResult
        ' Sincronizzatore is built with ConnectionTimeOut. It is used only for
        ' AttendiRitardoQueryAsincrona and AnnullaQueryAsincrona on the pending command.
        Dim Sincronizzatore As New SP(ConnectionTimeOut)
        Dim WRK_Connessione As SqlConnection
        ' WRK_Comando is reused: first it runs the Sysobjects check, then it is replaced by the
        ' stored procedure command on the same connection.
        Dim WRK_Comando As SqlCommand

        ' NomeComando comes from the schema lookup by code and is used three ways: as the object
        ' checked in Sysobjects, as the command text of the procedure, and inside the
        ' unspecified-error message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareCreaOModifica).NomeOggetto
        ' ErroreFunzione, NumeroErrore and the other working members are not declared in this
        ' method, so they keep their values between calls. They are reset here so a previous
        ' outcome does not leak into this one, and StringaErrore is overwritten on every path
        ' further down.
        ErroreFunzione = False
        NumeroErrore = 0

        '****************************************
        'Apre la connessione in modo asincrono
        '****************************************
        WRK_Connessione = New SqlConnection(StringaConnessioneAsincrona(Server, DataBase))
        ' The connection string built here must allow asynchronous commands, because the procedure
        ' is later started with BeginExecuteNonQuery on this same connection.
        Try
            WRK_Connessione.Open()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            ' This leaves without passing through Sincronizza, since there is no open connection
            ' to close. NumeroErrore stays 0 in this case, so callers must test ErroreFunzione
            ' rather than the code to detect it.
            Exit Sub
        End Try

        '*******************************
        'Verifica la versione del DB
        '*******************************
        StringaSQL = "Select * from Sysobjects"
        ' object_id yields NULL for a name that does not exist, so the WHERE clause then matches
        ' no row. The query returns a row only when the procedure is present in this database.
        StringaSQL &= " where id = object_id(@NomeOggetto)"

        WRK_Comando = New SqlCommand(StringaSQL, WRK_Connessione)
        ' The name goes in as a parameter wrapped as [dbo].[name], so object_id resolves it in the
        ' dbo schema rather than the caller's default schema.
        WRK_Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            ' TabellaSQL keeps an open reader on WRK_Connessione. It has to be closed before the
            ' stored procedure command runs, because a SqlConnection without multiple active
            ' result sets allows only one open reader at a time.
            TabellaSQL = WRK_Comando.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            ' This jumps to Sincronizza so the opened connection gets closed; NumeroErrore stays 0
            ' here as well.
            GoTo Sincronizza
        End Try

        With TabellaSQL
            ' HasRows is the whole version test. An empty result means the database lacks the
            ' procedure, which is reported with the version-unavailable resource message and
            ' NumeroErrore left at 0.
            If .HasRows Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With

        If ErroreFunzione Then GoTo Sincronizza

        Try
            ' With CommandType StoredProcedure the text is only the procedure name. Every
            ' parameter added below is matched by name, so each name must equal one declared by
            ' the procedure, while the order of the Add calls does not matter.
            WRK_Comando = New SqlCommand(NomeComando, WRK_Connessione)
            With WRK_Comando
                .CommandType = CommandType.StoredProcedure
            End With
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
            ' Constructing a command does not contact the server, so a failure here is a local
            ' one. It is recorded without a code, leaving NumeroErrore at 0.
            GoTo Sincronizza
        End Try

        '**********************************************
        'Definizione dei parametri di ritorno e opzio.
        '**********************************************
        NomeParametroSQL = "@Ritorno"
        TipoParametroSQL = SqlDbType.Int
        ' @Ritorno receives the procedure's result code, which is copied into NumeroErrore after
        ' EndExecuteNonQuery and drives both the success flag and the message chosen below.
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = 0
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@StringaErrore"
        TipoParametroSQL = SqlDbType.NVarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' An output NVarChar needs an explicit Size, because SqlClient rejects a variable-length
        ' output parameter of size 0. The value 4000 is the largest NVarChar length short of max.
        ParametroSQL.Size = 4000
        ParametroSQL.Value = ""
        ParametroSQL.Direction = ParameterDirection.Output

        NomeParametroSQL = "@CausalePrimoTrasferimento"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' The transfer reason is always the create-new-object resource text, whichever branch the
        ' procedure takes. Because no Size is set, SqlClient takes the length from the value.
        WRK_Comando.Parameters(NomeParametroSQL).Value = My.Resources.Resources.Creazione_nuovo_oggetto_hardware

        '**********************************************
        'Definizione dei parametri di input
        '**********************************************
        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' Guid is a value type, so none of the UniqueIdentifier parameters can be sent as NULL.
        ' Whatever the caller passes reaches the procedure unchanged, and the negative codes below
        ' report which referenced object the procedure did not find.
        ParametroSQL.Value = SIDOrganizzazione

        NomeParametroSQL = "@SIDArea"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' The location members SIDArea through SIDPostazione share the single code -7. Its message
        ' names area, site, building, floor, room and workstation together, so it does not say
        ' which one failed.
        ParametroSQL.Value = SIDArea

        NomeParametroSQL = "@SIDSito"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = SIDSito

        NomeParametroSQL = "@SIDBuilding"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = SIDBuilding

        NomeParametroSQL = "@SIDPiano"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = SIDPiano

        NomeParametroSQL = "@SIDRoom"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = SIDRoom

        NomeParametroSQL = "@SIDPostazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = SIDPostazione

        NomeParametroSQL = "@SIDHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = SIDHardware

        NomeParametroSQL = "@SIDTipoHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' Type, producer and model share code -9, so that message cannot tell which of the three
        ' was not found.
        ParametroSQL.Value = SIDTipoHardware

        NomeParametroSQL = "@SIDProduttoreHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = SIDProduttoreHardware

        NomeParametroSQL = "@SIDModelloHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = SIDModelloHardware

        NomeParametroSQL = "@SIDCentroCosto"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = SIDCentroCosto

        NomeParametroSQL = "@SIDCentroSubCosto"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' The second- and third-level cost centres share code -15.
        ParametroSQL.Value = SIDCentroSubCosto

        NomeParametroSQL = "@SIDCentroSubSubCosto"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = SIDCentroSubSubCosto

        NomeParametroSQL = "@SIDContratto"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' Contract, priority, coverage, support group and supplier each have their own code: -11,
        ' -12, -13, -14 and -10 respectively.
        ParametroSQL.Value = SIDContratto

        NomeParametroSQL = "@SIDPriorità"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = SIDPriorità

        NomeParametroSQL = "@SIDCopertura"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = SIDCopertura

        NomeParametroSQL = "@SIDGruppoSupporto"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = SIDGruppoSupporto

        NomeParametroSQL = "@SIDFornitore"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = SIDFornitore

        NomeParametroSQL = "@EreditaProprietarioDaPostazione"
        TipoParametroSQL = SqlDbType.Bit
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' The two inheritance bits travel together with SIDPostazioneProprietario. An owner
        ' workstation the procedure cannot find comes back as -8.
        ParametroSQL.Value = EreditaProprietarioDaPostazione

        NomeParametroSQL = "@EreditaCentriCostoDaProprietario"
        TipoParametroSQL = SqlDbType.Bit
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = EreditaCentriCostoDaProprietario

        NomeParametroSQL = "@SIDPostazioneProprietario"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = SIDPostazioneProprietario

        NomeParametroSQL = "@NumeroBolla"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' VB Trim strips leading and trailing spaces and returns an empty string for Nothing, so
        ' every trimmed VarChar parameter is sent as text and never as NULL.
        ParametroSQL.Value = Trim(NumeroBolla)

        NomeParametroSQL = "@DataBolla"
        TipoParametroSQL = SqlDbType.DateTime
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' DateTime parameters accept only dates inside the SQL datetime range. The default Date
        ' value lies before that range, so DataBolla, DataDecorrenzaGaranzia and DataBIOS must
        ' each hold a real date or the call fails.
        ParametroSQL.Value = DataBolla

        NomeParametroSQL = "@DataDecorrenzaGaranzia"
        TipoParametroSQL = SqlDbType.DateTime
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = DataDecorrenzaGaranzia

        NomeParametroSQL = "@DurataGaranziaMesi"
        TipoParametroSQL = SqlDbType.TinyInt
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' Byte maps exactly onto TinyInt, so any month count from 0 to 255 passes without
        ' conversion.
        ParametroSQL.Value = DurataGaranziaMesi

        NomeParametroSQL = "@DescrizioneHardware"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = Trim(DescrizioneHardware)

        NomeParametroSQL = "@AttivaAssistenzaHardware"
        TipoParametroSQL = SqlDbType.Bit
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = AttivaAssistenzaHardware

        NomeParametroSQL = "@AttivaAggiornamentoAutomatico"
        TipoParametroSQL = SqlDbType.Bit
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = AttivaAggiornamentoAutomatico

        NomeParametroSQL = "@NomeNetBIOS"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = Trim(NomeNetBIOS)

        NomeParametroSQL = "@DominioWorkgroup"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = Trim(DominioWorkgroup)

        NomeParametroSQL = "@NomeSistemaOperativo"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = Trim(NomeSistemaOperativo)

        NomeParametroSQL = "@VersioneSistemaOperativo"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = Trim(VersioneSistemaOperativo)

        NomeParametroSQL = "@ServicePackSistemaOperativo"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = Trim(ServicePackSistemaOperativo)

        NomeParametroSQL = "@LinguaSistemaOperativo"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = Trim(LinguaSistemaOperativo)

        NomeParametroSQL = "@RAM"
        TipoParametroSQL = SqlDbType.BigInt
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = RAM

        NomeParametroSQL = "@TipoCPU"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = Trim(TipoCPU)

        NomeParametroSQL = "@NumeroCPU"
        TipoParametroSQL = SqlDbType.SmallInt
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' NumeroCPU, NumeroCore and NumeroVCPU are Short and go out as SmallInt, so their whole
        ' range fits.
        ParametroSQL.Value = NumeroCPU

        NomeParametroSQL = "@NumeroCore"
        TipoParametroSQL = SqlDbType.SmallInt
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = NumeroCore

        NomeParametroSQL = "@NumeroVCPU"
        TipoParametroSQL = SqlDbType.SmallInt
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = NumeroVCPU

        NomeParametroSQL = "@VelocitàCPU"
        TipoParametroSQL = SqlDbType.SmallInt
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = VelocitàCPU

        NomeParametroSQL = "@IndirizzoMAC"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = Trim(IndirizzoMAC)

        NomeParametroSQL = "@IndirizzoIPv4"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = Trim(IndirizzoIPv4)

        NomeParametroSQL = "@IndirizzoIPv6"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = Trim(IndirizzoIPV6)

        NomeParametroSQL = "@SerialNumber"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = Trim(SerialNumber)

        NomeParametroSQL = "@VersioneBIOS"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = Trim(VersioneBIOS)

        NomeParametroSQL = "@DataBIOS"
        TipoParametroSQL = SqlDbType.DateTime
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = DataBIOS

        NomeParametroSQL = "@PasswordBIOS"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = Trim(PasswordBIOS)

        NomeParametroSQL = "@Matricola"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = Trim(Matricola)

        NomeParametroSQL = "@Note"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = Trim(Note)

        NomeParametroSQL = "@UUID"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = UUID

        NomeParametroSQL = "@SIDFlag1Hardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' Each flag Guid pairs with its note. A flag the procedure cannot find returns -16, -17 or
        ' -18 for flags 1, 2 and 3.
        ParametroSQL.Value = SIDFlag1Hardware

        NomeParametroSQL = "@NoteFlag1Hardware"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' The flag notes, IMEI, PUK and MSISDN are assigned without Trim. Surrounding spaces
        ' therefore reach the procedure, and a Nothing argument is not turned into an empty
        ' string.
        ParametroSQL.Value = NoteFlag1Hardware

        NomeParametroSQL = "@SIDFlag2Hardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = SIDFlag2Hardware

        NomeParametroSQL = "@NoteFlag2Hardware"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = NoteFlag2Hardware

        NomeParametroSQL = "@SIDFlag3Hardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = SIDFlag3Hardware

        NomeParametroSQL = "@NoteFlag3Hardware"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = NoteFlag3Hardware

        NomeParametroSQL = "@IMEI"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = IMEI

        NomeParametroSQL = "@PUK"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = PUK

        NomeParametroSQL = "@MSISDN"
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = WRK_Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ParametroSQL.Value = MSISDN

        Try
            ' BeginExecuteNonQuery only starts the procedure and returns at once. A failure while
            ' starting it is recorded as -101, and the Select below is skipped.
            ReturnAsync = WRK_Comando.BeginExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = -101
            StringaErrore = ex.Message
            GoTo Sincronizza
        End Try

        '*****************************
        'Attende il termine della SP
        '*****************************
        If Sincronizzatore.AttendiRitardoQueryAsincrona(ReturnAsync, 2, 10) Then
            ' The call is ended here only when AttendiRitardoQueryAsincrona returned True.
            ' EndExecuteNonQuery rethrows an error raised during execution, which is recorded as
            ' 1001; that code is positive, yet the jump skips the sign test below, so
            ' ErroreFunzione stays True.
            Try
                WRK_Comando.EndExecuteNonQuery(ReturnAsync)
            Catch ex As Exception
                ErroreFunzione = True
                NumeroErrore = 1001
                StringaErrore = ex.Message
                GoTo Sincronizza
            End Try

            ' Output parameter values are filled in only once EndExecuteNonQuery has completed,
            ' which is why they are read at this point and not earlier.
            NumeroErrore = WRK_Comando.Parameters("@Ritorno").Value
            ' If the procedure left @StringaErrore NULL, its DBNull value cannot become a String,
            ' and the catch falls back to an empty message.
            Try
                StringaErrore = WRK_Comando.Parameters("@StringaErrore").Value
            Catch ex As Exception
                StringaErrore = ""
            End Try

            ' Flag di errore 
            If NumeroErrore > 0 Then
                ' Positive codes mean success, while zero and negatives mean failure. For example,
                ' 2 gives ErroreFunzione False, while -7 and 0 give True.
                ErroreFunzione = False
            Else
                ErroreFunzione = True
            End If

            ' Codes -2 and -1 keep the text the procedure returned in @StringaErrore. Every other
            ' code replaces it with a resource message, so the server's own text is dropped for
            ' them.
            Select Case NumeroErrore
                Case -2 'Errore SQL
                Case -1 'Errore di OverFlow
                Case 1
                    StringaErrore = My.Resources.Resources.Oggetto_hardware_creato_correttamente
                Case 2
                    StringaErrore = My.Resources.Resources.Oggetto_hardware_modificato_correttamente
                Case -20
                    StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_registrazione_delle_modifiche_degli_oggetti_hardware_è_attivata_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_è_diverso
                Case -19
                    StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste
                Case -18
                    StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Flag3_hardware_non_presente
                Case -17
                    StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Flag2_hardware_non_presente
                Case -16
                    StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Flag1_hardware_non_presente
                Case -15
                    StringaErrore = My.Resources.Resources.I_centri_di_costo_di_secondo_o_terzo_livello_non_sono_presenti
                Case -14
                    StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
                Case -13
                    StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_copertura_non_esiste
                Case -12
                    StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_La_priorità_non_esiste
                Case -11
                    StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste
                Case -10
                    StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_fornitore_non_esiste
                Case -9
                    StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Tipo_hardware_o_produttore_o_modello_non_presenti
                Case -8
                    StringaErrore = My.Resources.Resources.La_postazione_del_proprietario_non_esiste
                Case -7
                    StringaErrore = My.Resources.Resources.L_area_il_sito_il_building_il_piano_la_room_oppure_la_postazione_non_sono_presenti
                Case -6
                    StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                Case -5
                    StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                Case -4
                    StringaErrore = My.Resources.Resources.Il_database_è_in_fase_di_aggiornamento
                Case -3
                    StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                Case Else
                    ' Any unlisted code, including 0 and positives above 2, gets the generic
                    ' message with the procedure name and code appended. For example, code 3
                    ' produces the text ending in " (name [3])", while ErroreFunzione stays False
                    ' because 3 is positive.
                    StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
            End Select
        Else
            ' A False result from the wait cancels the pending command through
            ' AnnullaQueryAsincrona before the connection is closed below. It records -1002 with
            ' the time-limit message, and the output parameters are not read on this path.
            Sincronizzatore.AnnullaQueryAsincrona(WRK_Comando, ReturnAsync)
            ErroreFunzione = True
            NumeroErrore = -1002
            StringaErrore = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
        End If

Sincronizza:

        ' Every path that follows a successful Open reaches this line, success included, so the
        ' connection opened at the start is closed here before the method returns.
        WRK_Connessione.Close()
    End Sub

End Class
