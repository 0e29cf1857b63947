' Helpers for Windows security identifiers (SIDs) plus shared enumerations. StessoDominio compares
' two binary SIDs over their leading bytes only. ConvertHexStringToSidString and
' ConvertSidStringToHexString turn a hex string into the textual "S-revision-authority-sub..."
' form and back, and both call EndianReverse to flip the byte order of each 32-bit subauthority.
' RimuoviDopoCancelletto cuts a string at its first '#'. The enumerations give numeric codes to
' the fields of calls, hardware and workstations, and name permission levels and how a contract or
' support group is chosen.
Option Explicit On

Friend Module Funzioni
#Region "GESTIONE SID DOMINI"
    ''' <summary>
    ''' Compares byte by byte over the shorter array's length, capped at 24, and returns False at
    ''' the first mismatch. With lengths 28 and 16 only bytes 0 to 15 are compared. An empty array
    ''' makes the loop run zero times, so the result is True.
    ''' </summary>
    Public Function StessoDominio(ByVal Campo1 As Byte(), ByVal Campo2 As Byte()) As Boolean
        'I primi 24 byte del SID contengono revisione, authority e identificativo del dominio
        'Dopo la posizione 24 c'è il RID dell'account
        'Se i primi 24 byte coincidono, il dominio è in comune
        Dim I, intLen1, intLen2, intLimit As Integer
        ' Starting at True means an empty comparison range counts as the same domain.
        Dim Result As Boolean = True
        'Comparo solo l'Authority
        intLen1 = Campo1.Length
        intLen2 = Campo2.Length
        'Definisco la lunghezza minore per la ricerca
        If intLen1 < intLen2 Then
            intLimit = intLen1
        Else
            intLimit = intLen2
        End If
        'Rimuovo la parte finale
        If intLimit > 24 Then intLimit = 24
        'Cerco la differenza, se c'è
        For I = 0 To intLimit - 1
            If Campo1(I) <> Campo2(I) Then
                Result = False
                Exit For
            End If
        Next I
        Return Result
    End Function
    ''' <summary>
    ''' Reads with 1-based Mid$ positions: 2 hex digits of revision, 2 of subauthority count, 12 of
    ''' authority in natural order, then count groups of 8 digits. Each group is stored low byte
    ''' first, so it is passed through EndianReverse before parsing.
    ''' </summary>
    Public Function ConvertHexStringToSidString(ByVal strHex As String) As String
        'questa funzione non serve più perchè i SID vengono memorizzati in formato STRING nel database
        Dim Revision As Byte
        Dim numSubAuthorities As Byte
        Dim IdentifierAuthority As Long
        Dim SubAuthority As Long
        Dim strSID As String
        Dim indexHex As Integer = 1
        Revision = CByte("&h" + Mid$(strHex, indexHex, 2))
        indexHex += 2
        numSubAuthorities = CByte("&h" + Mid$(strHex, indexHex, 2))
        indexHex += 2
        IdentifierAuthority = CLng("&h" + Mid$(strHex, indexHex, 12))
        indexHex += 12
        ' The revision and authority are written in decimal, so a hex authority "000000000005"
        ' becomes "5".
        strSID = "S-" & Revision & "-" & IdentifierAuthority
        ' Each pass consumes one 8-digit group and decrements the count that was read from the
        ' header.
        Do While numSubAuthorities <> 0
            SubAuthority = CLng("&h" + EndianReverse(Mid$(strHex, indexHex, 8)))
            indexHex += 8
            ' A subauthority is an unsigned 32-bit number, so any negative parse result is moved
            ' up by 2^32; -1 would become 4294967295.
            If SubAuthority < 0 Then
                SubAuthority += 2 ^ 32
            End If
            strSID &= "-" & SubAuthority
            numSubAuthorities -= 1
        Loop
        Return strSID
    End Function
    ''' <summary>
    ''' Split on "-" gives "S", the revision, the authority, then one element per subauthority, so
    ''' the count is the number of elements minus 3. For "S-1-5-21-10" that is 2, and the output is
    ''' "01" &amp; "02" &amp; "000000000005" &amp; "15000000" &amp; "0A000000".
    ''' </summary>
    Public Function ConvertSidStringToHexString(ByVal strSID As String) As String
        'questa funzione non serve più perchè i SID vengono memorizzati in formato STRING nel database
        Dim arrSID() As String
        arrSID = Split(strSID, "-")
        Dim Revision As Byte = CByte(arrSID(LBound(arrSID) + 1))
        Dim numSubAuthorities As Byte = CByte(UBound(arrSID) - LBound(arrSID) - 2)
        Dim IdentifierAuthority As Long = CLng(arrSID(LBound(arrSID) + 2))
        Dim SubAuthority As Double
        Dim Idx As Integer
        Dim strHex As String
        strHex = Right$("00" & Hex$(Revision), 2)
        strHex &= Right$("00" & Hex$(numSubAuthorities), 2)
        ' The authority is left-padded to 12 digits and kept in natural order, unlike the
        ' subauthorities.
        strHex &= Right$("000000000000" & Hex$(IdentifierAuthority), 12)
        For Idx = LBound(arrSID) + 3 To UBound(arrSID)
            SubAuthority = CDbl(arrSID(Idx))
            ' Values above 2^31-1 are moved down by 2^32 into the signed range before Hex$. Right$
            ' then keeps the last eight digits, zero-padded on the left, before the byte order is
            ' reversed.
            If (SubAuthority > 2 ^ 31 - 1) Then
                SubAuthority -= 2 ^ 32
            End If
            strHex &= EndianReverse(Right$("00000000" & Hex$(SubAuthority), 8))
        Next
        Return strHex
    End Function
    ''' <summary>
    ''' Walks from the end two characters at a time and appends each pair, so "0A000000" becomes
    ''' "0000000A". The input must have an even length: with an odd length the final step calls Mid$
    ''' with start 0, which raises an error. An empty string returns "".
    ''' </summary>
    Public Function EndianReverse(ByVal strHex As String) As String
        Dim I As Integer
        Dim car As String = ""
        For I = Len(strHex) To 1 Step -2
            car &= Mid$(strHex, I - 1, 2)
        Next
        Return car
    End Function
#End Region

    ''' <summary>
    ''' Copies characters one at a time until the first '#', so "abc#def" gives "abc". If the input
    ''' is empty, Nothing, or starts with '#', valore is never assigned and the function returns
    ''' Nothing, not "".
    ''' </summary>
    Public Function RimuoviDopoCancelletto(ByVal StringaConCancelletto As String) As String
        Dim indexH As Integer
        Dim caratteredecodifica As String
        Dim valore As String
        For indexH = 1 To Len(StringaConCancelletto)
            caratteredecodifica = Mid(StringaConCancelletto, indexH, 1)
            If caratteredecodifica = "#" Then
                Exit For
            Else
                valore &= caratteredecodifica
            End If
        Next
        Return valore
    End Function

End Module

#Region "ENUMERAZIONI PER LA GESTIONE DEL DATABASE"
''' <summary>
''' Byte-sized codes, one for each field of a call whose change can be recorded.
''' ELIMINATO_CampoNoteSospensione still holds 39, so no other field takes that number.
''' </summary>
Public Enum CodiceCampoModificatoInChiamata As Byte
    CampoStatusChiamata = 1
    CampoTipoOggetto = 2 'serve solo come supporto, non va rimpallato, non c'è nel database nella tabella per la cronologia delle modifiche
    CampoSIDOggetto = 3
    CampoSIDFornitoreSupporto = 4
    CampoSIDContratto = 5
    CampoSIDPriorità = 6
    CampoSIDCopertura = 7
    CampoDataResponseLimit = 8
    CampoDataStartProcessingLimit = 9
    CampoDataFixLimit = 10
    CampoCodiceChiamataEsterna = 11
    CampoDataScadenzaAttività = 12
    CampoPercentualeCompletamento = 13
    CampoSIDTipoProblema1 = 14
    CampoSIDTipoProblema2 = 15
    CampoSIDTipoProblema3 = 16
    CampoTitoloProblema = 17
    CampoNoteProblema = 18
    CampoSIDPostazioneContatto = 19
    CampoContattoAlternativoNome = 20
    CampoContattoAlternativoTelefono = 21
    CampoContattoAlternativoEmail = 22
    CampoContattoAlternativoIndirizzo = 23
    CampoContattoAlternativoNote = 24
    CampoSIDTipoGruppoSupporto1 = 25
    CampoSIDTipoGruppoSupporto2 = 26
    CampoSIDGruppoSupporto = 27
    CampoSIDOperatoreAssegnato = 28
    CampoDataPrimaAssegnazione = 29
    CampoSIDOperatorePrimaAssegnazione = 30
    CampoDataAssegnazioneCorrente = 31
    CampoSIDOperatoreAssegnazione = 32
    CampoDataPrimaLavorazione = 33
    CampoSIDOperatorePrimaLavorazione = 34
    CampoDataLavorazioneCorrente = 35
    CampoSIDSospensione = 36
    CampoDataSospensione = 37
    CampoSIDOperatoreSospensione = 38
    ELIMINATO_CampoNoteSospensione = 39
    CampoSIDFlag1 = 40
    CampoNoteFlag1 = 41
    CampoSIDFlag2 = 42
    CampoNoteFlag2 = 43
    CampoSIDFlag3 = 44
    CampoNoteFlag3 = 45
    CampoSIDTipoSoluzione1 = 46
    CampoSIDTipoSoluzione2 = 47
    CampoSIDTipoSoluzione3 = 48
    CampoNoteSoluzione = 49
    CampoDataChiusura = 50
    CampoSIDOperatoreChiusura = 51
    CampoDataValutazione = 52
    CampoSIDOperatoreValutazione = 53
    CampoValutazione = 54
    CampoNoteValutazione = 55
    CampoDataRiapertura = 56
    CampoSIDOperatoreRiapertura = 57
    CampoDataAnnullamento = 58
    CampoSIDOperatoreAnnullamento = 59
    CampoDataApprovazione = 60
    CampoSIDOperatoreApprovazione = 61
End Enum
''' <summary>
''' Field codes for hardware records. The three ELIMINATO_ members keep 39 to 41, so the codes after
''' them keep their numbers.
''' </summary>
Public Enum CodiceCampoModificatoInHardware As Integer
    CampoDescrizioneHardware = 1
    CampoAttivaAssistenza = 2
    CampoAttivaAggiornamentoAutomatico = 3
    CampoNomeNetBIOS = 4
    CampoDominioWorkgroup = 5
    CampoSIDTipoHardware = 6
    CampoSIDProduttoreHardware = 7
    CampoSIDModelloHardware = 8
    CampoDescrizioneProduttoreRilevata = 9
    CampoDescrizioneModelloRilevata = 10
    CampoEreditaProprietarioDaPostazione = 11
    CampoEreditaCentriCostoDaProprietario = 12
    CampoSIDPostazioneProprietario = 13
    CampoSIDCentroCosto = 14
    CampoSIDCentroSubCosto = 15
    CampoSIDCentroSubSubCosto = 16
    CampoSIDFornitoreSupporto = 17
    CampoSIDContratto = 18
    CampoSIDPriorità = 19
    CampoSIDCopertura = 20
    CampoSIDFornitoreAcquisto = 21
    CampoSIDTipoGruppoSupporto1 = 22
    CampoSIDTipoGruppoSupporto2 = 23
    CampoSIDGruppoSupporto = 24
    CampoNumeroBolla = 25
    CampoDataBolla = 26
    CampoDataDecorrenzaGaranzia = 27
    CampoDurataGaranziaMesi = 28
    CampoNomeSistemaOperativo = 29
    CampoVersioneSistemaOperativo = 30
    CampoServicePackSistemaOperativo = 31
    CampoLinguaSistemaOperativo = 32
    CampoRAM = 33
    CampoTipoCPU = 34
    CampoNumeroCPU = 35
    CampoNumeroCore = 36
    CampoNumeroVCPU = 37
    CampoVelocitàCPU = 38
    ELIMINATO_CampoIndirizzoMAC = 39
    ELIMINATO_CampoIndirizzoIPv4 = 40
    ELIMINATO_CampoIndirizzoIPv6 = 41
    CampoMatricola = 42
    CampoSerialNumber = 43
    CampoSerialNumber2 = 44
    CampoMatricolaRilevata = 45
    CampoSerialNumberRilevato = 46
    CampoUUID = 47
    CampoUUIDRilevato = 48
    CampoNote = 49
    CampoVersioneBIOS = 50
    CampoDataBIOS = 51
    CampoPasswordBIOS = 52
    CampoIMEI = 53
    CampoIMEI2 = 54
    CampoPIN = 55
    CampoPUK = 56
    CampoMSISDN = 57
    CampoSIDFlag1Hardware = 58
    CampoNoteFlag1Hardware = 59
    CampoSIDFlag2Hardware = 60
    CampoNoteFlag2Hardware = 61
    CampoSIDFlag3Hardware = 62
    CampoNoteFlag3Hardware = 63
End Enum
''' <summary>
''' Field codes for workstation records, numbered from 1 to 35 with no gaps.
''' </summary>
Public Enum CodiceCampoModificatoInPostazione As Integer
    CampoSIDTipoPostazione = 1
    CampoMatricolaAziendale = 2
    CampoDescrizionePostazione = 3
    CampoUtenteDominioAssociato = 4
    CampoTelefono = 5
    CampoTelefono2 = 6
    CampoTelefonoMobile = 7
    CampoTelefonoFax = 8
    CampoTelefonoAbitazione = 9
    CampoTelefonoAbitazione2 = 10
    CampoEMail = 11
    CampoDipartimento = 12
    CampoSIDCentroCosto = 13
    CampoSIDCentroSubCosto = 14
    CampoSIDCentroSubSubCosto = 15
    CampoAttivaAssistenza = 16
    CampoAttivaAggiornamentoAutomatico = 17
    CampoSIDPostazioneManager = 18
    CampoSIDFornitoreSupporto = 19
    CampoSIDContratto = 20
    CampoSIDPriorità = 21
    CampoSIDCopertura = 22
    CampoSIDTipoGruppoSupporto1 = 23
    CampoSIDTipoGruppoSupporto2 = 24
    CampoSIDGruppoSupporto = 25
    CampoSIDFlag1Postazione = 26
    CampoNoteFlag1Postazione = 27
    CampoSIDFlag2Postazione = 28
    CampoNoteFlag2Postazione = 29
    CampoSIDFlag3Postazione = 30
    CampoNoteFlag3Postazione = 31
    CampoNotePostazione = 32
    CampoSwPublic = 33
    CampoPrefisso = 34
    CampoRuolo = 35
End Enum
''' <summary>
''' Indica il livello di permessi (permission set) dell'assembly
''' </summary>
Friend Enum AssemblyPermissionSet As Byte
    ''' <summary>
    ''' Zero is the value a new variable of this type holds, so an unset permission level reads as
    ''' ERRORE.
    ''' </summary>
    ERRORE = 0
    SAFE = 1
    EXTERNAL_ACCESS = 2
    UNSAFE = 3
End Enum
''' <summary>
''' Determina la tipologia di utilizzo del contratto: nessuno, predefinito o specificato
''' </summary>
Public Enum ChiamataTipoUtilizzoContratto As Byte
    ''' <summary>
    ''' Zero is the default, so a variable that is never set means no contract.
    ''' </summary>
    NESSUN_CONTRATTO = 0
    CONTRATTO_PREDEFINITO = 1
    CONTRATTO_SPECIFICATO = 2
End Enum
''' <summary>
''' Determina la tipologia di utilizzo del gruppo di supporto: predefinito o specificato
''' </summary>
Public Enum ChiamataTipoUtilizzoGruppoSupporto As Byte
    ''' <summary>
    ''' The predefined group is zero, so it is what an unset variable selects.
    ''' </summary>
    GRUPPO_SUPPORTO_PREDEFINITO = 0
    GRUPPO_SUPPORTO_SPECIFICATO = 1
End Enum

#End Region
