' Routes hardware, user, connector port and print form writes to versioned stored procedure
' wrappers, choosing one by the database schema version. Each public method first makes sure the
' version is cached on this instance, cut down to Major.Minor.Build. A Select Case on that Version
' then creates a fresh SP25, SP30 or SP35 helper with the instance's connection timeout and makes
' exactly one call on it. The helper's error flag, description and number are handed to
' ImpostaValoriDiErrore, so callers read the outcome from this instance rather than from a return
' value. The version is read from the database only while the cache is empty, so later calls on
' the same instance reuse it whatever server or database they name.
Imports System.Runtime.InteropServices

Imports System.Data.SqlClient

Imports LanleRix.Classes
Imports LanleRix.Utility
Imports LanleRix.Services
Imports LanleRix.Validation
Imports LanleRix.Network

Imports Microsoft.SqlServer

Partial Public Class SP


    ''' <summary>
    ''' Removes the components of one hardware item in one organization. Versions 3.0.0 to 3.0.2 and
    ''' versions from 3.0.3 up to below 3.5.0 use different SP30 procedures.
    ''' </summary>
    Public Sub SPDormeNixComponentiHardwareSoftwareElimina(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Hardware As Guid)

        If (VersioneRidottaDataBase_internal Is Nothing) Then VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase) : VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

        ' The cases compare Version values with the type's own comparison operators and are tried
        ' top to bottom, so only the first matching case runs.
        Select Case VersioneRidottaDataBase_internal

            ' Anything below 3.0.0, for example 2.5.4, goes to the SP25 helper.
            Case Is < New Version(3, 0, 0)

                ' A new helper is built for each call and given the same connection timeout as
                ' this instance, so no helper state carries over between calls.
                With New SP25(ConnectionTimeOut_internal)

                    .DormeNixEliminaComponentiAutomatici(Server, DataBase, Organizzazione, Hardware)

                    ' Hands the helper's error flag, description and number to
                    ' ImpostaValoriDiErrore while the helper is still reachable. The helper is
                    ' created for this one call and is not kept after End With.
                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

            ' Both ends are inclusive, so 3.0.0, 3.0.1 and 3.0.2 all reach the 300 procedure, and
            ' 3.0.3 falls through to the next case.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)

                With New SP30(ConnectionTimeOut_internal)

                    ' Takes the same four arguments as the older procedure. Only the procedure
                    ' name changes with the version here.
                    .SPDormeNixComponentiHardwareSoftwareElimina300(Server, DataBase, Organizzazione, Hardware)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

            ' Cases are tried top to bottom, so this one only catches versions from 3.0.3 up to
            ' but not including 3.5.0. Moving it above the 3.0.0 to 3.0.2 range would send those
            ' versions to the 303 procedure as well.
            Case Is < New Version(3, 5, 0)

                With New SP30(ConnectionTimeOut_internal)

                    .SPDormeNixComponentiHardwareSoftwareElimina303(Server, DataBase, Organizzazione, Hardware)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

        End Select

    End Sub

    ''' <summary>
    ''' Creates or updates one machine through the procedure matching the database version. Older
    ''' schemas receive the detected fields one by one. From 3.5.0 on they come from MainXElement,
    ''' together with the connector identity and the rights flag. The CPU count is worked out before
    ''' the version is checked, so it is computed even where it goes unused.
    ''' </summary>
    Public Sub SPLanleRixConHardwareCreaOModifica(ByVal Server As String, ByVal DataBase As String, _
                                              ByVal SwTestaDirittiEsecuzione As Boolean, ByVal GUIDConnettore As Guid, _
                                              ByVal NomeServerConnettore As String, _
                                              ByVal SIDOrganizzazioneLimite As Guid, _
                                              ByVal SwCreaMacchineNuoveInCarico As Boolean, _
                                              ByVal LimiteMacchineNuoveInCarico As Integer, ByVal DominioWorkGroupLimite As String, _
                                              ByVal TipoAggiornamentoLegacy As TipoAggiornamento, _
                                              ByVal NomeNetBIOS As String, _
                                              ByVal DataUltimaLogin As Date, ByVal LoginUtente As String, ByVal NomeUtente As String, ByVal DominioWorkgroup As String, _
                                              ByVal NomeSistemaOperativo As String, ByVal VersioneSistemaOperativo As String, ByVal ServicePackSistemaOperativo As String, ByVal LinguaSistemaOperativo As String, _
                                              ByVal RAM As Long, ByVal NumeroCPU As Short, ByVal NumeroCore As Short, ByVal NumeroVCPU As Short, ByVal TipoCPU As String, ByVal VelocitàCPU As Short, _
                                              ByVal IndirizzoMAC As String, ByVal IndirizzoIPv4 As String, ByVal IndirizzoIPv6 As String, ByVal VersioneBIOS As String, ByVal DataBIOS As Date, _
                                              ByVal Matricola As String, ByVal SerialNumber As String, ByVal UUID As Guid, ByVal DescrizioneProduttoreRilevata As String, ByVal DescrizioneModelloRilevata As String, _
                                              ByVal MainXElement As XElement)

        ' Holds the single CPU count used by the branches that cannot take separate CPU, core and
        ' VCPU values.
        Dim TemporaryNumCPU As Short

        ' Picks one CPU count for the procedures that take a single Byte. With only VCPU set, 0
        ' and 4 give 4. With only CPU set, 2 and 0 give 2. In every other case VCPU wins: 2 and 8
        ' give 8, and 0 and 0 give 0.
        If NumeroCPU = 0 And NumeroVCPU > 0 Then

            TemporaryNumCPU = NumeroVCPU

        ElseIf NumeroCPU > 0 And NumeroVCPU = 0 Then

            TemporaryNumCPU = NumeroCPU

        Else

            ' Also reached when either count is negative. For example, CPU 2 and VCPU -1 fail both
            ' tests above, give -1 here, and end up as 255 in the Byte conversion below.
            TemporaryNumCPU = NumeroVCPU

        End If

        ' The Byte form is what the SP25 procedure and the 300 procedure accept as their only CPU
        ' count.
        Dim TemporaryByteNumCPU As Byte

        Try

            ' CByte throws OverflowException outside 0 to 255, so a count of 300 or -1 becomes 255
            ' instead of aborting the call. Only the branches before 3.0.2 pass this Byte on.
            TemporaryByteNumCPU = CByte(TemporaryNumCPU)

        Catch ex As Exception

            TemporaryByteNumCPU = 255

        End Try

        ' This is the same cached version every other method in this file uses, so the first
        ' method called on an instance fixes the version for all the others.
        If (VersioneRidottaDataBase_internal Is Nothing) Then VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase) : VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

        Select Case VersioneRidottaDataBase_internal

            ' Below 3.0.0 only the basic fields are sent. IPv6, Matricola, SerialNumber, UUID, the
            ' detected manufacturer and model, and the core count are not passed.
            Case Is < New Version(3, 0, 0)

                With New SP25(ConnectionTimeOut_internal)

                    ' Uses the converted Byte CPU count, so a machine reporting 300 VCPUs is
                    ' stored as 255 on this schema.
                    .LanleRixConAggiornaCreaHardwareAutomatico(Server, DataBase, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, _
                                             TipoAggiornamentoLegacy, _
                                             NomeNetBIOS, _
                                             DataUltimaLogin, LoginUtente, NomeUtente, DominioWorkgroup, _
                                             NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, _
                                             RAM, TemporaryByteNumCPU, TipoCPU, VelocitàCPU, _
                                             IndirizzoMAC, IndirizzoIPv4, _
                                             VersioneBIOS, DataBIOS)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

            ' The range is inclusive, so 3.0.0 and 3.0.1 go to the 300 procedure. Version 3.0.2
            ' has its own case below because its procedure takes separate CPU, core and VCPU
            ' counts.
            Case New Version(3, 0, 0) To New Version(3, 0, 1)

                With New SP30(ConnectionTimeOut_internal)

                    ' Compared with the SP25 call, this adds IPv6, Matricola, SerialNumber, UUID
                    ' and the detected manufacturer and model, but still sends one Byte CPU count
                    ' instead of the three counts.
                    .SPLanleRixConHardwareCreaOModifica300(Server, DataBase, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, _
                                                        TipoAggiornamentoLegacy, NomeNetBIOS, _
                                                        DataUltimaLogin, LoginUtente, NomeUtente, DominioWorkgroup, _
                                                        NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, _
                                                        RAM, TemporaryByteNumCPU, TipoCPU, VelocitàCPU, _
                                                        IndirizzoMAC, IndirizzoIPv4, IndirizzoIPv6, _
                                                        VersioneBIOS, DataBIOS, _
                                                        Matricola, SerialNumber, UUID, DescrizioneProduttoreRilevata, DescrizioneModelloRilevata)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

            ' From 3.0.2 on, the CPU, core and VCPU counts are passed separately, so the Byte
            ' count worked out above is not used here.
            Case Is = New Version(3, 0, 2)

                With New SP30(ConnectionTimeOut_internal)

                    ' Receives NumeroCPU, NumeroCore and NumeroVCPU as given, so no clamping to
                    ' 255 takes place on this path.
                    .SPLanleRixConHardwareCreaOModifica302(Server, DataBase, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, _
                                                        TipoAggiornamentoLegacy, NomeNetBIOS, _
                                                        DataUltimaLogin, LoginUtente, NomeUtente, DominioWorkgroup, _
                                                        NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, _
                                                        RAM, NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, _
                                                        IndirizzoMAC, IndirizzoIPv4, IndirizzoIPv6, _
                                                        VersioneBIOS, DataBIOS, _
                                                        Matricola, SerialNumber, UUID, DescrizioneProduttoreRilevata, DescrizioneModelloRilevata)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

            ' Reached from 3.0.3 up to but not including 3.5.0, for example 3.4.9. It sends the
            ' same fields as the 3.0.2 case but calls the 303 procedure.
            Case Is < New Version(3, 5, 0)

                With New SP30(ConnectionTimeOut_internal)

                    .SPLanleRixConHardwareCreaOModifica303(Server, DataBase, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, _
                                                       TipoAggiornamentoLegacy, _
                                                       NomeNetBIOS, _
                                                       DataUltimaLogin, LoginUtente, NomeUtente, DominioWorkgroup, _
                                                       NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, _
                                                       RAM, NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, _
                                                       IndirizzoMAC, IndirizzoIPv4, IndirizzoIPv6, _
                                                       VersioneBIOS, DataBIOS, _
                                                       Matricola, SerialNumber, UUID, DescrizioneProduttoreRilevata, DescrizioneModelloRilevata)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

            ' Covers 3.5.0 and every later version.
            Case Else

                ' From 3.5.0 on, the machine data travels in MainXElement, and the separate fields
                ' and TipoAggiornamentoLegacy are not passed. Uniqueness is always by domain and
                ' NetBIOS name here, unlike SPDormeNixHardwareCreaOModifica, where the caller
                ' chooses it.
                With New SP35(ConnectionTimeOut_internal)

                    ' Only this branch passes the rights flag, GUIDConnettore and
                    ' NomeServerConnettore. All the detected machine fields travel inside
                    ' MainXElement instead of as arguments.
                    .SPLanleRixConHardwareCreaOModifica350_ASYNC(Server, DataBase, SwTestaDirittiEsecuzione, GUIDConnettore, NomeServerConnettore, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, HardwareObjectUniquenessType.DOMAIN_AND_NETBIOS_NAME, _
                                                              MainXElement)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

        End Select

    End Sub

    ''' <summary>
    ''' Follows the same version ranges and CPU count rule as SPLanleRixConHardwareCreaOModifica,
    ''' but calls the _ASYNC procedures. A change to a version case there needs the same change
    ''' here.
    ''' </summary>
    Public Sub SPBrariDexHardwareCreaOModifica_ASYNC(ByVal Server As String, ByVal DataBase As String, _
                                              ByVal SwTestaDirittiEsecuzione As Boolean, ByVal GUIDConnettore As Guid, _
                                              ByVal NomeServerConnettore As String, _
                                              ByVal SIDOrganizzazioneLimite As Guid, _
                                              ByVal SwCreaMacchineNuoveInCarico As Boolean, _
                                              ByVal LimiteMacchineNuoveInCarico As Integer, ByVal DominioWorkGroupLimite As String, _
                                              ByVal TipoAggiornamento As TipoAggiornamento, _
                                              ByVal NomeNetBIOS As String, _
                                              ByVal DataUltimaLogin As Date, ByVal LoginUtente As String, ByVal NomeUtente As String, ByVal DominioWorkgroup As String, _
                                              ByVal NomeSistemaOperativo As String, ByVal VersioneSistemaOperativo As String, ByVal ServicePackSistemaOperativo As String, ByVal LinguaSistemaOperativo As String, _
                                              ByVal RAM As Long, ByVal NumeroCPU As Short, ByVal NumeroCore As Short, ByVal NumeroVCPU As Short, ByVal TipoCPU As String, ByVal VelocitàCPU As Short, _
                                              ByVal IndirizzoMAC As String, ByVal IndirizzoIPv4 As String, ByVal IndirizzoIPv6 As String, ByVal VersioneBIOS As String, ByVal DataBIOS As Date, _
                                              ByVal Matricola As String, ByVal SerialNumber As String, ByVal UUID As Guid, ByVal DescrizioneProduttoreRilevata As String, ByVal DescrizioneModelloRilevata As String, _
                                              ByVal MainXElement As XElement)

        ' Same CPU choice as in SPLanleRixConHardwareCreaOModifica. For example, CPU 4 and VCPU 0
        ' give 4, and CPU 1 and VCPU 6 give 6.
        Dim TemporaryNumCPU As Short

        If NumeroCPU = 0 And NumeroVCPU > 0 Then

            TemporaryNumCPU = NumeroVCPU

        ElseIf NumeroCPU > 0 And NumeroVCPU = 0 Then

            TemporaryNumCPU = NumeroCPU

        Else

            TemporaryNumCPU = NumeroVCPU

        End If

        Dim TemporaryByteNumCPU As Byte

        Try

            ' A chosen count of 300 cannot fit in a Byte and raises an exception, which the Catch
            ' turns into 255.
            TemporaryByteNumCPU = CByte(TemporaryNumCPU)

        Catch ex As Exception

            TemporaryByteNumCPU = 255

        End Try

        ' Fills the shared version cache only if no earlier call on this instance has already done
        ' so.
        If (VersioneRidottaDataBase_internal Is Nothing) Then VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase) : VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

        Select Case VersioneRidottaDataBase_internal

            Case Is < New Version(3, 0, 0)

                With New SP25(ConnectionTimeOut_internal)

                    ' Below 3.0.0 this sends the same reduced field set and Byte CPU count as the
                    ' non-ASYNC method, together with TipoAggiornamento.
                    .BrariDexAggiornaCreaHardwareAutomatico_ASYNC(Server, DataBase, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, _
                                             TipoAggiornamento, NomeNetBIOS, _
                                             DataUltimaLogin, LoginUtente, NomeUtente, DominioWorkgroup, _
                                             NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, _
                                             RAM, TemporaryByteNumCPU, TipoCPU, VelocitàCPU, _
                                             IndirizzoMAC, IndirizzoIPv4, _
                                             VersioneBIOS, DataBIOS)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

            ' Only 3.0.0 and 3.0.1 use the 300 procedure. 3.0.2 is matched separately below
            ' because it needs the three CPU counts.
            Case New Version(3, 0, 0) To New Version(3, 0, 1)

                With New SP30(ConnectionTimeOut_internal)

                    .SPBrariDexHardwareCreaOModifica300_ASYNC(Server, DataBase, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, _
                                                        TipoAggiornamento, NomeNetBIOS, _
                                                        DataUltimaLogin, LoginUtente, NomeUtente, DominioWorkgroup, _
                                                        NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, _
                                                        RAM, TemporaryByteNumCPU, TipoCPU, VelocitàCPU, _
                                                        IndirizzoMAC, IndirizzoIPv4, IndirizzoIPv6, _
                                                        VersioneBIOS, DataBIOS, _
                                                        Matricola, SerialNumber, UUID, DescrizioneProduttoreRilevata, DescrizioneModelloRilevata)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

            ' Matches exactly 3.0.2, which is possible because the cached version has no Revision
            ' part.
            Case Is = New Version(3, 0, 2)

                With New SP30(ConnectionTimeOut_internal)

                    ' Passes NumeroCPU, NumeroCore and NumeroVCPU unchanged, so the Byte count
                    ' worked out above plays no part from here on.
                    .SPBrariDexHardwareCreaOModifica302_ASYNC(Server, DataBase, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, _
                                                        TipoAggiornamento, NomeNetBIOS, _
                                                        DataUltimaLogin, LoginUtente, NomeUtente, DominioWorkgroup, _
                                                        NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, _
                                                        RAM, NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, _
                                                        IndirizzoMAC, IndirizzoIPv4, IndirizzoIPv6, _
                                                        VersioneBIOS, DataBIOS, _
                                                        Matricola, SerialNumber, UUID, DescrizioneProduttoreRilevata, DescrizioneModelloRilevata)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

            ' From 3.0.3 up to but not including 3.5.0, using the 303 procedure with the same
            ' arguments as the 3.0.2 case.
            Case Is < New Version(3, 5, 0)

                With New SP30(ConnectionTimeOut_internal)

                    .SPBrariDexHardwareCreaOModifica303_ASYNC(Server, DataBase, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, _
                                                       TipoAggiornamento, _
                                                       NomeNetBIOS, _
                                                       DataUltimaLogin, LoginUtente, NomeUtente, DominioWorkgroup, _
                                                       NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, _
                                                       RAM, NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU, _
                                                       IndirizzoMAC, IndirizzoIPv4, IndirizzoIPv6, _
                                                       VersioneBIOS, DataBIOS, _
                                                       Matricola, SerialNumber, UUID, DescrizioneProduttoreRilevata, DescrizioneModelloRilevata)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

            ' Covers 3.5.0 and every later version.
            Case Else

                With New SP35(ConnectionTimeOut_internal)

                    ' As in the non-ASYNC method, uniqueness is fixed to domain and NetBIOS name,
                    ' and the separate detected fields and TipoAggiornamento are not passed.
                    .SPBrariDexHardwareCreaOModifica350_ASYNC(Server, DataBase, SwTestaDirittiEsecuzione, GUIDConnettore, NomeServerConnettore, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, HardwareObjectUniquenessType.DOMAIN_AND_NETBIOS_NAME, _
                                                              MainXElement)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

        End Select

    End Sub

    ''' <summary>
    ''' Every database version goes to the SP35 procedure, so the Select has a single branch. The
    ''' version is still read here so that it is cached for later calls on this instance.
    ''' </summary>
    Public Sub SPDormeNixHardwareCreaOModifica(ByVal Server As String, ByVal DataBase As String, _
                                              ByVal SwTestaDirittiEsecuzione As Boolean, _
                                              ByVal GUIDConnettore As Guid, _
                                              ByVal NomeServerConnettore As String, _
                                              ByVal GUIDSoftwareClient As Guid, _
                                              ByVal VersioneSoftwareClient As String, _
                                              ByVal GUIDOggetto As Guid, _
                                              ByVal NoteApprovazione As String, _
                                              ByVal SIDOrganizzazioneLimite As Guid, _
                                              ByVal SwCreaMacchineNuoveInCarico As Boolean, _
                                              ByVal LimiteMacchineNuoveInCarico As Integer, ByVal DominioWorkGroupLimite As String, _
                                              ByVal UniquenessType As HardwareObjectUniquenessType, _
                                              ByVal MainXElement As XElement)

        ' The version is read only so the cache is filled. The Select below does not depend on its
        ' value.
        If (VersioneRidottaDataBase_internal Is Nothing) Then VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase) : VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

        Select Case VersioneRidottaDataBase_internal

            ' Case Else matches any version, including ones below 3.5.0, so this method always
            ' calls the SP35 procedure.
            Case Else

                With New SP35(ConnectionTimeOut_internal)

                    ' Passes the client software identity, the object GUID, the approval notes and
                    ' the caller's uniqueness choice, none of which the older hardware methods in
                    ' this file send.
                    .SPDormeNixHardwareCreaOModifica350_ASYNC(Server, DataBase, SwTestaDirittiEsecuzione, GUIDConnettore, NomeServerConnettore, GUIDSoftwareClient, VersioneSoftwareClient, GUIDOggetto, NoteApprovazione, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, UniquenessType, _
                                                              MainXElement)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

        End Select

    End Sub

    ''' <summary>
    ''' Like SPDormeNixHardwareCreaOModifica, every version goes to the SP35 procedure.
    ''' Uniqueness here is a WorkstationObjectUniquenessType chosen by the caller.
    ''' </summary>
    Public Sub SPDormeNixUtenteCreaOModifica(ByVal Server As String, ByVal DataBase As String, _
                                             ByVal SwTestaDirittiEsecuzione As Boolean, _
                                             ByVal GUIDConnettore As Guid, _
                                             ByVal NomeServerConnettore As String, _
                                             ByVal GUIDSoftwareClient As Guid, _
                                             ByVal VersioneSoftwareClient As String, _
                                             ByVal GUIDOggetto As Guid, _
                                             ByVal NoteApprovazione As String, _
                                             ByVal SIDOrganizzazioneLimite As Guid, _
                                             ByVal SwCreaMacchineNuoveInCarico As Boolean, _
                                             ByVal LimiteMacchineNuoveInCarico As Integer, ByVal DominioWorkGroupLimite As String, _
                                             ByVal UniquenessType As WorkstationObjectUniquenessType, _
                                             ByVal MainXElement As XElement)

        ' Fills the shared cache for later calls. The Select below has only Case Else, so the
        ' value does not change the outcome.
        If (VersioneRidottaDataBase_internal Is Nothing) Then VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase) : VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

        Select Case VersioneRidottaDataBase_internal

            Case Else

                With New SP35(ConnectionTimeOut_internal)

                    ' Sends the same identity and approval arguments as the hardware variant, with
                    ' a workstation uniqueness type in place of the hardware one.
                    .SPDormeNixUtenteCreaOModifica350_ASYNC(Server, DataBase, SwTestaDirittiEsecuzione, GUIDConnettore, NomeServerConnettore, GUIDSoftwareClient, VersioneSoftwareClient, GUIDOggetto, NoteApprovazione, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, UniquenessType, _
                                                              MainXElement)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

        End Select

    End Sub

    ''' <summary>
    ''' Before 3.5.0 the connector is identified by server name and NT service name, and neither the
    ''' rights flag nor GUIDConnettore is passed. From 3.5.0 on, GUIDConnettore takes the place of
    ''' NomeServizioNT.
    ''' </summary>
    Public Sub SPConnettoreModificaPorta(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal NomeServerConnettore As String, ByVal NomeServizioNT As String, ByVal GUIDConnettore As Guid, ByVal PortaTCP As Integer)

        ' NomeServer and NomeDataBase name the database to query. NomeServerConnettore is the
        ' connector's own host, passed on to the procedures.
        If (VersioneRidottaDataBase_internal Is Nothing) Then VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase) : VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

        Select Case VersioneRidottaDataBase_internal

            ' Below 3.0.0 the SP25 procedure identifies the connector by host name and NT service
            ' name. GUIDConnettore and the rights flag go unused.
            Case Is < New Version(3, 0, 0)

                With New SP25(ConnectionTimeOut_internal)

                    .ModificaPortaConnettoreAggiornamento(NomeServer, NomeDataBase, NomeServerConnettore, NomeServizioNT, PortaTCP)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With


            ' 3.0.0 through 3.0.2 inclusive use the 300 procedure. 3.0.3 falls through to the next
            ' case.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)

                With New SP30(ConnectionTimeOut_internal)

                    .SPConnettoreModificaPorta300(NomeServer, NomeDataBase, NomeServerConnettore, NomeServizioNT, PortaTCP)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

            ' 3.0.3 up to but not including 3.5.0 use the 303 procedure with the same arguments as
            ' the 300 one.
            Case Is < New Version(3, 5, 0)

                With New SP30(ConnectionTimeOut_internal)

                    .SPConnettoreModificaPorta303(NomeServer, NomeDataBase, NomeServerConnettore, NomeServizioNT, PortaTCP)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

            ' Covers 3.5.0 and every later version.
            Case Else

                With New SP35(ConnectionTimeOut_internal)

                    ' NomeServizioNT is not sent here. The connector is located by host name and
                    ' GUIDConnettore.
                    .SPConnettoreModificaPorta350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, NomeServerConnettore, GUIDConnettore, PortaTCP)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

        End Select

    End Sub

    ''' <summary>
    ''' Before 3.5.0 the print form is not tied to SIDOrganizzazione and no rights flag is passed.
    ''' Both are sent only to the SP35 procedure.
    ''' </summary>
    Public Sub SPModuloStampaCreaOModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDModuloStampa As Guid, ByVal DescrizioneModuloStampa As String, ByVal TipoModulo As Short, ByVal PaginaWidth As Integer, ByVal PaginaHeight As Integer)

        ' Shares the version cache with the other methods, so a version read by an earlier call on
        ' this instance is reused here.
        If (VersioneRidottaDataBase_internal Is Nothing) Then VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase) : VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

        Select Case VersioneRidottaDataBase_internal

            ' Below 3.0.0 the SP25 form procedure is used. SIDOrganizzazione and the rights flag
            ' are not passed.
            Case Is < New Version(3, 0, 0)

                With New SP25(ConnectionTimeOut_internal)

                    ' SIDModuloStampa identifies the form, and the description, type and page
                    ' width and height go along with it in every branch.
                    .ModuliStampaNuovoModuloStampa(NomeServer, NomeDataBase, SIDModuloStampa, DescrizioneModuloStampa, TipoModulo, PaginaWidth, PaginaHeight)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With


            ' 3.0.0 through 3.0.2 inclusive use the 300 procedure.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)

                With New SP30(ConnectionTimeOut_internal)

                    .SPModuloStampaCreaOModifica300(NomeServer, NomeDataBase, SIDModuloStampa, DescrizioneModuloStampa, TipoModulo, PaginaWidth, PaginaHeight)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With
            ' From 3.0.3 up to but not including 3.5.0, with the same arguments as the 300
            ' procedure.
            Case Is < New Version(3, 5, 0)

                With New SP30(ConnectionTimeOut_internal)

                    .SPModuloStampaCreaOModifica303(NomeServer, NomeDataBase, SIDModuloStampa, DescrizioneModuloStampa, TipoModulo, PaginaWidth, PaginaHeight)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

            Case Else

                With New SP35(ConnectionTimeOut_internal)

                    ' Only this call also receives the rights flag and SIDOrganizzazione, placed
                    ' before the form fields.
                    .SPModuloStampaCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDModuloStampa, DescrizioneModuloStampa, TipoModulo, PaginaWidth, PaginaHeight)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

        End Select

    End Sub

    ''' <summary>
    ''' Uses the same version ranges as SPModuloStampaCreaOModifica. SIDOrganizzazione and the
    ''' rights flag reach only the SP35 procedure.
    ''' </summary>
    Public Sub SPModuloStampaElimina(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDModuloStampa As Guid)

        ' The cached version decides the branch. It is read from the database only when no earlier
        ' call has stored it.
        If (VersioneRidottaDataBase_internal Is Nothing) Then VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase) : VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

        Select Case VersioneRidottaDataBase_internal

            Case Is < New Version(3, 0, 0)

                With New SP25(ConnectionTimeOut_internal)

                    ' Below 3.0.0 the form is removed by its identifier alone.
                    .ModuliStampaEliminaModuloStampa(NomeServer, NomeDataBase, SIDModuloStampa)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With


            ' 3.0.0 through 3.0.2 inclusive use the 300 procedure.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)

                With New SP30(ConnectionTimeOut_internal)

                    .SPModuloStampaElimina300(NomeServer, NomeDataBase, SIDModuloStampa)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With
            ' 3.0.3 up to but not including 3.5.0 use the 303 procedure with the same single
            ' argument.
            Case Is < New Version(3, 5, 0)

                With New SP30(ConnectionTimeOut_internal)

                    .SPModuloStampaElimina303(NomeServer, NomeDataBase, SIDModuloStampa)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

            Case Else

                With New SP35(ConnectionTimeOut_internal)

                    ' Covers 3.5.0 and later. Only this call sends the rights flag and
                    ' SIDOrganizzazione.
                    .SPModuloStampaElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDModuloStampa)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

        End Select

    End Sub

    ''' <summary>
    ''' SIDPagina is taken ByRef, so the caller sees any value the chosen procedure writes back into
    ''' it. Version 3.0.0 alone uses the 300 procedure, while 3.0.1 and 3.0.2 use the 301 one.
    ''' SIDOrganizzazione and the rights flag reach only the SP35 procedure.
    ''' </summary>
    Public Sub SPModuloStampaPaginaCreaOModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDModuloStampa As Guid, ByRef SIDPagina As Guid, ByVal DescrizionePagina As String)

        ' Same version cache as the other methods. A version stored by an earlier call on this
        ' instance is not read again here.
        If (VersioneRidottaDataBase_internal Is Nothing) Then VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase) : VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

        Select Case VersioneRidottaDataBase_internal

            ' Below 3.0.0 the page is added under SIDModuloStampa through the SP25 helper, without
            ' SIDOrganizzazione or the rights flag.
            Case Is < New Version(3, 0, 0)

                With New SP25(ConnectionTimeOut_internal)

                    .ModuliStampaNuovaPagina(NomeServer, NomeDataBase, SIDModuloStampa, _
                                             SIDPagina, DescrizionePagina)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With


            ' After the Revision cut, only exactly 3.0.0 takes this branch.
            Case Is = New Version(3, 0, 0)

                With New SP30(ConnectionTimeOut_internal)

                    .SPModuloStampaPaginaCreaOModifica300(NomeServer, NomeDataBase, SIDModuloStampa, SIDPagina, DescrizionePagina)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With


            ' Inclusive at both ends, so 3.0.1 and 3.0.2 use the 301 procedure and 3.0.3 goes to
            ' the next case.
            Case New Version(3, 0, 1) To New Version(3, 0, 2)

                With New SP30(ConnectionTimeOut_internal)

                    .SPModuloStampaPaginaCreaOModifica301(NomeServer, NomeDataBase, SIDModuloStampa, SIDPagina, DescrizionePagina)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With
            ' 3.0.3 up to but not including 3.5.0 use the 303 procedure with the same arguments as
            ' the 301 one.
            Case Is < New Version(3, 5, 0)

                With New SP30(ConnectionTimeOut_internal)

                    .SPModuloStampaPaginaCreaOModifica303(NomeServer, NomeDataBase, SIDModuloStampa, SIDPagina, DescrizionePagina)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

            Case Else

                With New SP35(ConnectionTimeOut_internal)

                    ' Covers 3.5.0 and later. The rights flag and SIDOrganizzazione come before
                    ' the form and page identifiers.
                    .SPModuloStampaPaginaCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDModuloStampa, SIDPagina, DescrizionePagina)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

        End Select

    End Sub

    ''' <summary>
    ''' Uses the same version ranges as SPModuloStampaElimina. The page is identified by both the
    ''' form and the page identifier in every branch.
    ''' </summary>
    Public Sub SPModuloStampaPaginaElimina(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDModuloStampa As Guid, ByVal SIDPagina As Guid)

        ' Uses the shared version cache, read from the database only when it is still empty.
        If (VersioneRidottaDataBase_internal Is Nothing) Then VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase) : VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)

        Select Case VersioneRidottaDataBase_internal

            Case Is < New Version(3, 0, 0)


                With New SP25(ConnectionTimeOut_internal)

                    ' Below 3.0.0 the page is removed through the SP25 helper without
                    ' SIDOrganizzazione or the rights flag.
                    .ModuliStampaEliminaPagina(NomeServer, NomeDataBase, SIDModuloStampa, SIDPagina)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With


            ' 3.0.0 through 3.0.2 inclusive use the 300 procedure.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)

                With New SP30(ConnectionTimeOut_internal)

                    .SPModuloStampaPaginaElimina300(NomeServer, NomeDataBase, SIDModuloStampa, SIDPagina)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With
            ' 3.0.3 up to but not including 3.5.0 use the 303 procedure.
            Case Is < New Version(3, 5, 0)

                With New SP30(ConnectionTimeOut_internal)

                    .SPModuloStampaPaginaElimina303(NomeServer, NomeDataBase, SIDModuloStampa, SIDPagina)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

            Case Else

                With New SP35(ConnectionTimeOut_internal)

                    ' Covers 3.5.0 and later. As in every branch, ImpostaValoriDiErrore runs right
                    ' after the call, before the helper goes out of scope.
                    .SPModuloStampaPaginaElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDModuloStampa, SIDPagina)

                    ImpostaValoriDiErrore(.ErroreProcedura, .DescrizioneErrore, .NumeroErroreProcedura)

                End With

        End Select

    End Sub

End Class
