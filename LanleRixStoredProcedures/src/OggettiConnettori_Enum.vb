''' <summary>
''' Defines fixed numeric codes for the connector objects. ADImagePriority ranks import sources, and
''' AssemblyPermissionSet lists permission levels. Two enums choose between no, default or specified
''' contract and support group, and three enums number the fields that can change in a Chiamata or
''' Hardware record. Each member's number is its meaning, so existing values must stay as declared
''' and new members belong at the end. The underlying types differ (Integer, Byte, Short), which
''' limits the range of codes each enum can hold.
''' </summary>
Public Enum ADImagePriority As Integer
	DEFAULT_VALUE = 0				'0 -> Identifica l'alta priorità (è il Default). DEVE ESSERE ZERO!!!!
	DONT_IMPORT = 1				'1 -> Identifica la NON importazione
	IMPORT_FIRST = 2				'2 -> Identifica la seconda MIGLIOR sorgente da cui importare il dato
	IMPORT_SECOND = 3				'3 -> Identifica la terza MIGLIOR sorgente da cui importare il dato
	IMPORT_THIRD = 4				'4 -> Identifica la QUARTA MIGLIOR sorgente da cui importare il dato
End Enum

''' <summary>
''' ERRORE takes 0, so an uninitialized value of this type reads as ERRORE.
''' </summary>
Public Enum AssemblyPermissionSet As Byte
	ERRORE = 0
	[SAFE] = 1
	EXTERNAL_ACCESS = 2
	UNSAFE = 3
End Enum

''' <summary>
''' NESSUN_CONTRATTO is 0, so the type default means no contract. In
''' ChiamataTipoUtilizzoGruppoSupporto below, 0 means the default group instead.
''' </summary>
Public Enum ChiamataTipoUtilizzoContratto As Byte
	NESSUN_CONTRATTO = 0
	CONTRATTO_PREDEFINITO = 1
	CONTRATTO_SPECIFICATO = 2
End Enum

Public Enum ChiamataTipoUtilizzoGruppoSupporto As Byte
	GRUPPO_SUPPORTO_PREDEFINITO = 0
	GRUPPO_SUPPORTO_SPECIFICATO = 1
End Enum

''' <summary>
''' Codes start at 1, so 0 matches no member. This numbering is independent of the 350 enum:
''' CampoSIDPriorità is 2 here but 6 there, so a code must be read with its matching enum.
''' </summary>
Public Enum CodiceCampoModificatoInChiamata250 As Byte
	CampoSIDHardware = 1
	CampoSIDPriorità = 2
	CampoSIDCopertura = 3
	CampoSIDGuasto = 4
	CampoNoteGuasto = 5
	CampoNomeContatto = 6
	CampoTelefonoContatto = 7
	CampoeMailContatto = 8
	CampoSIDFlag1 = 9
	CampoNoteFlag1 = 10
	CampoSIDFlag2 = 11
	CampoNoteFlag2 = 12
	CampoSIDFlag3 = 13
	CampoNoteFlag3 = 14
	CampoSIDGruppoSupporto = 15
	CampoSIDOperatoreNTAssegnato = 16
	CampoSIDSospensione = 17
	CampoNoteSospensione = 18
	CampoSIDRiparazione = 19
	CampoNoteRiparazione = 20
End Enum

''' <summary>
''' Short allows codes above 255, although the members reach only 61.
''' </summary>
Public Enum CodiceCampoModificatoInChiamata350 As Short
	CampoStatusChiamata = 1
	CampoTipoOggetto = 2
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
	''' <summary>
	''' This entry keeps code 39 taken, so every code after it keeps its value.
	''' </summary>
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
''' Codes run from 1 to 58 without gaps. A Byte base caps any new code at 255.
''' </summary>
Public Enum CodiceCampoModificatoInHardware250 As Byte
	CampoSIDPostazione = 1
	CampoSIDTipoHardware = 2
	CampoSIDProduttoreHardware = 3
	CampoSIDModelloHardware = 4
	CampoSIDCentroCosto = 5
	CampoSIDCentroSubCosto = 6
	CampoSIDCentroSubSubCosto = 7
	CampoSIDPriorità = 8
	CampoSIDCopertura = 9
	CampoSIDFornitore = 10
	CampoSIDContratto = 11
	CampoSIDGruppoSupporto = 12
	CampoNumeroBolla = 13
	CampoDataBolla = 14
	CampoDataDecorrenzaGaranzia = 15
	CampoDurataGaranziaMesi = 16
	CampoDescrizioneHardware = 17
	CampoAttivaAssistenza = 18
	CampoAttivaAggiornamentoAutomatico = 19
	CampoNomeNetBIOS = 20
	CampoDominioWorkgroup = 21
	CampoNomeSistemaOperativo = 22
	CampoVersioneSistemaOperativo = 23
	CampoServicePackSistemaOperativo = 24
	CampoLinguaSistemaOperativo = 25
	CampoRAM = 26
	CampoTipoCPU = 27
	CampoNumeroCPU = 28
	CampoVelocitàCPU = 29
	CampoIndirizzoMAC = 30
	CampoIndirizzoIPv4 = 31
	CampoIndirizzoIPv6 = 32
	CampoMatricola = 33
	CampoSerialNumber = 34
	CampoUUID = 35
	CampoNote = 36
	CampoVersioneBIOS = 37
	CampoDataBIOS = 38
	CampoPasswordBIOS = 39
	CampoMatricolaRilevata = 40
	CampoSerialNumberRilevato = 41
	CampoUUIDRilevato = 42
	CampoDescrizioneProduttoreRilevata = 43
	CampoDescrizioneModelloRilevata = 44
	CampoSIDFlag1Hardware = 45
	CampoNoteFlag1Hardware = 46
	CampoSIDFlag2Hardware = 47
	CampoNoteFlag2Hardware = 48
	CampoSIDFlag3Hardware = 49
	CampoNoteFlag3Hardware = 50
	CampoIMEI = 51
	CampoPUK = 52
	CampoMSISDN = 53
	CampoEreditaProprietarioDaPostazione = 54
	CampoEreditaCentriCostoDaProprietario = 55
	CampoSIDPostazioneProprietario = 56
	CampoNumeroCore = 57
	CampoNumeroVCPU = 58
End Enum
