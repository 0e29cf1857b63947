' Runs the hardware create-or-modify stored procedure on a given server and database, waiting a
' bounded time for an asynchronous execution to finish. The method opens its own connection,
' checks in Sysobjects that the procedure exists, builds a command with two output parameters and
' one input parameter per argument, then starts it with BeginExecuteNonQuery. It then waits
' through FunzioniSP and either ends the call and reads @Ritorno and @StringaErrore, or cancels
' it. Nothing is returned. The outcome is left in the class fields ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, which the caller reads after the call. Each
' step is guarded by the error flag, so the first failure skips all later steps.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "SPHardwareCreaOModifica35_1 (SISTEMA CHIAMANTE)"
    Friend Sub SPHardwareCreaOModifica351_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDArea As System.Guid, ByVal SIDSito As System.Guid, ByVal SIDBuilding As System.Guid, ByVal SIDPiano As System.Guid, ByVal SIDRoom As System.Guid, ByVal SIDPostazione As System.Guid, ByVal SIDHardware As System.Guid, ByVal SIDTipoHardware As System.Guid, ByVal SIDProduttoreHardware As System.Guid, ByVal SIDModelloHardware As System.Guid, ByVal EreditaProprietarioDaPostazione As Boolean, ByVal EreditaCentriCostoDaProprietario As Boolean, ByVal SIDPostazioneProprietario As System.Guid, ByVal SIDCentroCosto As System.Guid, ByVal SIDCentroSubCosto As System.Guid, ByVal SIDCentroSubSubCosto As System.Guid, ByVal SIDFornitoreSupporto As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDPriorità As System.Guid, ByVal SIDCopertura As System.Guid, ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid, ByVal SIDGruppoSupporto As System.Guid, ByVal SIDFornitoreAcquisto As System.Guid, ByVal NumeroBolla As String, ByVal DataBolla As Date, ByVal DataDecorrenzaGaranzia As Date, ByVal DurataGaranziaMesi As Byte, ByVal DescrizioneHardware As String, ByVal AttivaAssistenza As Boolean, ByVal AttivaAggiornamentoAutomatico As Boolean, ByVal NomeNetBIOS As String, ByVal DominioWorkgroup As String, ByVal NomeSistemaOperativo As String, ByVal VersioneSistemaOperativo As String, ByVal ServicePackSistemaOperativo As String, ByVal LinguaSistemaOperativo As String, ByVal RAM As Long, ByVal TipoCPU As String, ByVal NumeroCPU As Short, ByVal NumeroCore As Short, ByVal NumeroVCPU As Short, ByVal VelocitàCPU As Integer, ByVal SerialNumber As String, ByVal SerialNumber2 As String, ByVal VersioneBIOS As String, ByVal DataBIOS As Date, ByVal PasswordBIOS As String, ByVal Matricola As String, ByVal Note As String, ByVal UUID As System.Guid, ByVal SIDFlag1Hardware As System.Guid, ByVal NoteFlag1Hardware As String, ByVal SIDFlag2Hardware As System.Guid, ByVal NoteFlag2Hardware As String, ByVal SIDFlag3Hardware As System.Guid, ByVal NoteFlag3Hardware As String, ByVal IMEI As String, ByVal IMEI2 As String, ByVal PUK As String, ByVal PIN As String, ByVal MSISDN As String, ByVal DataScadenzaElemento As Date, ByVal CustomValues As XElement)


        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        ' Kept apart from ErroreFunzione_internal so that a failed Open skips the existence check
        ' and the execution, and lands directly in the final Else branch.
        Dim ErroreConnessione As Boolean
        ' The same IAsyncResult from BeginExecuteNonQuery must be handed to the wait, to
        ' EndExecuteNonQuery and to the cancellation; a different object would not refer to this
        ' execution.
        Dim CorrelazioneAsincrona As IAsyncResult

        ' Built with the instance's ConnectionTimeOut_internal value and used here only for the
        ' wait and the cancellation of the asynchronous call.
        Dim FunzioniSP As New SP(ConnectionTimeOut_internal)

        ' Resolved first because the name is used three times: in the existence lookup, as the
        ' command text, and when translating the return code into a message.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareCreaOModifica).NomeOggetto

        '-default
        ErroreFunzione_internal = False
        ' The error fields belong to the instance and keep the last call's values, so they are
        ' cleared here. StringaErrore_internal is instead assigned on each path below: by the Open
        ' failure, by the reader failure, or by the existence check.
        NumeroErrore_internal = 0

        '-esecuzione connessione al database
        Connessione = New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ' NumeroErrore_internal stays 0 on this path, so a failed connection reports only a
            ' message and an error flag.
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        '-verifica sussistenza della stored procedure sul database aperto
        If ErroreConnessione = False Then
            ' object_id returns NULL for a name that does not exist, and "id = NULL" matches no
            ' row. So an existing procedure yields one row and a missing one yields none, with no
            ' exception either way.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' Only the dbo schema is checked. A procedure of the same name under another schema
            ' gets the "not available for this version" result.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            Try
                TabellaSQL_internal = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' HasRows decides availability. With no row, the error flag is set with the
                    ' resource message and NumeroErrore_internal stays 0, so the procedure is
                    ' never called.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the procedure command runs on this
                    ' connection. Without multiple active result sets, a SqlConnection allows only
                    ' one open reader at a time.
                    .Close()
                End With
            End If

            ' Reached only when the procedure was found and the reader was read without error.
            If ErroreFunzione_internal = False Then
                'Creazione del comando
                '----------------------------------------------------------------
                Try
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    ' With StoredProcedure, the command text is the bare procedure name and
                    ' SqlClient sends each parameter by name. The names below must therefore match
                    ' the procedure's declared parameters, while their order does not matter.
                    Comando.CommandType = System.Data.CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then
                    '-parametro di uscita
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' Parameters.Add returns the new parameter, which is kept in
                    ' ParametroSQL_internal so its value, size and direction can be set on the
                    ' following lines.
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                    '-
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A variable-length output parameter needs an explicit size for the value
                    ' coming back. 4000 is the largest non-MAX nvarchar, so longer procedure text
                    ' is cut to 4000 characters.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                    '-
                    NomeParametroSQL_internal = "@CausalePrimoTrasferimento"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The value is always the same resource text, whatever the arguments. The same
                    ' text is therefore sent whether the call creates a new item or modifies an
                    ' existing one.
                    Comando.Parameters(NomeParametroSQL_internal).Value = My.Resources.Resources.Creazione_nuovo_oggetto_hardware

                    '-parametri cablati
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SwTestaDirittiEsecuzione
                    '-
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDOrganizzazione
                    '-
                    NomeParametroSQL_internal = "@SIDArea"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDArea
                    '-
                    NomeParametroSQL_internal = "@SIDSito"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDSito
                    '-
                    NomeParametroSQL_internal = "@SIDBuilding"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDBuilding
                    '-
                    NomeParametroSQL_internal = "@SIDPiano"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDPiano
                    '-
                    NomeParametroSQL_internal = "@SIDRoom"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDRoom
                    '-
                    NomeParametroSQL_internal = "@SIDPostazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDPostazione
                    '-
                    NomeParametroSQL_internal = "@SIDHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDHardware
                    '-
                    NomeParametroSQL_internal = "@SIDTipoHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDTipoHardware
                    '-
                    NomeParametroSQL_internal = "@SIDProduttoreHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDProduttoreHardware
                    '-
                    NomeParametroSQL_internal = "@SIDModelloHardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDModelloHardware
                    '-
                    NomeParametroSQL_internal = "@EreditaProprietarioDaPostazione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = EreditaProprietarioDaPostazione
                    '-
                    NomeParametroSQL_internal = "@EreditaCentriCostoDaProprietario"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = EreditaCentriCostoDaProprietario
                    '-
                    NomeParametroSQL_internal = "@SIDPostazioneProprietario"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDPostazioneProprietario
                    '-
                    NomeParametroSQL_internal = "@SIDCentroCosto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDCentroCosto
                    '-
                    NomeParametroSQL_internal = "@SIDCentroSubCosto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDCentroSubCosto
                    '-
                    NomeParametroSQL_internal = "@SIDCentroSubSubCosto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDCentroSubSubCosto
                    '-
                    NomeParametroSQL_internal = "@SIDFornitoreSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDFornitoreSupporto
                    '-
                    NomeParametroSQL_internal = "@SIDContratto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDContratto
                    '-
                    NomeParametroSQL_internal = "@SIDPriorità"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDPriorità
                    '-
                    NomeParametroSQL_internal = "@SIDCopertura"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDCopertura
                    '-
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDTipoGruppoSupporto1
                    '-
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDTipoGruppoSupporto2
                    '-
                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDGruppoSupporto
                    '-
                    NomeParametroSQL_internal = "@SIDFornitoreAcquisto"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDFornitoreAcquisto
                    '-
                    NomeParametroSQL_internal = "@NumeroBolla"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' VB Trim turns Nothing into an empty string and strips leading and trailing
                    ' spaces. Every trimmed text parameter therefore always sends a value, for
                    ' example "  PC01 " goes out as "PC01".
                    ParametroSQL_internal.Value = Trim(NumeroBolla)
                    '-
                    NomeParametroSQL_internal = "@DataBolla"
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = DataBolla
                    '-
                    NomeParametroSQL_internal = "@DataDecorrenzaGaranzia"
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = DataDecorrenzaGaranzia
                    '-
                    NomeParametroSQL_internal = "@DurataGaranziaMesi"
                    ' Byte and TinyInt share the range 0 to 255, so every DurataGaranziaMesi value
                    ' fits.
                    TipoParametroSQL_internal = SqlDbType.TinyInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = DurataGaranziaMesi
                    '-
                    NomeParametroSQL_internal = "@DescrizioneHardware"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = Trim(DescrizioneHardware)
                    '-
                    NomeParametroSQL_internal = "@AttivaAssistenza"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = AttivaAssistenza
                    '-
                    NomeParametroSQL_internal = "@AttivaAggiornamentoAutomatico"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = AttivaAggiornamentoAutomatico
                    '-
                    NomeParametroSQL_internal = "@NomeNetBIOS"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = Trim(NomeNetBIOS)
                    '-
                    NomeParametroSQL_internal = "@DominioWorkgroup"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = Trim(DominioWorkgroup)
                    '-
                    NomeParametroSQL_internal = "@NomeSistemaOperativo"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = Trim(NomeSistemaOperativo)
                    '-
                    NomeParametroSQL_internal = "@VersioneSistemaOperativo"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = Trim(VersioneSistemaOperativo)
                    '-
                    NomeParametroSQL_internal = "@ServicePackSistemaOperativo"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = Trim(ServicePackSistemaOperativo)
                    '-
                    NomeParametroSQL_internal = "@LinguaSistemaOperativo"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = Trim(LinguaSistemaOperativo)
                    '-
                    NomeParametroSQL_internal = "@RAM"
                    TipoParametroSQL_internal = SqlDbType.BigInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = RAM
                    '-
                    NomeParametroSQL_internal = "@TipoCPU"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = Trim(TipoCPU)
                    '-
                    NomeParametroSQL_internal = "@NumeroCPU"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = NumeroCPU
                    '-
                    NomeParametroSQL_internal = "@NumeroCore"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = NumeroCore
                    '-
                    NomeParametroSQL_internal = "@NumeroVCPU"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = NumeroVCPU
                    '-
                    NomeParametroSQL_internal = "@VelocitàCPU"
                    ' The argument is an Integer but the parameter is SmallInt, which holds -32768
                    ' to 32767. A value outside that range fails on conversion when the command is
                    ' sent, which also shows up as error 1001.
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = VelocitàCPU
                    '-
                    NomeParametroSQL_internal = "@SerialNumber"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = Trim(SerialNumber)
                    '-
                    NomeParametroSQL_internal = "@SerialNumber2"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = Trim(SerialNumber2)
                    '-
                    NomeParametroSQL_internal = "@VersioneBIOS"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = Trim(VersioneBIOS)
                    '-
                    NomeParametroSQL_internal = "@DataBIOS"
                    ' Same datetime range rule as @DataBolla: DataBIOS must fall between 1753 and
                    ' 9999.
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = DataBIOS
                    '-
                    NomeParametroSQL_internal = "@PasswordBIOS"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = Trim(PasswordBIOS)
                    '-
                    NomeParametroSQL_internal = "@Matricola"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = Trim(Matricola)
                    '-
                    NomeParametroSQL_internal = "@Note"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = Trim(Note)
                    '-
                    NomeParametroSQL_internal = "@UUID"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' UUID is sent as given, like the other Guid parameters, so it always carries
                    ' a value.
                    ParametroSQL_internal.Value = UUID
                    '-
                    NomeParametroSQL_internal = "@SIDFlag1Hardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDFlag1Hardware
                    '-
                    NomeParametroSQL_internal = "@NoteFlag1Hardware"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Unlike the trimmed fields, the flag notes and the IMEI, PUK, PIN and MSISDN
                    ' values go out exactly as given, with surrounding spaces kept.
                    ParametroSQL_internal.Value = NoteFlag1Hardware
                    '-
                    NomeParametroSQL_internal = "@SIDFlag2Hardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDFlag2Hardware
                    '-
                    NomeParametroSQL_internal = "@NoteFlag2Hardware"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = NoteFlag2Hardware
                    '-
                    NomeParametroSQL_internal = "@SIDFlag3Hardware"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = SIDFlag3Hardware
                    '-
                    NomeParametroSQL_internal = "@NoteFlag3Hardware"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = NoteFlag3Hardware
                    '-
                    NomeParametroSQL_internal = "@IMEI"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = IMEI
                    '-
                    NomeParametroSQL_internal = "@IMEI2"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = IMEI2
                    '-
                    NomeParametroSQL_internal = "@PUK"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = PUK
                    '-
                    NomeParametroSQL_internal = "@PIN"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = PIN
                    '-
                    NomeParametroSQL_internal = "@MSISDN"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = MSISDN
                    '-
                    NomeParametroSQL_internal = "@DataScadenzaElemento"
                    TipoParametroSQL_internal = SqlDbType.DateTime
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = DataScadenzaElemento
                    '-
                    NomeParametroSQL_internal = "@CustomValues"
                    TipoParametroSQL_internal = SqlDbType.Xml
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A Nothing CustomValues leaves the parameter unsupplied, like the untrimmed
                    ' text parameters above. The element is sent as its XML text.
                    If CustomValues IsNot Nothing Then
                        Comando.Parameters(NomeParametroSQL_internal).Value = CustomValues.ToString
                    End If

                    '-esecuzione della query e attesa del completamento della query attendendo intervallini di 2 secondi per 10 volte
                    Try
                        ' Only the start happens here. An exception thrown while starting, such as
                        ' a parameter value that cannot be converted, sets code 1001 and skips the
                        ' wait.
                        CorrelazioneAsincrona = Comando.BeginExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try

                    If ErroreFunzione_internal = False Then
                        ' A False result means the wait gave up before the call completed.
                        ' The call is then cancelled and ended, the code goes to the timeout
                        ' error, and the connection is closed below.
                        If FunzioniSP.AttendiRitardoQueryAsincrona(CorrelazioneAsincrona, 2, 10) Then
                            Try
                                ' EndExecuteNonQuery completes the call and rethrows any error
                                ' raised while executing, including SQL errors from the procedure.
                                ' These get the same code 1001 as a failed start, so the two cases
                                ' are told apart only by the message.
                                Comando.EndExecuteNonQuery(CorrelazioneAsincrona)
                            Catch ex As Exception
                                ErroreFunzione_internal = True
                                NumeroErrore_internal = 1001
                                StringaErrore_internal = ex.Message
                            End Try
                            If ErroreFunzione_internal = False Then
                                Try
                                    ' Output values are readable only now that the call has ended.
                                    ' A DBNull in @StringaErrore makes CStr throw, which is turned
                                    ' into an empty message.
                                    StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                                Catch ex As Exception
                                    StringaErrore_internal = ""
                                End Try
                                Try
                                    ' If @Ritorno comes back as DBNull or cannot be converted, the
                                    ' code becomes -1, and the message set here replaces the text
                                    ' read from @StringaErrore just above.
                                    NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                                Catch ex As Exception
                                    NumeroErrore_internal = -1
                                    StringaErrore_internal = ex.Message
                                End Try
                                ' Only a positive code counts as success. For example, @Ritorno 5
                                ' clears the error flag, while 0 or -3 sets it. A procedure that
                                ' leaves @Ritorno at its initial 0 is therefore reported as an
                                ' error.
                                If NumeroErrore_internal > 0 Then
                                    ErroreFunzione_internal = False
                                Else
                                    ErroreFunzione_internal = True
                                End If
                                ' Every code except -1 and -2 has its message replaced by the text
                                ' that StringaDescrizioneErrore35 returns for this procedure and
                                ' that code, so the @StringaErrore text is dropped. For example, 5
                                ' and -3 are translated. -2 keeps the procedure's own
                                ' @StringaErrore text. -1 keeps either that text or the conversion
                                ' exception's message.
                                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                    ' The integer is cast to CodiciErrore35 without any check that
                                    ' the value is a defined member.
                                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                                End If
                            End If
                        Else
                            ' The timeout takes -1002, distinct from the 1001 used for a failed
                            ' start or end. Because this branch skips the translation above, the
                            ' message is the fixed resource text.
                            FunzioniSP.AnnullaQueryAsincrona(Comando, CorrelazioneAsincrona)
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = -1002
                            StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                        End If
                    End If
                End If
            End If
            ' Reached after the success, error and timeout branches once Open has succeeded, so
            ' the connection opened at the start is closed on those paths.
            Connessione.Close()
        Else
            ' The Open exception message was already stored in StringaErrore_internal. Here only
            ' the flag is raised, and NumeroErrore_internal keeps the 0 set at the start.
            ErroreFunzione_internal = True
        End If
    End Sub
#End Region

End Class
