' Sends one hardware record's attributes to a SQL Server stored procedure and reports the outcome
' through the class's shared result fields, not through a return value. The procedure's name comes
' from the schema entry for SPHardwareCreaOModifica. The method opens a connection, confirms that
' a dbo object with that name exists, then rebuilds the command against it and binds each argument
' as a named parameter, plus two output parameters. It starts the call with BeginExecuteNonQuery
' and waits through a helper on an SP instance, which also cancels the call if the wait fails.
' Afterwards @Ritorno and @StringaErrore are read back and turned into ErroreFunzione_internal,
' NumeroErrore_internal and StringaErrore_internal, which a caller must read before the next call
' on the same instance overwrites them.
Imports System.Data.SqlClient

Partial Public Class SP35

    Friend Sub SPHardwareCreaOModifica350_ASYNC(
            ByVal NomeServer As String,
            ByVal NomeDataBase As String,
            ByVal SwTestaDirittiEsecuzione As Boolean,
            ByVal SIDOrganizzazione As Guid,
            ByVal SIDArea As Guid,
            ByVal SIDSito As Guid,
            ByVal SIDBuilding As Guid,
            ByVal SIDPiano As Guid,
            ByVal SIDRoom As Guid,
            ByVal SIDPostazione As Guid,
            ByVal SIDHardware As Guid,
            ByVal SIDTipoHardware As Guid,
            ByVal SIDProduttoreHardware As Guid,
            ByVal SIDModelloHardware As Guid,
            ByVal EreditaProprietarioDaPostazione As Boolean,
            ByVal EreditaCentriCostoDaProprietario As Boolean,
            ByVal SIDPostazioneProprietario As Guid,
            ByVal SIDCentroCosto As Guid,
            ByVal SIDCentroSubCosto As Guid,
            ByVal SIDCentroSubSubCosto As Guid,
            ByVal SIDFornitoreSupporto As Guid,
            ByVal SIDContratto As Guid,
            ByVal SIDPriorità As Guid,
            ByVal SIDCopertura As Guid,
            ByVal SIDTipoGruppoSupporto1 As Guid,
            ByVal SIDTipoGruppoSupporto2 As Guid,
            ByVal SIDGruppoSupporto As Guid,
            ByVal SIDFornitoreAcquisto As Guid,
            ByVal NumeroBolla As String,
            ByVal DataBolla As Date,
            ByVal DataDecorrenzaGaranzia As Date,
            ByVal DurataGaranziaMesi As Byte,
            ByVal DescrizioneHardware As String,
            ByVal AttivaAssistenza As Boolean,
            ByVal AttivaAggiornamentoAutomatico As Boolean,
            ByVal NomeNetBIOS As String,
            ByVal DominioWorkgroup As String,
            ByVal NomeSistemaOperativo As String,
            ByVal VersioneSistemaOperativo As String,
            ByVal ServicePackSistemaOperativo As String,
            ByVal LinguaSistemaOperativo As String,
            ByVal RAM As Long,
            ByVal TipoCPU As String,
            ByVal NumeroCPU As Short,
            ByVal NumeroCore As Short,
            ByVal NumeroVCPU As Short,
            ByVal VelocitàCPU As Integer,
            ByVal SerialNumber As String,
            ByVal SerialNumber2 As String,
            ByVal VersioneBIOS As String,
            ByVal DataBIOS As Date,
            ByVal PasswordBIOS As String,
            ByVal Matricola As String,
            ByVal Note As String,
            ByVal UUID As Guid,
            ByVal SIDFlag1Hardware As Guid,
            ByVal NoteFlag1Hardware As String,
            ByVal SIDFlag2Hardware As Guid,
            ByVal NoteFlag2Hardware As String,
            ByVal SIDFlag3Hardware As Guid,
            ByVal NoteFlag3Hardware As String,
            ByVal IMEI As String,
            ByVal IMEI2 As String,
            ByVal PUK As String,
            ByVal PIN As String,
            ByVal MSISDN As String,
            ByVal CustomValues As XElement
    )
        ' -----------------------------------------------------
        ' Creazione o modifica di un hardware
        ' -----------------------------------------------------
        Dim MySP As New SP(ConnectionTimeOut_internal)

        ' The resolved name is used twice: as the value checked against sysobjects and as the
        ' CommandText of the stored-procedure call. A wrong mapping therefore shows up as a
        ' missing-procedure message at the existence check, not as a failure during execution.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPHardwareCreaOModifica).NomeOggetto

        ' These fields belong to the instance and still hold the previous call's outcome, so they
        ' are reset before any work. StringaErrore_internal is not cleared here, but every later
        ' path assigns it.
        ErroreFunzione_internal = False
        ' Zero remains the number on the early exits (open failure, missing procedure, failed
        ' existence query, failed command setup), so a caller tells those cases apart only by the
        ' message text.
        NumeroErrore_internal = 0

        ' -----------------------------------------------------
        ' Apertura connessione verso database
        ' -----------------------------------------------------
        Dim TestaErrore As Boolean = False
        ' MySP, built above with ConnectionTimeOut_internal, is used only later for the wait and
        ' cancel helpers. This single connection carries both the existence query and the
        ' asynchronous Begin/End call.
        Dim MyConn As New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))

        Try
            ' An open failure is not rethrown. It sets the local TestaErrore, so the whole body is
            ' skipped and the final Else branch marks the call as failed.
            MyConn.Open()
        Catch ex As Exception
            TestaErrore = True
            ' The driver's exception text becomes the message reported to the caller for this
            ' case.
            StringaErrore_internal = ex.Message
        End Try

        ' -----------------------------------------------------
        ' Verifica disponibilità stored procedure o funzione
        ' -----------------------------------------------------
        If Not TestaErrore = True Then
            ' The query returns a row only when an object named dbo.<command> exists. Any object
            ' type matches, and the columns returned are never read.
            StringaSQL_internal = "Select * from Sysobjects"
            ' The bracketed name is assembled on the server from the @NomeComando parameter, so
            ' the name travels as data and is never spliced into the SQL text on the client.
            StringaSQL_internal += " where id = object_id(N'[dbo].[' + @NomeComando + N']')"
            ' This command exists only for the existence check. It is replaced before the
            ' procedure call, so its parameter does not carry over.
            Dim Comm As New SqlCommand(StringaSQL_internal, MyConn)
            ' AddWithValue infers NVarChar from the String value, which fits the N'' literals it
            ' is concatenated with inside the query.
            Comm.Parameters.AddWithValue("@NomeComando", NomeComando_internal)
            Try
                ' The reader stays open on MyConn until .Close below. A SqlConnection without
                ' multiple active result sets rejects another command while a reader is open, so
                ' the close has to come before the procedure is executed.
                TabellaSQL_internal = Comm.ExecuteReader
            Catch ex As Exception
                ' A failed query skips every later step through the ErroreFunzione_internal
                ' checks, and the connection is still closed at the end of the outer If block.
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try
            ' ErroreFunzione_internal is the only gate between steps. Each step below runs only
            ' while it is still False, which is why every Catch sets it.
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows Then
                        ' A successful check leaves the message empty until the procedure's own
                        ' text is read after execution.
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ' A missing procedure is reported as a failure without raising an
                        ' exception, and NumeroErrore_internal stays 0.
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing inside the With block releases the connection for the next command
                    ' whatever the check found.
                    .Close()
                End With
            End If

            ' -----------------------------------------------------
            ' Impostazione comando
            ' -----------------------------------------------------
            If ErroreFunzione_internal = False Then
                Try
                    ' A fresh command replaces the existence-check command. This keeps
                    ' @NomeComando out of the parameter set sent to the procedure.
                    Comm = New SqlCommand(NomeComando_internal, MyConn)
                    ' With CommandType.StoredProcedure, SqlClient sends parameters by name. The
                    ' order of the Add calls below need not match the procedure's declaration
                    ' order, but each name must be a parameter the procedure declares, or the
                    ' server rejects the call.
                    Comm.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    ' Setup failures are turned into a message like the other steps instead of
                    ' propagating to the caller.
                    StringaErrore_internal = ex.Message
                End Try
            End If

            ' -----------------------------------------------------
            ' Impostazione parametri
            ' -----------------------------------------------------
            If ErroreFunzione_internal = False Then
                ' -----------------------------------------------------
                ' Codice di ritorno
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@Ritorno"
                ' @Ritorno is bound with Output direction, not ParameterDirection.ReturnValue. The
                ' procedure must therefore declare @Ritorno as an OUTPUT parameter and assign it;
                ' a value given with RETURN is never read here.
                TipoParametroSQL_internal = SqlDbType.Int
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' -----------------------------------------------------
                ' Stringa di errore restituita da stored procedure
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@StringaErrore"
                ' The message parameter is NVarChar while the input text parameters below are
                ' VarChar, so the procedure's message can carry Unicode characters.
                TipoParametroSQL_internal = SqlDbType.NVarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' SqlClient needs a non-zero size for a variable-length output parameter. 4000 is
                ' the largest fixed length NVarChar allows.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = ParameterDirection.Output

                ' -----------------------------------------------------
                ' Causale primo trasferimento
                ' Installazione hardware in sostituzione
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@CausalePrimoTrasferimento"
                ' No size is set, so SqlClient sizes this VarChar input from the value's length on
                ' each call.
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The same resource text is sent on every call, whether the procedure ends up
                ' creating or modifying the record.
                Comm.Parameters(NomeParametroSQL_internal).Value = My.Resources.Creazione_nuovo_oggetto_hardware

                ' -----------------------------------------------------
                ' Test diritti di esecuzione
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                ' Boolean arguments bound as Bit reach the procedure as 1 for True and 0 for
                ' False.
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SwTestaDirittiEsecuzione

                ' -----------------------------------------------------
                ' ID organizzazione
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDOrganizzazione"
                ' The Guid arguments bind as UniqueIdentifier. Guid is a value type, so none of
                ' these keys can reach the procedure as NULL.
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDOrganizzazione

                ' -----------------------------------------------------
                ' ID area
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDArea"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDArea

                ' -----------------------------------------------------
                ' ID sito
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDSito"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDSito

                ' -----------------------------------------------------
                ' ID building
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDBuilding"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDBuilding

                ' -----------------------------------------------------
                ' ID piano
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDPiano"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDPiano

                ' -----------------------------------------------------
                ' ID room
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDRoom"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDRoom

                ' -----------------------------------------------------
                ' ID postazione
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDPostazione"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDPostazione

                ' -----------------------------------------------------
                ' ID hardware
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDHardware"
                ' SIDHardware is passed like the other keys. Nothing in this method tests it, so
                ' inserting or updating is decided entirely on the server.
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDHardware

                ' -----------------------------------------------------
                ' ID tipo hardware
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDTipoHardware"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDTipoHardware

                ' -----------------------------------------------------
                ' ID produttore hardware
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDProduttoreHardware"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDProduttoreHardware

                ' -----------------------------------------------------
                ' ID modello hardware
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDModelloHardware"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDModelloHardware

                ' -----------------------------------------------------
                ' Flag eredita proprietario da postazione
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@EreditaProprietarioDaPostazione"
                ' The two inheritance flags are independent Bit parameters. This method does not
                ' clear the owner or cost-centre keys when a flag is True; both flags and keys are
                ' sent as given.
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = EreditaProprietarioDaPostazione

                ' -----------------------------------------------------
                ' Flag eredita centri di costo da proprietario
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@EreditaCentriCostoDaProprietario"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = EreditaCentriCostoDaProprietario

                ' -----------------------------------------------------
                ' ID postazione proprietario
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDPostazioneProprietario"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' This key and the three cost-centre keys below are sent even when the inheritance
                ' flags ask for the values to be inherited.
                ParametroSQL_internal.Value = SIDPostazioneProprietario

                ' -----------------------------------------------------
                ' ID centro di costo
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDCentroCosto"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDCentroCosto

                ' -----------------------------------------------------
                ' ID sub centro di costo
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDCentroSubCosto"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDCentroSubCosto

                ' -----------------------------------------------------
                ' ID sub sub centro di costo
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDCentroSubSubCosto"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDCentroSubSubCosto

                ' -----------------------------------------------------
                ' ID fornitore supporto
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDFornitoreSupporto"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDFornitoreSupporto

                ' -----------------------------------------------------
                ' ID contratto
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDContratto"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDContratto

                ' -----------------------------------------------------
                ' ID priorità
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDPriorità"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDPriorità

                ' -----------------------------------------------------
                ' ID copertura
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDCopertura"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDCopertura

                ' -----------------------------------------------------
                ' ID tipo gruppo supporto 1
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDTipoGruppoSupporto1

                ' -----------------------------------------------------
                ' ID tipo gruppo supporto 2
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDTipoGruppoSupporto2

                ' -----------------------------------------------------
                ' ID gruppo supporto
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDGruppoSupporto"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDGruppoSupporto

                ' -----------------------------------------------------
                ' ID fornitore acquisto
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDFornitoreAcquisto"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDFornitoreAcquisto

                ' -----------------------------------------------------
                ' Numero bolla
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@NumeroBolla"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Trim from Microsoft.VisualBasic returns an empty string for Nothing as well as
                ' removing surrounding spaces. Each trimmed text field therefore reaches the
                ' procedure as a string, possibly empty, and never unset.
                ParametroSQL_internal.Value = Trim(NumeroBolla)

                ' -----------------------------------------------------
                ' Data bolla
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@DataBolla"
                ' Dates bind as SqlDbType.DateTime, whose range starts in the year 1753. An
                ' earlier Date argument makes the command call fail, which is reported as error
                ' 1001 whether it fails at start or at completion.
                TipoParametroSQL_internal = SqlDbType.DateTime
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = DataBolla

                ' -----------------------------------------------------
                ' Data decorrenza garanzia
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@DataDecorrenzaGaranzia"
                TipoParametroSQL_internal = SqlDbType.DateTime
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = DataDecorrenzaGaranzia

                ' -----------------------------------------------------
                ' Durata garanzia [mesi]
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@DurataGaranziaMesi"
                ' Byte matches TinyInt exactly, so any DurataGaranziaMesi from 0 to 255 passes
                ' without conversion.
                TipoParametroSQL_internal = SqlDbType.TinyInt
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = DurataGaranziaMesi

                ' -----------------------------------------------------
                ' Descrizione hardware
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@DescrizioneHardware"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = Trim(DescrizioneHardware)

                ' -----------------------------------------------------
                ' Flag attiva assistenza
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@AttivaAssistenza"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = AttivaAssistenza

                ' -----------------------------------------------------
                ' Flag attiva aggiornamento automatico
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@AttivaAggiornamentoAutomatico"
                TipoParametroSQL_internal = SqlDbType.Bit
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = AttivaAggiornamentoAutomatico

                ' -----------------------------------------------------
                ' Nome NetBIOS
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@NomeNetBIOS"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = Trim(NomeNetBIOS)

                ' -----------------------------------------------------
                ' Dominio/Workgroup
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@DominioWorkgroup"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = Trim(DominioWorkgroup)

                ' -----------------------------------------------------
                ' Nome sistema operativo
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@NomeSistemaOperativo"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = Trim(NomeSistemaOperativo)

                ' -----------------------------------------------------
                ' Versione sistema operativo
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@VersioneSistemaOperativo"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = Trim(VersioneSistemaOperativo)

                ' -----------------------------------------------------
                ' Service pack sistema operativo
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@ServicePackSistemaOperativo"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = Trim(ServicePackSistemaOperativo)

                ' -----------------------------------------------------
                ' Lingua sistema operativo
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@LinguaSistemaOperativo"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = Trim(LinguaSistemaOperativo)

                ' -----------------------------------------------------
                ' RAM [MB]
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@RAM"
                ' Long matches BigInt, so the full range of the RAM argument is accepted.
                TipoParametroSQL_internal = SqlDbType.BigInt
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = RAM

                ' -----------------------------------------------------
                ' Tipo CPU
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@TipoCPU"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = Trim(TipoCPU)

                ' -----------------------------------------------------
                ' Numero CPU
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@NumeroCPU"
                ' The Short counts match SmallInt, so the three CPU counts pass without
                ' conversion.
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = NumeroCPU

                ' -----------------------------------------------------
                ' Numero Core
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@NumeroCore"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = NumeroCore

                ' -----------------------------------------------------
                ' Numero Virtual CPU
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@NumeroVCPU"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = NumeroVCPU

                ' -----------------------------------------------------
                ' Velocità CPU [MHz]
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@VelocitàCPU"
                TipoParametroSQL_internal = SqlDbType.SmallInt
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = VelocitàCPU

                ' -----------------------------------------------------
                ' Seria number
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SerialNumber"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = Trim(SerialNumber)

                ' -----------------------------------------------------
                ' Seria number2
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SerialNumber2"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = Trim(SerialNumber2)

                ' -----------------------------------------------------
                ' Versione BIOS
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@VersioneBIOS"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = Trim(VersioneBIOS)

                ' -----------------------------------------------------
                ' Data BIOS
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@DataBIOS"
                TipoParametroSQL_internal = SqlDbType.DateTime
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = DataBIOS

                ' -----------------------------------------------------
                ' Password BIOS
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@PasswordBIOS"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' Because this value is trimmed like the other text fields, leading or trailing
                ' spaces in the BIOS password are removed before the procedure sees it.
                ParametroSQL_internal.Value = Trim(PasswordBIOS)

                ' -----------------------------------------------------
                ' Matricola
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@Matricola"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = Trim(Matricola)

                ' -----------------------------------------------------
                ' Note
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@Note"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = Trim(Note)

                ' -----------------------------------------------------
                ' UUID Univoco
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@UUID"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' UUID binds as a value-type Guid like the other keys, so it is always supplied.
                ParametroSQL_internal.Value = UUID


                ' -----------------------------------------------------
                ' ID flag 1 hardware
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDFlag1Hardware"
                ' Each of the three hardware flags pairs a Guid key, always sent, with a free-text
                ' note that is handled differently from the trimmed fields above.
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDFlag1Hardware

                ' -----------------------------------------------------
                ' Nota flag 1 hardware
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@NoteFlag1Hardware"
                ' The flag notes, IMEI, IMEI2, PUK, PIN and MSISDN are bound without Trim.
                ' Surrounding spaces reach the procedure as typed, and a Nothing value leaves the
                ' parameter without a value, so SqlClient does not send it and the procedure's
                ' default applies, or the call fails if it has none.
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = NoteFlag1Hardware

                ' -----------------------------------------------------
                ' ID flag 2 hardware
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDFlag2Hardware"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDFlag2Hardware

                ' -----------------------------------------------------
                ' Nota flag 2 hardware
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@NoteFlag2Hardware"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = NoteFlag2Hardware

                ' -----------------------------------------------------
                ' ID flag 3 hardware
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@SIDFlag3Hardware"
                TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = SIDFlag3Hardware

                ' -----------------------------------------------------
                ' Nota flag 3 hardware
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@NoteFlag3Hardware"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = NoteFlag3Hardware

                ' -----------------------------------------------------
                ' IMEI
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@IMEI"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The mobile identifiers below keep the caller's exact text, including spaces, for
                ' the reason given at the flag notes.
                ParametroSQL_internal.Value = IMEI

                ' -----------------------------------------------------
                ' IMEI 2
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@IMEI2"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = IMEI2

                ' -----------------------------------------------------
                ' PUK
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@PUK"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = PUK

                ' -----------------------------------------------------
                ' PIN
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@PIN"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = PIN

                ' -----------------------------------------------------
                ' MSISDN
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@MSISDN"
                TipoParametroSQL_internal = SqlDbType.VarChar
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = MSISDN

                ' -----------------------------------------------------
                ' CustomValues
                ' -----------------------------------------------------
                NomeParametroSQL_internal = "@CustomValues"
                ' The element is sent as text, and the server converts that string into the xml
                ' type when it receives the parameter.
                TipoParametroSQL_internal = SqlDbType.Xml
                ParametroSQL_internal = Comm.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A Nothing CustomValues leaves the parameter unsupplied, as in the 351 variant.
                ' Otherwise the Xml parameter receives the serialized element text.
                If CustomValues IsNot Nothing Then
                    Comm.Parameters(NomeParametroSQL_internal).Value = CustomValues.ToString()
                End If

                ' -----------------------------------------------------
                ' Esecuzione comando
                ' -----------------------------------------------------
                Dim CommRes As IAsyncResult
                Try
                    ' BeginExecuteNonQuery returns at once with a pending IAsyncResult.
                    ' Client-side failures while starting the call land in this Catch, and the
                    ' server's response is collected only at EndExecuteNonQuery.
                    CommRes = Comm.BeginExecuteNonQuery
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    ' 1001 marks a failure of the command call itself and is used for both start
                    ' and completion. This code never reaches StringaDescrizioneErrore35, so the
                    ' exception text stays as the message.
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                ' CommRes is assigned only when Begin succeeded, and this test keeps the wait from
                ' receiving an unassigned result.
                If ErroreFunzione_internal = False Then
                    ' A False return from the wait is treated as a time-out. The call is then
                    ' cancelled, and the result becomes -1002 with the time-limit message.
                    If MySP.AttendiRitardoQueryAsincrona(CommRes, 2, 10) Then
                        ' Conclusione comando ok
                        Try
                            ' EndExecuteNonQuery finishes the pending operation: errors raised by
                            ' the procedure surface here, and the output parameters hold the
                            ' procedure's values only after it returns. The affected-row count it
                            ' returns is discarded.
                            Comm.EndExecuteNonQuery(CommRes)
                        Catch ex As Exception
                            ErroreFunzione_internal = True
                            ' Completion failures share 1001 with start failures, so the message
                            ' text is the only way to tell them apart.
                            NumeroErrore_internal = 1001
                            StringaErrore_internal = ex.Message
                        End Try

                        ' Output parameters are read only after a clean completion; a failed End
                        ' keeps its exception text.
                        If ErroreFunzione_internal = False Then
                            Try
                                ' CStr on a DBNull output throws in Visual Basic, so a procedure
                                ' that leaves @StringaErrore NULL ends with an empty message. A
                                ' failed @Ritorno read below replaces it with the exception text.
                                StringaErrore_internal = CStr(Comm.Parameters("@StringaErrore").Value)
                            Catch ex As Exception
                                StringaErrore_internal = ""
                            End Try

                            Try
                                ' A DBNull here, meaning the procedure never assigned @Ritorno,
                                ' makes CInt throw, so the Catch below takes over.
                                NumeroErrore_internal = CInt(Comm.Parameters("@Ritorno").Value)
                            Catch ex As Exception
                                ' Non è gestita la mancanza del record fittizio di errore.
                                ' Lo stored cerca il record se è specificato un valore non numerico
                                ' in @Ritorno, come fa il debug delle stored tramite
                                ' la maschera di gestione diretta del database.
                                NumeroErrore_internal = -1
                                ' The exception text survives because -1 is excluded from the
                                ' description lookup below.
                                StringaErrore_internal = ex.Message
                            End Try

                            ' Positive codes mean success: an @Ritorno of 3 leaves
                            ' ErroreFunzione_internal False, while 0 or any negative value,
                            ' including the -1 set above, marks failure.
                            If NumeroErrore_internal > 0 Then
                                ErroreFunzione_internal = False
                            Else
                                ErroreFunzione_internal = True
                            End If

                            ' Definizione stringa di errore
                            If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
                                ' For codes other than -1 and -2, the procedure's @StringaErrore
                                ' text is discarded and replaced by the description looked up from
                                ' the command name and code. For example, @Ritorno = 0 yields the
                                ' lookup text for code 0, while @Ritorno = -2 keeps the
                                ' procedure's own message. The CType accepts any integer,
                                ' including codes the enum does not name.
                                StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                            End If
                        End If
                    Else
                        ' Cancellation is delegated to MySP with both the command and the pending
                        ' result. EndExecuteNonQuery is not called on this path, so no output
                        ' parameter is read.
                        MySP.AnnullaQueryAsincrona(Comm, CommRes)
                        ErroreFunzione_internal = True
                        ' Like 1001, this code is set outside the branch that performs the lookup,
                        ' so it keeps a fixed resource message instead of a
                        ' StringaDescrizioneErrore35 text.
                        NumeroErrore_internal = -1002
                        StringaErrore_internal = My.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                    End If
                End If
            End If
            ' Reached after each handled outcome once the connection has opened, including a
            ' missing procedure or a failed existence query, so those exits also release the
            ' connection.
            MyConn.Close()
        Else
            ' There is nothing to close because the open failed. The open attempt's message is
            ' already in StringaErrore_internal and NumeroErrore_internal remains 0.
            ErroreFunzione_internal = True
        End If
    End Sub

End Class
