' Routes hardware, driver-class, software-provider and hardware-flag create, update and delete
' requests to a wrapper class chosen by the target database's schema version. SP25 handles
' versions before 3.0.0, SP30 handles up to 3.4.x and SP35 handles 3.5.0 onward; the
' software-provider methods use SP35 for every version. Each method first fills the shared
' VersioneRidottaDataBase_internal cache if it is still Nothing, so the first call on an instance
' fixes the version that all later calls route by. Each branch builds a new wrapper with
' ConnectionTimeOut_internal and forwards only the arguments that schema accepts. It then copies
' the wrapper's error state back through ImpostaValoriDiErrore.
Partial Public Class SP


#Region "Variabili Private"

#End Region


#Region "SPHardwareCreaOModifica"


    ''' <summary>
    ''' Picks the hardware create-or-update variant by schema version. Callers always supply every
    ''' field of the newest schema, and each branch forwards only the fields its variant takes, so a
    ''' value set here may not reach older databases. For example, SwTestaDirittiEsecuzione is
    ''' forwarded only from 3.5.0, while IndirizzoMAC and the IP addresses are forwarded only below
    ''' 3.5.0. Nothing is returned; the outcome is read afterwards from the error values set by
    ''' ImpostaValoriDiErrore.
    ''' </summary>
    Public Sub SPHardwareCreaOModifica_ASYNC(Server As String, DataBase As String, SwTestaDirittiEsecuzione As Boolean,
SIDOrganizzazione As Guid, SIDArea As Guid, SIDSito As Guid, SIDBuilding As Guid, SIDPiano As Guid, SIDRoom As Guid, SIDPostazione As Guid,
                             SIDHardware As Guid, SIDTipoHardware As Guid, SIDProduttoreHardware As Guid, SIDModelloHardware As Guid,
                             EreditaProprietarioDaPostazione As Boolean, EreditaCentriCostoDaProprietario As Boolean, SIDPostazioneProprietario As Guid,
                             SIDCentroCosto As Guid, SIDCentroSubCosto As Guid, SIDCentroSubSubCosto As Guid, SIDFornitoreSupporto As Guid, SIDContratto As Guid,
                             SIDPriorità As Guid, SIDCopertura As Guid, SIDTipoGruppoSupporto1 As Guid, SIDTipoGruppoSupporto2 As Guid, SIDGruppoSupporto As Guid,
                             SIDFornitoreAcquisto As Guid, NumeroBolla As String, DataBolla As Date, DataDecorrenzaGaranzia As Date, DurataGaranziaMesi As Byte,
                             DescrizioneHardware As String, AttivaAssistenza As Boolean, AttivaAggiornamentoAutomatico As Boolean, NomeNetBIOS As String,
                             DominioWorkgroup As String, NomeSistemaOperativo As String, VersioneSistemaOperativo As String, ServicePackSistemaOperativo As String,
                             LinguaSistemaOperativo As String, RAM As Long, TipoCPU As String, NumeroCPU As Short, NumeroCore As Short, NumeroVCPU As Short,
                             VelocitàCPU As Integer, IndirizzoMAC As String, IndirizzoIPv4 As String, IndirizzoIPV6 As String, SerialNumber As String,
                             SerialNumber2 As String, VersioneBIOS As String, DataBIOS As Date, PasswordBIOS As String, Matricola As String, Note As String,
                             UUID As Guid, SIDFlag1Hardware As Guid, NoteFlag1Hardware As String, SIDFlag2Hardware As Guid, NoteFlag2Hardware As String,
                             SIDFlag3Hardware As Guid, NoteFlag3Hardware As String, IMEI As String, IMEI2 As String, PUK As String, PIN As String, MSISDN As String,
                             DataScadenzaElemento As Date, CustomValues As XElement)


        ' Byte copy of NumeroCPU. Only the SP25 call and the 3.0.0 and 3.0.1 SP30 calls take the
        ' CPU count as a Byte; from 3.0.2 the caller's Short is forwarded unchanged.
        Dim NumeroCPU8 As Byte
        ' Local that the Catch clause assigns to; the exception itself is not inspected
        ' afterwards.
        Dim ex As Exception

        Try
            ' CByte on a Short raises an OverflowException outside 0 to 255. A NumeroCPU of 8
            ' gives 8, while 300 or -1 jump to the Catch.
            NumeroCPU8 = CByte(NumeroCPU)
        Catch ex
            ' Out-of-range counts are replaced by 255 instead of aborting the call. So on schemas
            ' that use the Byte form, 300 CPUs and -1 CPUs are both sent as 255.
            NumeroCPU8 = 255
        End Try

        'Recupera la versione del DB
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Queried only while the cached reduced version is Nothing. After the first call on
            ' this instance the database is not asked again, so later calls naming another Server
            ' or DataBase still route by the version cached first.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Case clauses are tested top to bottom with System.Version comparison operators, and the
        ' first match wins. That is why the later "< 3.5.0" clause only receives versions not
        ' caught above, here 3.0.3 through 3.4.x.
        Select Case VersioneRidottaDataBase_internal
            ' Schemas before 3.0.0, e.g. 2.5.x. The SP25 call takes the Byte CPU count and has no
            ' IPv6 address, UUID, core or vCPU count, flags, mobile fields, inheritance switches
            ' or custom values.
            Case < New Version(3, 0, 0)
                Dim SPSLI_Z As SP25
                SPSLI_Z = New SP25(ConnectionTimeOut_internal)
                SPSLI_Z.NuovoHardware_ASYNC(Server, DataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware,
                                            SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, SIDContratto,
                                            SIDPriorità, SIDCopertura, SIDGruppoSupporto, SIDFornitoreAcquisto, NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi,
                                            DescrizioneHardware, AttivaAssistenza, AttivaAggiornamentoAutomatico, NomeNetBIOS, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo,
                                            ServicePackSistemaOperativo, LinguaSistemaOperativo, RAM, TipoCPU, NumeroCPU8, VelocitàCPU, IndirizzoMAC, IndirizzoIPv4, SerialNumber,
                                            VersioneBIOS, DataBIOS, PasswordBIOS, Matricola, Note)
                ' Copies the wrapper's error flag, description and number onto this instance. The
                ' wrapper is a local that goes out of scope when the Select ends, so this is how
                ' the outcome reaches the caller.
                ImpostaValoriDiErrore(SPSLI_Z.ErroreProcedura, SPSLI_Z.DescrizioneErrore, SPSLI_Z.NumeroErroreProcedura)
            ' Exactly 3.0.0: adds IndirizzoIPV6 and UUID to the pre-3.0 argument set, still using
            ' the Byte CPU count.
            Case Is = New Version(3, 0, 0)
                Dim SPSLI_Z As SP30
                SPSLI_Z = New SP30(ConnectionTimeOut_internal)
                SPSLI_Z.SPHardwareCreaOModifica300_ASYNC(Server, DataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom,
                                                         SIDPostazione, SIDHardware, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,
                                                         SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto, SIDFornitoreAcquisto,
                                                         NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi, DescrizioneHardware, AttivaAssistenza, AttivaAggiornamentoAutomatico,
                                                         NomeNetBIOS, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo,
                                                         RAM, TipoCPU, NumeroCPU8, VelocitàCPU, IndirizzoMAC, IndirizzoIPv4, IndirizzoIPV6, SerialNumber, VersioneBIOS, DataBIOS, PasswordBIOS,
                                                         Matricola, Note, UUID)
                ImpostaValoriDiErrore(SPSLI_Z.ErroreProcedura, SPSLI_Z.DescrizioneErrore, SPSLI_Z.NumeroErroreProcedura)
            ' Exactly 3.0.1: same arguments as 3.0.0, sent to the 301 variant.
            Case Is = New Version(3, 0, 1)
                Dim SPSLI_Z As SP30
                SPSLI_Z = New SP30(ConnectionTimeOut_internal)
                SPSLI_Z.SPHardwareCreaOModifica301_ASYNC(Server, DataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom,
                                                         SIDPostazione, SIDHardware, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,
                                                         SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto, SIDFornitoreAcquisto,
                                                         NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi, DescrizioneHardware, AttivaAssistenza, AttivaAggiornamentoAutomatico,
                                                         NomeNetBIOS, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo,
                                                         RAM, TipoCPU, NumeroCPU8, VelocitàCPU, IndirizzoMAC, IndirizzoIPv4, IndirizzoIPV6, SerialNumber, VersioneBIOS, DataBIOS, PasswordBIOS,
                                                         Matricola, Note, UUID)
                ImpostaValoriDiErrore(SPSLI_Z.ErroreProcedura, SPSLI_Z.DescrizioneErrore, SPSLI_Z.NumeroErroreProcedura)
            ' Exactly 3.0.2: the first variant that takes NumeroCPU as the caller's Short,
            ' together with NumeroCore and NumeroVCPU. It also takes the three flags with their
            ' notes, IMEI, PUK, MSISDN and the owner and cost-centre inheritance switches.
            ' SerialNumber2, IMEI2 and PIN are not forwarded.
            Case Is = New Version(3, 0, 2)
                Dim SPSLI_Z As SP30
                SPSLI_Z = New SP30(ConnectionTimeOut_internal)
                SPSLI_Z.SPHardwareCreaOModifica302_ASYNC(Server, DataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom,
                                                         SIDPostazione, SIDHardware, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,
                                                         SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto, SIDFornitoreAcquisto,
                                                         NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi, DescrizioneHardware, AttivaAssistenza, AttivaAggiornamentoAutomatico,
                                                         NomeNetBIOS, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo,
                                                         RAM, TipoCPU, NumeroCPU, NumeroCore, NumeroVCPU, VelocitàCPU, IndirizzoMAC, IndirizzoIPv4, IndirizzoIPV6, SerialNumber, VersioneBIOS, DataBIOS, PasswordBIOS,
                                                         Matricola, Note, UUID, SIDFlag1Hardware, NoteFlag1Hardware,
                                                         SIDFlag2Hardware, NoteFlag2Hardware, SIDFlag3Hardware, NoteFlag3Hardware, IMEI, PUK, MSISDN, EreditaProprietarioDaPostazione, EreditaCentriCostoDaProprietario, SIDPostazioneProprietario)
                ImpostaValoriDiErrore(SPSLI_Z.ErroreProcedura, SPSLI_Z.DescrizioneErrore, SPSLI_Z.NumeroErroreProcedura)
            ' Reached by 3.0.3 up to any 3.4.x version, since lower versions matched earlier
            ' clauses. It uses the 303 variant with the same arguments as the 302 call.
            Case < New Version(3, 5, 0)
                Dim SPSLI_Z As SP30
                SPSLI_Z = New SP30(ConnectionTimeOut_internal)
                SPSLI_Z.SPHardwareCreaOModifica303_ASYNC(Server, DataBase, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom,
                                                         SIDPostazione, SIDHardware, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,
                                                         SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto, SIDFornitoreAcquisto,
                                                         NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi, DescrizioneHardware, AttivaAssistenza, AttivaAggiornamentoAutomatico,
                                                         NomeNetBIOS, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo,
                                                         RAM, TipoCPU, NumeroCPU, NumeroCore, NumeroVCPU, VelocitàCPU, IndirizzoMAC, IndirizzoIPv4, IndirizzoIPV6, SerialNumber, VersioneBIOS, DataBIOS, PasswordBIOS,
                                                         Matricola, Note, UUID, SIDFlag1Hardware, NoteFlag1Hardware,
                                                         SIDFlag2Hardware, NoteFlag2Hardware, SIDFlag3Hardware, NoteFlag3Hardware, IMEI, PUK, MSISDN, EreditaProprietarioDaPostazione, EreditaCentriCostoDaProprietario, SIDPostazioneProprietario)
                ImpostaValoriDiErrore(SPSLI_Z.ErroreProcedura, SPSLI_Z.DescrizioneErrore, SPSLI_Z.NumeroErroreProcedura)
            ' Exactly 3.5.0: switches to SP35. This call takes SwTestaDirittiEsecuzione,
            ' SIDFornitoreSupporto, the two support-group types, SerialNumber2, IMEI2, PIN and
            ' CustomValues, but not IndirizzoMAC, IndirizzoIPv4 or IndirizzoIPV6.
            Case Is = New Version(3, 5, 0)
                Dim SPSLI_Y As SP35
                SPSLI_Y = New SP35(ConnectionTimeOut_internal)
                SPSLI_Y.SPHardwareCreaOModifica350_ASYNC(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom,
                                                         SIDPostazione, SIDHardware, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,
                                                         EreditaProprietarioDaPostazione, EreditaCentriCostoDaProprietario, SIDPostazioneProprietario, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,
                                                         SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFornitoreAcquisto,
                                                         NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi, DescrizioneHardware, AttivaAssistenza, AttivaAggiornamentoAutomatico,
                                                         NomeNetBIOS, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo,
                                                         RAM, TipoCPU, NumeroCPU, NumeroCore, NumeroVCPU, VelocitàCPU, SerialNumber, SerialNumber2, VersioneBIOS, DataBIOS, PasswordBIOS,
                                                         Matricola, Note, UUID, SIDFlag1Hardware, NoteFlag1Hardware,
                                                         SIDFlag2Hardware, NoteFlag2Hardware, SIDFlag3Hardware, NoteFlag3Hardware, IMEI, IMEI2, PUK, PIN, MSISDN, CustomValues)
                ImpostaValoriDiErrore(SPSLI_Y.ErroreProcedura, SPSLI_Y.DescrizioneErrore, SPSLI_Y.NumeroErroreProcedura)
            ' Any version above 3.5.0, e.g. 3.5.1 or 4.0.0: the same arguments as 3.5.0 plus
            ' DataScadenzaElemento, which no earlier branch forwards.
            Case Else
                Dim SPSLI_Y As SP35
                SPSLI_Y = New SP35(ConnectionTimeOut_internal)
                SPSLI_Y.SPHardwareCreaOModifica351_ASYNC(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom,
                                                         SIDPostazione, SIDHardware, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,
                                                         EreditaProprietarioDaPostazione, EreditaCentriCostoDaProprietario, SIDPostazioneProprietario, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,
                                                         SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFornitoreAcquisto,
                                                         NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi, DescrizioneHardware, AttivaAssistenza, AttivaAggiornamentoAutomatico,
                                                         NomeNetBIOS, DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo,
                                                         RAM, TipoCPU, NumeroCPU, NumeroCore, NumeroVCPU, VelocitàCPU, SerialNumber, SerialNumber2, VersioneBIOS, DataBIOS, PasswordBIOS,
                                                         Matricola, Note, UUID, SIDFlag1Hardware, NoteFlag1Hardware,
                                                         SIDFlag2Hardware, NoteFlag2Hardware, SIDFlag3Hardware, NoteFlag3Hardware, IMEI, IMEI2, PUK, PIN, MSISDN, DataScadenzaElemento, CustomValues)
                ImpostaValoriDiErrore(SPSLI_Y.ErroreProcedura, SPSLI_Y.DescrizioneErrore, SPSLI_Y.NumeroErroreProcedura)
        End Select

    End Sub


#End Region

#Region "SPHardwareElimina"

    ''' <summary>
    ''' Deletes one hardware item identified by organisation and hardware, routed by the cached
    ''' schema version. SwTestaDirittiEsecuzione is forwarded only on the SP35 path.
    ''' </summary>
    Public Sub SPHardwareElimina(Server As String, DataBase As String, SwTestaDirittiEsecuzione As Boolean, Organizzazione As Guid, Hardware As Guid)

        'Recupera la versione del DB
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case < New Version(3, 0, 0)
                Dim SPSLI_Z As SP25
                SPSLI_Z = New SP25(ConnectionTimeOut_internal)
                SPSLI_Z.EliminaHardware(Server, DataBase, Organizzazione, Hardware)
                ImpostaValoriDiErrore(SPSLI_Z.ErroreProcedura, SPSLI_Z.DescrizioneErrore, SPSLI_Z.NumeroErroreProcedura)
            ' A To range in Select Case includes both ends, so 3.0.0 and 3.0.1 both use the 300
            ' variant. Reduced versions have whole-number parts, so no other version lies between
            ' them.
            Case New Version(3, 0, 0) To New Version(3, 0, 1)
                Dim SPSLI_Z As SP30
                SPSLI_Z = New SP30(ConnectionTimeOut_internal)
                SPSLI_Z.SPHardwareElimina300(Server, DataBase, Organizzazione, Hardware)
                ImpostaValoriDiErrore(SPSLI_Z.ErroreProcedura, SPSLI_Z.DescrizioneErrore, SPSLI_Z.NumeroErroreProcedura)
            Case Is = New Version(3, 0, 2)
                Dim SPSLI_Z As SP30
                SPSLI_Z = New SP30(ConnectionTimeOut_internal)
                SPSLI_Z.SPHardwareElimina302(Server, DataBase, Organizzazione, Hardware)
                ImpostaValoriDiErrore(SPSLI_Z.ErroreProcedura, SPSLI_Z.DescrizioneErrore, SPSLI_Z.NumeroErroreProcedura)
            ' Covers 3.0.3 to 3.4.x, since the exact 3.0.2 case above matches first.
            Case < New Version(3, 5, 0)
                Dim SPSLI_Z As SP30
                SPSLI_Z = New SP30(ConnectionTimeOut_internal)
                SPSLI_Z.SPHardwareElimina303(Server, DataBase, Organizzazione, Hardware)
                ImpostaValoriDiErrore(SPSLI_Z.ErroreProcedura, SPSLI_Z.DescrizioneErrore, SPSLI_Z.NumeroErroreProcedura)
            ' Every version from 3.5.0 upward.
            Case Else
                Dim SPSLI_Y As SP35
                SPSLI_Y = New SP35(ConnectionTimeOut_internal)
                SPSLI_Y.SPHardwareElimina350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, Hardware)
                ImpostaValoriDiErrore(SPSLI_Y.ErroreProcedura, SPSLI_Y.DescrizioneErrore, SPSLI_Y.NumeroErroreProcedura)
        End Select

    End Sub

#End Region

    ''' <summary>
    ''' Deletes the change-log entries of one hardware item. There is no pre-3.0 branch: a version
    ''' such as 2.5.0 lies outside the 3.0.0–3.0.2 range, so it matches the "&lt; 3.5.0" clause and
    ''' calls the SP30 303 variant.
    ''' </summary>
    Public Sub SPHardwareLogModificheElimina(Server As String, DataBase As String, SwTestaDirittiEsecuzione As Boolean, Organizzazione As Guid, Hardware As Guid)

        'Recupera la versione del DB
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            ' 3.0.0, 3.0.1 and 3.0.2 all share the 301 variant.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SPSLI_Z As SP30
                SPSLI_Z = New SP30(ConnectionTimeOut_internal)
                SPSLI_Z.SPHardwareLogModificheElimina301(Server, DataBase, Organizzazione, Hardware)
                ImpostaValoriDiErrore(SPSLI_Z.ErroreProcedura, SPSLI_Z.DescrizioneErrore, SPSLI_Z.NumeroErroreProcedura)
            Case < New Version(3, 5, 0)
                Dim SPSLI_Z As SP30
                SPSLI_Z = New SP30(ConnectionTimeOut_internal)
                SPSLI_Z.SPHardwareLogModificheElimina303(Server, DataBase, Organizzazione, Hardware)
                ImpostaValoriDiErrore(SPSLI_Z.ErroreProcedura, SPSLI_Z.DescrizioneErrore, SPSLI_Z.NumeroErroreProcedura)
            Case Else
                Dim SPSLI_Y As SP35
                SPSLI_Y = New SP35(ConnectionTimeOut_internal)
                SPSLI_Y.SPHardwareLogModificheElimina350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, Hardware)
                ImpostaValoriDiErrore(SPSLI_Y.ErroreProcedura, SPSLI_Y.DescrizioneErrore, SPSLI_Y.NumeroErroreProcedura)
        End Select

    End Sub

    ''' <summary>
    ''' Same routing as SPHardwareLogModificheElimina; the two differ only in the branch for 3.5.0
    ''' and later.
    ''' </summary>
    Public Sub SPHardwareLogModificheElimina_ASYNC(Server As String, DataBase As String, SwTestaDirittiEsecuzione As Boolean, Organizzazione As Guid, Hardware As Guid)

        'Recupera la versione del DB
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SPSLI_Z As SP30
                SPSLI_Z = New SP30(ConnectionTimeOut_internal)
                SPSLI_Z.SPHardwareLogModificheElimina301(Server, DataBase, Organizzazione, Hardware)
                ImpostaValoriDiErrore(SPSLI_Z.ErroreProcedura, SPSLI_Z.DescrizioneErrore, SPSLI_Z.NumeroErroreProcedura)
            Case < New Version(3, 5, 0)
                Dim SPSLI_Z As SP30
                SPSLI_Z = New SP30(ConnectionTimeOut_internal)
                SPSLI_Z.SPHardwareLogModificheElimina303(Server, DataBase, Organizzazione, Hardware)
                ImpostaValoriDiErrore(SPSLI_Z.ErroreProcedura, SPSLI_Z.DescrizioneErrore, SPSLI_Z.NumeroErroreProcedura)
            Case Else
                Dim SPSLI_Y As SP35
                SPSLI_Y = New SP35(ConnectionTimeOut_internal)
                ' This is the only branch in this method that calls an _ASYNC wrapper method. The
                ' SP30 branches above make the same calls as the non-ASYNC method.
                SPSLI_Y.SPHardwareLogModificheElimina350_ASYNC(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, Hardware)
                ImpostaValoriDiErrore(SPSLI_Y.ErroreProcedura, SPSLI_Y.DescrizioneErrore, SPSLI_Y.NumeroErroreProcedura)
        End Select

    End Sub


#Region "SPHardwareSoftwareProviderCreaOModifica"

    ''' <summary>
    ''' Crea o modifica uno Hardware Software Provider
    ''' </summary>
    ''' <param name="NomeServer">Nome del server</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="SoftwareProvider">Nome dello Hardware Software Provider da creare o modificare</param>
    ''' <param name="TipoIcona">Icona associata allo Hardware Software Provider</param>
    ''' <param name="DescrizioneSoftwareProvider">Descrizione dello Hardware Software Provider</param>
    Public Sub SPHardwareSoftwareProviderCreaOModifica(NomeServer             As String,
                                                       NomeDataBase           As String,
                                                       SwTestaDirittiEsecuzione As Boolean,
                                                       SoftwareProvider       As String,
                                                       TipoIcona              As Byte(),
                                                       DescrizioneSoftwareProvider As String)

        'Recupera la versione del DB
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' The Select has only a Case Else, so every schema version, including those below 3.5.0,
        ' goes to the SP35 350 variant. The version lookup above still runs and fills the shared
        ' cache used by later calls.
        Select Case VersioneRidottaDataBase_internal

            Case Else
                'Alla versione corrente
                Dim SPSLI_Y As SP35
                SPSLI_Y = New SP35(ConnectionTimeOut_internal)
                ' SwTestaDirittiEsecuzione is forwarded whatever the schema version, because this
                ' is the only path.
                SPSLI_Y.SPHardwareSoftwareProviderCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SoftwareProvider, TipoIcona, DescrizioneSoftwareProvider)
                ImpostaValoriDiErrore(SPSLI_Y.ErroreProcedura, SPSLI_Y.DescrizioneErrore, SPSLI_Y.NumeroErroreProcedura)

        End Select

    End Sub

#End Region

#Region "SPHardwareSoftwareProviderElimina"

    ''' <summary>
    ''' Elimina uno Hardware Software Provider
    ''' </summary>
    ''' <param name="NomeServer">Nome del server</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="SoftwareProvider">Nome dello Hardware Software Provider da eliminare</param>
    Public Sub SPHardwareSoftwareProviderElimina(NomeServer   As String,
                                                 NomeDataBase As String, 
                                                 SwTestaDirittiEsecuzione As Boolean,
                                                 SoftwareProvider As String)

        'Recupera la versione del DB
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' As in the create method, only Case Else exists, so deletion always goes through SP35
        ' whatever version was found.
        Select Case VersioneRidottaDataBase_internal

            Case Else
                'Alla versione corrente
                Dim SPSLI_Y As SP35
                SPSLI_Y = New SP35(ConnectionTimeOut_internal)
                SPSLI_Y.SPHardwareSoftwareProviderElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SoftwareProvider)
                ImpostaValoriDiErrore(SPSLI_Y.ErroreProcedura, SPSLI_Y.DescrizioneErrore, SPSLI_Y.NumeroErroreProcedura)

        End Select

    End Sub

#End Region

#Region "SPHardwareDriverClassCreaOModifica"

    ''' <summary>
    ''' Creates or updates a driver class with its icon bytes and description. Four version ranges
    ''' map to the SP25, SP30 300, SP30 303 and SP35 350 calls, and only the last forwards
    ''' SwTestaDirittiEsecuzione.
    ''' </summary>
    Public Sub SPHardwareDriverClassCreaOModifica(NomeServer As String, NomeDataBase As String,
                                                  SwTestaDirittiEsecuzione As Boolean,
                                                  DriverClass As String, TipoIcona As Byte(), DescrizioneDriverClass As String)

        'Recupera la versione del DB
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case < New Version(3, 0, 0)
                Dim SPSLI_Z As SP25
                SPSLI_Z = New SP25(ConnectionTimeOut_internal)
                SPSLI_Z.NuovaDriverClass(NomeServer, NomeDataBase, DriverClass, TipoIcona, DescrizioneDriverClass)
                ImpostaValoriDiErrore(SPSLI_Z.ErroreProcedura, SPSLI_Z.DescrizioneErrore, SPSLI_Z.NumeroErroreProcedura)

            ' The range includes both ends, so 3.0.0, 3.0.1 and 3.0.2 all use the 300 variant.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SPSLI_Z As SP30
                SPSLI_Z = New SP30(ConnectionTimeOut_internal)
                SPSLI_Z.SPHardwareDriverClassCreaOModifica300(NomeServer, NomeDataBase, DriverClass, TipoIcona, DescrizioneDriverClass)
                ImpostaValoriDiErrore(SPSLI_Z.ErroreProcedura, SPSLI_Z.DescrizioneErrore, SPSLI_Z.NumeroErroreProcedura)

            ' 3.0.3 through 3.4.x, after the lower ranges above.
            Case < New Version(3, 5, 0)
                Dim SPSLI_Z As SP30
                SPSLI_Z = New SP30(ConnectionTimeOut_internal)
                SPSLI_Z.SPHardwareDriverClassCreaOModifica303(NomeServer, NomeDataBase, DriverClass, TipoIcona, DescrizioneDriverClass)
                ImpostaValoriDiErrore(SPSLI_Z.ErroreProcedura, SPSLI_Z.DescrizioneErrore, SPSLI_Z.NumeroErroreProcedura)

            Case Else
                Dim SPSLI_Y As SP35
                SPSLI_Y = New SP35(ConnectionTimeOut_internal)
                SPSLI_Y.SPHardwareDriverClassCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, DriverClass, TipoIcona, DescrizioneDriverClass)
                ImpostaValoriDiErrore(SPSLI_Y.ErroreProcedura, SPSLI_Y.DescrizioneErrore, SPSLI_Y.NumeroErroreProcedura)
        End Select

    End Sub


#End Region

#Region "SPHardwareDriverClassElimina"

    ''' <summary>
    ''' Deletes a driver class by name, using the same four version ranges as the create method
    ''' above.
    ''' </summary>
    Public Sub SPHardwareDriverClassElimina(NomeServer As String, NomeDataBase As String,
                                            SwTestaDirittiEsecuzione As Boolean, DriverClass As String)

        'Recupera la versione del DB
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal

            Case < New Version(3, 0, 0)
                Dim SPSLI_Z As SP25
                SPSLI_Z = New SP25(ConnectionTimeOut_internal)
                SPSLI_Z.EliminaDriverClass(NomeServer, NomeDataBase, DriverClass)
                ImpostaValoriDiErrore(SPSLI_Z.ErroreProcedura, SPSLI_Z.DescrizioneErrore, SPSLI_Z.NumeroErroreProcedura)

            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SPSLI_Z As SP30
                SPSLI_Z = New SP30(ConnectionTimeOut_internal)
                SPSLI_Z.SPHardwareDriverClassElimina300(NomeServer, NomeDataBase, DriverClass)
                ImpostaValoriDiErrore(SPSLI_Z.ErroreProcedura, SPSLI_Z.DescrizioneErrore, SPSLI_Z.NumeroErroreProcedura)

            Case < New Version(3, 5, 0)
                Dim SPSLI_Z As SP30
                SPSLI_Z = New SP30(ConnectionTimeOut_internal)
                SPSLI_Z.SPHardwareDriverClassElimina303(NomeServer, NomeDataBase, DriverClass)
                ImpostaValoriDiErrore(SPSLI_Z.ErroreProcedura, SPSLI_Z.DescrizioneErrore, SPSLI_Z.NumeroErroreProcedura)

            Case Else
                Dim SPSLI_Y As SP35
                SPSLI_Y = New SP35(ConnectionTimeOut_internal)
                SPSLI_Y.SPHardwareDriverClassElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, DriverClass)
                ImpostaValoriDiErrore(SPSLI_Y.ErroreProcedura, SPSLI_Y.DescrizioneErrore, SPSLI_Y.NumeroErroreProcedura)
        End Select

    End Sub

#End Region

#Region "SPFlag1HardwareCreaOModifica"

    ''' <summary>
    ''' SP per la creazione ed aggiornamento dell'entità Flag1Hardware
    ''' </summary>
    '''<param name="SwTestaDirittiEsecuzione">True per verificare le operazioni di scrittura dei log testando i diritti di esecuzione false per disabilitare questo controllo</param>
    ''' <param name="SIDOrganizzazione">Identificativo dell'organizzazione di appartenenza dell'identificativo dell'organizzazione</param>
    ''' <param name="SIDFlag1Hardware">Identificativo del Flag1 dell'hardware da creare od aggiornare</param>
    ''' <param name="DescrizioneFlag1Hardware">Descrizione del Flag1 dell'hardware da creare od aggiornare </param>
    Public Sub SPFlag1HardwareCreaOModifica(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean,
                                     SIDOrganizzazione As Guid, SIDFlag1Hardware As Guid, DescrizioneFlag1Hardware As String,
                                            SwDisabled As Boolean)

        'Recupera la versione del DB
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Flag1 creation has no SP25 branch. Schemas below 3.0.0 match the "< 3.5.0" clause
        ' together with 3.0.x–3.4.x and use the SP30 300 variant.
        Select Case VersioneRidottaDataBase_internal

            Case < New Version(3, 5, 0)
                Dim SPSLI_Z As SP30
                SPSLI_Z = New SP30(ConnectionTimeOut_internal)
                ' SwDisabled and SwTestaDirittiEsecuzione are not forwarded on this path, so below
                ' 3.5.0 the disabled state given by the caller does not reach the database call.
                SPSLI_Z.SPFlag1HardwareCreaOModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag1Hardware, DescrizioneFlag1Hardware)
                ImpostaValoriDiErrore(SPSLI_Z.ErroreProcedura, SPSLI_Z.DescrizioneErrore, SPSLI_Z.NumeroErroreProcedura)

            Case Else
                Dim SPSLI_Y As SP35
                SPSLI_Y = New SP35(ConnectionTimeOut_internal)
                ' SwDisabled is forwarded only on this SP35 path.
                SPSLI_Y.SPFlag1HardwareCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFlag1Hardware, DescrizioneFlag1Hardware, SwDisabled)
                ImpostaValoriDiErrore(SPSLI_Y.ErroreProcedura, SPSLI_Y.DescrizioneErrore, SPSLI_Y.NumeroErroreProcedura)
        End Select

    End Sub


#End Region

#Region "SPFlag1HardwareElimina"

    ''' <summary>
    ''' SP per la cancellazione dell'entità Flag1Hardware
    ''' </summary>
    ''' <param name="SwTestaDirittiEsecuzione">True per verificare le operazioni di scrittura dei log testando i diritti di esecuzione false per disabilitare questo controllo</param>
    ''' <param name="SIDOrganizzazione">Identificativo dell'organizzazione di appartenenza dell'identificativo dell'organizzazione</param>
    ''' <param name="SIDFlag1Hardware">Identificativo del flag1 da eliminare</param>
    Public Sub SPFlag1HardwareElimina(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean,
                               SIDOrganizzazione As Guid, SIDFlag1Hardware As Guid)

        'Recupera la versione del DB
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Unlike the create method, deletion splits the SP30 range. 3.0.0–3.0.2 use the 300
        ' variant, while 3.0.3–3.4.x, and also any version below 3.0.0, fall through to the 303
        ' variant at the next clause.
        Select Case VersioneRidottaDataBase_internal
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SPSLI_Z As SP30
                SPSLI_Z = New SP30(ConnectionTimeOut_internal)
                SPSLI_Z.SPFlag1HardwareElimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag1Hardware)
                ImpostaValoriDiErrore(SPSLI_Z.ErroreProcedura, SPSLI_Z.DescrizioneErrore, SPSLI_Z.NumeroErroreProcedura)

            Case < New Version(3, 5, 0)
                Dim SPSLI_Z As SP30
                SPSLI_Z = New SP30(ConnectionTimeOut_internal)
                SPSLI_Z.SPFlag1HardwareElimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag1Hardware)
                ImpostaValoriDiErrore(SPSLI_Z.ErroreProcedura, SPSLI_Z.DescrizioneErrore, SPSLI_Z.NumeroErroreProcedura)

            ' From 3.5.0 the rights-check switch is forwarded with the organisation and flag
            ' identifiers.
            Case Else
                Dim SPSLI_Y As SP35
                SPSLI_Y = New SP35(ConnectionTimeOut_internal)
                SPSLI_Y.SPFlag1HardwareElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFlag1Hardware)
                ImpostaValoriDiErrore(SPSLI_Y.ErroreProcedura, SPSLI_Y.DescrizioneErrore, SPSLI_Y.NumeroErroreProcedura)
        End Select

    End Sub

#End Region

#Region "SPFlag2HardwareCreaOModifica"

    ''' <summary>
    ''' SP per la creazione ed aggiornamento dell'entità Flag2Hardware
    ''' </summary>
    '''<param name="SwTestaDirittiEsecuzione">True per verificare le operazioni di scrittura dei log testando i diritti di esecuzione false per disabilitare questo controllo</param>
    ''' <param name="SIDOrganizzazione">Identificativo dell'organizzazione di appartenenza dell'identificativo dell'organizzazione</param>
    ''' <param name="SIDFlag2Hardware">Identificativo del Flag2 dell'hardware da creare od aggiornare</param>
    ''' <param name="DescrizioneFlag2Hardware">Descrizione del Flag2 dell'hardware da creare od aggiornare </param>
    Public Sub SPFlag2HardwareCreaOModifica(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean,
                                     SIDOrganizzazione As Guid, SIDFlag2Hardware As Guid, DescrizioneFlag2Hardware As String,
                                            SwDisabled As Boolean)

        'Recupera la versione del DB
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Mirrors SPFlag1HardwareCreaOModifica for the second flag: one SP30 branch for every
        ' version below 3.5.0, and SP35 from 3.5.0.
        Select Case VersioneRidottaDataBase_internal

            Case < New Version(3, 5, 0)
                Dim SPSLI_Z As SP30
                SPSLI_Z = New SP30(ConnectionTimeOut_internal)
                ' As with Flag1, SwDisabled and SwTestaDirittiEsecuzione are dropped here and
                ' reach the database only on the SP35 path below.
                SPSLI_Z.SPFlag2HardwareCreaOModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag2Hardware, DescrizioneFlag2Hardware)
                ImpostaValoriDiErrore(SPSLI_Z.ErroreProcedura, SPSLI_Z.DescrizioneErrore, SPSLI_Z.NumeroErroreProcedura)

            Case Else
                Dim SPSLI_Y As SP35
                SPSLI_Y = New SP35(ConnectionTimeOut_internal)
                SPSLI_Y.SPFlag2HardwareCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFlag2Hardware, DescrizioneFlag2Hardware, SwDisabled)
                ImpostaValoriDiErrore(SPSLI_Y.ErroreProcedura, SPSLI_Y.DescrizioneErrore, SPSLI_Y.NumeroErroreProcedura)
        End Select

    End Sub

#End Region

End Class
