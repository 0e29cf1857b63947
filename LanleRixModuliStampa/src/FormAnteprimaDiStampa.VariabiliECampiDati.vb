' Holds the per-instance state of a print-preview form. The constructor only builds the designer
' controls, and every other member is a private field set to a fixed default. The fields fall into
' a few groups: switches for the print run, the last printer and paper format used, the module
' settings, and a large block of data fields for hardware, Postazione, ServizioEnterprise and call
' data. Most lookup values come as a triple: a Boolean switch starting False, a SID Guid starting
' at GUID_NULLO, and a description starting empty. Many triples also carry a note string. Because
' VB runs instance field initialisers before the rest of the constructor body, every default is
' already in place when InitializeComponent runs.
Partial Public Class FormAnteprimaDiStampa
    Inherits Form

    ''' <summary>
    ''' InitializeComponent is the only call here. By the time it runs, the field initialisers below
    ''' have already executed, so code reached during control setup finds Registry_internal created
    ''' and all defaults set, not Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Variabili"
    ''' <summary>
    ''' Three Boolean switches and a Guid make up the print-run state.
    ''' SwPrimaEsecuzioneStampa_internal is the only Boolean in the class that starts True, so it is
    ''' the one switch that reads True on a fresh instance.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private SwPrimaEsecuzioneStampa_internal As Boolean = True
    Private SwStampaAnteprima_internal As Boolean = False
    ''' <summary>
    ''' Guid is a value type, so the class uses GUID_NULLO as the starting value here and in every
    ''' other Guid field, including every SID and HO_UUID_internal.
    ''' </summary>
    Private SIDPaginaAnteprima_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' Each form instance builds its own ChiaviRegistro during construction, before
    ''' InitializeComponent. It is the only field here created with New; all the others hold value
    ''' types or string literals.
    ''' </summary>
    Private Registry_internal As New LanleRix.Registry.ChiaviRegistro()

    ''' <summary>
    ''' The printer name and its found switch are separate fields with separate defaults. Setting
    ''' one does not change the other, so any code that updates the name must also update the
    ''' switch.
    ''' </summary>
    Private StringaUltimaStampanteUtilizzata_internal As String = ""
    Private SwUltimaStampanteUtilizzataTrovata_internal As Boolean = False

    ''' <summary>
    ''' Unlike the printer name just above, the last paper format has no companion switch.
    ''' </summary>
    Private StringaUltimoFormatoCartaUtilizzato_internal As String = ""

    ''' <summary>
    ''' This is an instance field, not Shared, so it goes back to False for every new form. Whatever
    ''' it records lasts only for the lifetime of one form object.
    ''' </summary>
    Private SwPvAvvisoCopieFascicolateVisualizzato_internal As Boolean = False
#End Region

#Region "Proprietà della classe"
    ''' <summary>
    ''' The module settings are a description, a module type and an organisation SID.
    ''' </summary>
    Private DescrizioneModuloStampa_internal As String = ""
    ''' <summary>
    ''' The module type starts at MODULO_STAMPA_OGGETTO_HARDWARE, so an instance reads as a
    ''' hardware-object module until another value is stored here.
    ''' </summary>
    Private TipoModulo_internal As TipoModulo = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE
    Private SIDOrganizzazioneModuloStampa_internal As Guid = GUID_NULLO
#End Region

#Region "CampiDati"
    ''' <summary>
    ''' There are four independent Booleans, one each for OggettoHardware, Postazione,
    ''' ServizioEnterprise and ChiamataAssistenza data. All start False. Nothing in these
    ''' declarations links them, so any number of them may be True at the same time.
    ''' </summary>
    Private SwDatiOggettoHardwareRecuperati_internal As Boolean = False
    Private SwDatiPostazioneRecuperati_internal As Boolean = False
    Private SwDatiServizioEnterpriseRecuperati_internal As Boolean = False
    Private SwDatiChiamataAssistenzaRecuperati_internal As Boolean = False

    ''' <summary>
    ''' These are the alternate-contact strings of the call. The set continues with the address and
    ''' note fields further down, declared apart from these three.
    ''' </summary>
    Private ST_NomeContattoAlternativo_internal As String = ""
    Private ST_TelefonoContattoAlternativo_internal As String = ""
    Private ST_eMailContattoAlternativo_internal As String = ""

    ''' <summary>
    ''' The organisation data here has a switch and a description but no SID of its own. The
    ''' organisation SID lives with the module settings above.
    ''' </summary>
    Private GB_SwDatiCaricati_Organizzazioni_internal As Boolean = False
    Private GB_DescrizioneOrganizzazione_internal As String = ""

    ''' <summary>
    ''' The location chain has five levels: Aree, Siti, Buildings, Piani and Rooms. Each level has
    ''' its own switch, SID and description, so setting one level does not set the others. The HOO,
    ''' ESO, STC and WSM groups repeat this block with the same shape, so adding a level means
    ''' adding it in five places.
    ''' </summary>
    Private WS_SwDatiCaricati_Aree_internal As Boolean = False
    Private WS_SIDArea_internal As Guid = GUID_NULLO
    Private WS_DescrizioneArea_internal As String = ""
    Private WS_SwDatiCaricati_Siti_internal As Boolean = False
    Private WS_SIDSito_internal As Guid = GUID_NULLO
    Private WS_DescrizioneSito_internal As String = ""
    Private WS_SwDatiCaricati_Buildings_internal As Boolean = False
    Private WS_SIDBuilding_internal As Guid = GUID_NULLO
    Private WS_DescrizioneBuilding_internal As String = ""
    Private WS_SwDatiCaricati_Piani_internal As Boolean = False
    Private WS_SIDPiano_internal As Guid = GUID_NULLO
    Private WS_DescrizionePiano_internal As String = ""
    Private WS_SwDatiCaricati_Rooms_internal As Boolean = False
    Private WS_SIDRoom_internal As Guid = GUID_NULLO
    Private WS_DescrizioneRoom_internal As String = ""

    ''' <summary>
    ''' The WS Postazione description stands alone here. The HOO, ESO, STC and WSM groups each pair
    ''' their Postazione description with a switch and a SID.
    ''' </summary>
    Private WS_DescrizionePostazione_internal As String = ""

    ''' <summary>
    ''' Each numbered flag has four fields: switch, SID, description and note. The same three-flag
    ''' layout appears for ST, HO, WS, HOO, ES, ESO, STC and WSM.
    ''' </summary>
    Private ST_SwDatiCaricati_TipiFlag1_internal As Boolean = False
    Private ST_SIDFlag1_internal As Guid = GUID_NULLO
    Private ST_DescrizioneFlag1_internal As String = ""
    Private ST_NoteFlag1_internal As String = ""
    Private ST_SwDatiCaricati_TipiFlag2_internal As Boolean = False
    Private ST_SIDFlag2_internal As Guid = GUID_NULLO
    Private ST_DescrizioneFlag2_internal As String = ""
    Private ST_NoteFlag2_internal As String = ""
    Private ST_SwDatiCaricati_TipiFlag3_internal As Boolean = False
    Private ST_SIDFlag3_internal As Guid = GUID_NULLO
    Private ST_DescrizioneFlag3_internal As String = ""
    Private ST_NoteFlag3_internal As String = ""

    ''' <summary>
    ''' Problem, suspension and solution each have one note string, not one per numbered type.
    ''' Problem types 2 and 3 and solution types 2 and 3 are declared later without notes of their
    ''' own.
    ''' </summary>
    Private ST_SwDatiCaricati_TipiProblema1_internal As Boolean = False
    Private ST_SIDTipoProblema1_internal As Guid = GUID_NULLO
    Private ST_DescrizioneTipoProblema1_internal As String = ""
    Private ST_NoteProblema_internal As String = ""
    Private ST_SwDatiCaricati_TipiSospensione_internal As Boolean = False
    Private ST_SIDSospensione_internal As Guid = GUID_NULLO
    Private ST_DescrizioneSospensione_internal As String = ""
    Private ST_NoteSospensione_internal As String = ""
    Private ST_SwDatiCaricati_TipiSoluzione1_internal As Boolean = False
    Private ST_SIDTipoSoluzione1_internal As Guid = GUID_NULLO
    Private ST_DescrizioneTipoSoluzione1_internal As String = ""
    Private ST_NoteSoluzione_internal As String = ""

    ''' <summary>
    ''' Operator logins are plain strings. Only the assigned operator also has a loaded switch and a
    ''' description; the opening, assignment, suspension and closing logins have neither.
    ''' </summary>
    Private ST_LoginOperatoreApertura_internal As String = ""
    Private ST_LoginOperatoreAssegnazione_internal As String = ""
    Private ST_LoginOperatoreAssegnato_internal As String = ""
    Private ST_SwDatiCaricati_DescrizioneOperatoreAssegnato_internal As Boolean = False
    Private ST_DescrizioneOperatoreAssegnato_internal As String = ""
    Private ST_LoginOperatoreSospensione_internal As String = ""
    Private ST_LoginOperatoreChiusura_internal As String = ""

    ''' <summary>
    ''' The support-group triple is followed by the call's milestone dates.
    ''' </summary>
    Private ST_SwDatiCaricati_GruppiSupporto_internal As Boolean = False
    Private ST_SIDGruppoSupporto_internal As Guid = GUID_NULLO
    Private ST_DescrizioneGruppoSupporto_internal As String = ""
    ''' <summary>
    ''' Every Date field in the class starts at DATA_DUMMY rather than at the Date type's own
    ''' default. A test for an unset date must therefore compare with DATA_DUMMY.
    ''' </summary>
    Private ST_DataApertura_internal As Date = DATA_DUMMY
    Private ST_DataPrimaAssegnazione_internal As Date = DATA_DUMMY
    Private ST_DataSospensione_internal As Date = DATA_DUMMY
    Private ST_DataChiusura_internal As Date = DATA_DUMMY

    ''' <summary>
    ''' Each deadline is kept as three fields: a loaded switch, the date and a status string. The
    ''' Fix deadline below and the InizioLavorazione deadline further down use the same three-field
    ''' shape.
    ''' </summary>
    Private ST_SwDataMaxResponseCaricata_internal As Boolean = False
    Private ST_DataMaxResponse_internal As Date = DATA_DUMMY
    Private ST_DataMaxResponseStato_internal As String = ""

    Private ST_SwDataMaxFixCaricata_internal As Boolean = False
    Private ST_DataMaxFix_internal As Date = DATA_DUMMY
    Private ST_DataMaxFixStato_internal As String = ""

    ''' <summary>
    ''' The contract expiry date and the call status have no loaded switch, unlike the deadlines
    ''' just above.
    ''' </summary>
    Private ST_DataScadenzaContratto_internal As Date = DATA_DUMMY
    Private ST_StatoChiamata_internal As String = ""

    ''' <summary>
    ''' Contract, priority and coverage are three separate triples. The contract type description,
    ''' remaining tickets and contract note follow as loose fields without switches.
    ''' </summary>
    Private ST_SwDatiCaricati_Contratti_internal As Boolean = False
    Private ST_SIDContratto_internal As Guid = GUID_NULLO
    Private ST_DescrizioneContratto_internal As String = ""

    Private ST_SwDatiCaricati_ContrattiTipiPriorità_internal As Boolean = False
    Private ST_SIDPriorità_internal As Guid = GUID_NULLO
    Private ST_DescrizionePriorità_internal As String = ""

    Private ST_SwDatiCaricati_ContrattiTipiCopertura_internal As Boolean = False
    Private ST_SIDCopertura_internal As Guid = GUID_NULLO
    Private ST_DescrizioneCopertura_internal As String = ""

    Private ST_ContrattoDescrizioneTipo_internal As String = ""

    ''' <summary>
    ''' The remaining-ticket count starts at 0, the same as the Integer default.
    ''' </summary>
    Private ST_ContrattoTicketResidui_internal As Integer = 0

    ''' <summary>
    ''' The priority minutes for response and fix are Integers starting at 0. The InizioLavorazione
    ''' minutes are declared further down with their own deadline block. An Integer can hold up to
    ''' 2,147,483,647 minutes, roughly 4,085 years.
    ''' </summary>
    Private ST_PrioritàMinutiResponse_internal As Integer = 0
    Private ST_PrioritàMinutiFix_internal As Integer = 0

    ''' <summary>
    ''' These are free-text hardware fields with no switches, each starting as an empty string.
    ''' </summary>
    Private HO_DescrizioneEstesa_internal As String = ""

    Private HO_NomeNetBIOS_internal As String = ""

    Private HO_SerialNumber_internal As String = ""
    Private HO_Matricola_internal As String = ""

    ''' <summary>
    ''' Type, manufacturer and model each have their own switch, so any one of them can be filled
    ''' without the others.
    ''' </summary>
    Private HO_SwDatiCaricati_TipiHardware_internal As Boolean = False
    Private HO_SIDTipoHardware_internal As Guid = GUID_NULLO
    Private HO_DescrizioneTipoHardware_internal As String = ""
    Private HO_SwDatiCaricati_ProduttoriHardware_internal As Boolean = False
    Private HO_SIDProduttoreHardware_internal As Guid = GUID_NULLO
    Private HO_DescrizioneProduttoreHardware_internal As String = ""
    Private HO_SwDatiCaricati_ModelliHardware_internal As Boolean = False
    Private HO_SIDModelloHardware_internal As Guid = GUID_NULLO
    Private HO_DescrizioneModelloHardware_internal As String = ""

    ''' <summary>
    ''' The cost centre has three levels: Centro, SubCosto and SubSubCosto, each with its own
    ''' switch. Seven groups repeat this block: HO, WS, HOO, ES, ESO, STC and WSM.
    ''' </summary>
    Private HO_SwDatiCaricati_CentriCosto_internal As Boolean = False
    Private HO_SIDCentroCosto_internal As Guid = GUID_NULLO
    Private HO_DescrizioneCentroCosto_internal As String = ""
    Private HO_SwDatiCaricati_CentriSubCosto_internal As Boolean = False
    Private HO_SIDCentroSubCosto_internal As Guid = GUID_NULLO
    Private HO_DescrizioneCentroSubCosto_internal As String = ""
    Private HO_SwDatiCaricati_CentriSubSubCosto_internal As Boolean = False
    Private HO_SIDCentroSubSubCosto_internal As Guid = GUID_NULLO
    Private HO_DescrizioneCentroSubSubCosto_internal As String = ""

    ''' <summary>
    ''' The purchase supplier triple is declared here. The supplier's address, phone, email, website
    ''' and note are declared far below, not next to it.
    ''' </summary>
    Private HO_SwDatiCaricati_Fornitori_Acquisto_internal As Boolean = False
    Private HO_SIDFornitoreAcquisto_internal As Guid = GUID_NULLO
    Private HO_DescrizioneFornitoreAcquisto_internal As String = ""

    ''' <summary>
    ''' The warranty start date and the delivery-note date have no switch. The warranty expiry date
    ''' further down does have one.
    ''' </summary>
    Private HO_DataDecorrenzaGaranzia_internal As Date = DATA_DUMMY
    Private HO_DataBolla_internal As Date = DATA_DUMMY
    Private HO_NumeroBolla_internal As String = ""

    Private HO_Note_internal As String = ""

    ''' <summary>
    ''' The operating-system details are four independent strings.
    ''' </summary>
    Private HO_NomeSistemaOperativo_internal As String = ""
    Private HO_VersioneSistemaOperativo_internal As String = ""
    Private HO_ServicePackSistemaOperativo_internal As String = ""
    Private HO_LinguaSistemaOperativo_internal As String = ""

    Private HO_VersioneBIOS_internal As String = ""
    Private HO_DataBIOS_internal As Date = DATA_DUMMY

    ''' <summary>
    ''' RAM is a Long, while CPU count and speed are Integers. A Long reaches
    ''' 9,223,372,036,854,775,807, against 2,147,483,647 for an Integer, so a value larger than
    ''' about 2.1 billion fits only here.
    ''' </summary>
    Private HO_RAM_internal As Long = 0
    Private HO_NumeroCPU_internal As Integer = 0
    Private HO_TipoCPU_internal As String = ""
    Private HO_VelocitàCPU_internal As Integer = 0

    Private HO_DominioWorkgroup_internal As String = ""
    Private HO_IndirizzoMAC_internal As String = ""
    Private HO_IndirizzoIPv4_internal As String = ""

    ''' <summary>
    ''' The UUID is a Guid, so it starts at GUID_NULLO like the SID fields, not as an empty string
    ''' like the other identifiers.
    ''' </summary>
    Private HO_UUID_internal As Guid = GUID_NULLO
    Private HO_PartNumber_internal As String = ""

    Private HO_NoteModello_internal As String = ""

    Private HO_IndirizzoIPv6_internal As String = ""

    Private HO_DescrizioneHardware_internal As String = ""

    ''' <summary>
    ''' This is the contact set for WS: domain user, two phones, mobile, fax, two home phones, email
    ''' and note. The HOO, ESO, STC and WSM groups each repeat the same set.
    ''' </summary>
    Private WS_UtenteDominioAssociato_internal As String = ""
    Private WS_Telefono_internal As String = ""
    Private WS_Telefono2_internal As String = ""
    Private WS_TelefonoMobile_internal As String = ""
    Private WS_TelefonoFax_internal As String = ""
    Private WS_TelefonoAbitazione_internal As String = ""
    Private WS_TelefonoAbitazione2_internal As String = ""
    Private WS_eMail_internal As String = ""
    Private WS_NotePostazione_internal As String = ""

    ''' <summary>
    ''' IMEI, PUK and MSISDN are strings. A second IMEI and a PIN are added in a later block.
    ''' </summary>
    Private HO_IMEI_internal As String = ""
    Private HO_PUK_internal As String = ""
    Private HO_MSISDN_internal As String = ""

    ''' <summary>
    ''' These are the hardware flags. Their field names end in Hardware throughout, including the
    ''' description.
    ''' </summary>
    Private HO_SwDatiCaricati_TipiFlag1Hardware_internal As Boolean = False
    Private HO_SIDFlag1Hardware_internal As Guid = GUID_NULLO
    Private HO_DescrizioneFlag1Hardware_internal As String = ""
    Private HO_NoteFlag1Hardware_internal As String = ""
    Private HO_SwDatiCaricati_TipiFlag2Hardware_internal As Boolean = False
    Private HO_SIDFlag2Hardware_internal As Guid = GUID_NULLO
    Private HO_DescrizioneFlag2Hardware_internal As String = ""
    Private HO_NoteFlag2Hardware_internal As String = ""
    Private HO_SwDatiCaricati_TipiFlag3Hardware_internal As Boolean = False
    Private HO_SIDFlag3Hardware_internal As Guid = GUID_NULLO
    Private HO_DescrizioneFlag3Hardware_internal As String = ""
    Private HO_NoteFlag3Hardware_internal As String = ""

    ''' <summary>
    ''' In the WS flags, the description fields drop the Postazione suffix that their switch, SID
    ''' and note siblings carry. A search for these fields needs both spellings; HOO, ESO, STC and
    ''' WSM follow the same pattern.
    ''' </summary>
    Private WS_SwDatiCaricati_TipiFlag1Postazione_internal As Boolean = False
    Private WS_SIDFlag1Postazione_internal As Guid = GUID_NULLO
    Private WS_DescrizioneFlag1_internal As String = ""
    Private WS_NoteFlag1Postazione_internal As String = ""
    Private WS_SwDatiCaricati_TipiFlag2Postazione_internal As Boolean = False
    Private WS_SIDFlag2Postazione_internal As Guid = GUID_NULLO
    Private WS_DescrizioneFlag2_internal As String = ""
    Private WS_NoteFlag2Postazione_internal As String = ""
    Private WS_SwDatiCaricati_TipiFlag3Postazione_internal As Boolean = False
    Private WS_SIDFlag3Postazione_internal As Guid = GUID_NULLO
    Private WS_DescrizioneFlag3_internal As String = ""
    Private WS_NoteFlag3Postazione_internal As String = ""

    ''' <summary>
    ''' This is the WS cost-centre block, the same three-level shape as the HO block.
    ''' </summary>
    Private WS_SwDatiCaricati_CentriCosto_internal As Boolean = False
    Private WS_SIDCentroCosto_internal As Guid = GUID_NULLO
    Private WS_DescrizioneCentroCosto_internal As String = ""
    Private WS_SwDatiCaricati_CentriSubCosto_internal As Boolean = False
    Private WS_SIDCentroSubCosto_internal As Guid = GUID_NULLO
    Private WS_DescrizioneCentroSubCosto_internal As String = ""
    Private WS_SwDatiCaricati_CentriSubSubCosto_internal As Boolean = False
    Private WS_SIDCentroSubSubCosto_internal As Guid = GUID_NULLO
    Private WS_DescrizioneCentroSubSubCosto_internal As String = ""

    ''' <summary>
    ''' The core and vCPU counts are declared apart from the CPU count above, and each is an Integer
    ''' starting at 0.
    ''' </summary>
    Private HO_NumeroCore_internal As Integer = 0

    Private HO_NumeroVCPU_internal As Integer = 0

    ''' <summary>
    ''' This switch belongs to the HOO group. It pairs with the SID and description on the next
    ''' lines, even though it sits above that group's heading comment. It is spelled SW, not Sw; VB
    ''' identifiers ignore case, so the difference matters only to text searches.
    ''' </summary>
    Private HOO_SWDatiCaricati_Postazioni_internal As Boolean = False

    ''' <summary>
    ''' Both inheritance switches start False. They are independent fields, so either one can be
    ''' True without the other.
    ''' </summary>
    Private HO_EreditaProprietarioDaPostazione_internal As Boolean = False
    Private HO_EreditaCentriCostoDaProprietario_internal As Boolean = False

    '*** Proprietà dell'Oggetto Proprietario dell'Oggetto Hardware, se presente
    Private HOO_SIDPostazioneProprietario_internal As Guid = GUID_NULLO
    Private HOO_DescrizionePostazione_internal As String = ""

    Private HOO_UtenteDominioAssociato_internal As String = ""
    Private HOO_Telefono_internal As String = ""
    Private HOO_Telefono2_internal As String = ""
    Private HOO_TelefonoMobile_internal As String = ""
    Private HOO_TelefonoFax_internal As String = ""
    Private HOO_TelefonoAbitazione_internal As String = ""
    Private HOO_TelefonoAbitazione2_internal As String = ""
    Private HOO_eMail_internal As String = ""
    Private HOO_NotePostazione_internal As String = ""

    ''' <summary>
    ''' These are the HOO flags, with the same four fields per flag as WS.
    ''' </summary>
    Private HOO_SwDatiCaricati_TipiFlag1Postazione_internal As Boolean = False
    Private HOO_SIDFlag1Postazione_internal As Guid = GUID_NULLO
    Private HOO_DescrizioneFlag1_internal As String = ""
    Private HOO_NoteFlag1Postazione_internal As String = ""
    Private HOO_SwDatiCaricati_TipiFlag2Postazione_internal As Boolean = False
    Private HOO_SIDFlag2Postazione_internal As Guid = GUID_NULLO
    Private HOO_DescrizioneFlag2_internal As String = ""
    Private HOO_NoteFlag2Postazione_internal As String = ""
    Private HOO_SwDatiCaricati_TipiFlag3Postazione_internal As Boolean = False
    Private HOO_SIDFlag3Postazione_internal As Guid = GUID_NULLO
    Private HOO_DescrizioneFlag3_internal As String = ""
    Private HOO_NoteFlag3Postazione_internal As String = ""

    ''' <summary>
    ''' This is the HOO cost-centre block.
    ''' </summary>
    Private HOO_SwDatiCaricati_CentriCosto_internal As Boolean = False
    Private HOO_SIDCentroCosto_internal As Guid = GUID_NULLO
    Private HOO_DescrizioneCentroCosto_internal As String = ""
    Private HOO_SwDatiCaricati_CentriSubCosto_internal As Boolean = False
    Private HOO_SIDCentroSubCosto_internal As Guid = GUID_NULLO
    Private HOO_DescrizioneCentroSubCosto_internal As String = ""
    Private HOO_SwDatiCaricati_CentriSubSubCosto_internal As Boolean = False
    Private HOO_SIDCentroSubSubCosto_internal As Guid = GUID_NULLO
    Private HOO_DescrizioneCentroSubSubCosto_internal As String = ""

    ''' <summary>
    ''' This is the HOO location chain, with the same five levels as WS.
    ''' </summary>
    Private HOO_SwDatiCaricati_Aree_internal As Boolean = False
    Private HOO_SIDArea_internal As Guid = GUID_NULLO
    Private HOO_DescrizioneArea_internal As String = ""
    Private HOO_SwDatiCaricati_Siti_internal As Boolean = False
    Private HOO_SIDSito_internal As Guid = GUID_NULLO
    Private HOO_DescrizioneSito_internal As String = ""
    Private HOO_SwDatiCaricati_Buildings_internal As Boolean = False
    Private HOO_SIDBuilding_internal As Guid = GUID_NULLO
    Private HOO_DescrizioneBuilding_internal As String = ""
    Private HOO_SwDatiCaricati_Piani_internal As Boolean = False
    Private HOO_SIDPiano_internal As Guid = GUID_NULLO
    Private HOO_DescrizionePiano_internal As String = ""
    Private HOO_SwDatiCaricati_Rooms_internal As Boolean = False
    Private HOO_SIDRoom_internal As Guid = GUID_NULLO
    Private HOO_DescrizioneRoom_internal As String = ""

    ''' <summary>
    ''' The WS and HOO departments are declared together here. The ESO, STC and WSM departments sit
    ''' inside their own groups.
    ''' </summary>
    Private WS_Dipartimento_internal As String = ""
    Private HOO_Dipartimento_internal As String = ""

    ''' <summary>
    ''' The ES service-group triple comes first. The ES description has no switch or SID.
    ''' </summary>
    Private ES_SwDatiCaricati_SEGruppiDiServizi_internal As Boolean = False
    Private ES_SIDGruppoDiServizi_internal As Guid = GUID_NULLO
    Private ES_DescrizioneGruppoDiServizi_internal As String = ""

    Private ES_Descrizione_internal As String = ""

    ''' <summary>
    ''' This is the ES cost-centre block.
    ''' </summary>
    Private ES_SwDatiCaricati_CentriCosto_internal As Boolean = False
    Private ES_SIDCentroCosto_internal As Guid = GUID_NULLO
    Private ES_DescrizioneCentroCosto_internal As String = ""
    Private ES_SwDatiCaricati_CentriSubCosto_internal As Boolean = False
    Private ES_SIDCentroSubCosto_internal As Guid = GUID_NULLO
    Private ES_DescrizioneCentroSubCosto_internal As String = ""
    Private ES_SwDatiCaricati_CentriSubSubCosto_internal As Boolean = False
    Private ES_SIDCentroSubSubCosto_internal As Guid = GUID_NULLO
    Private ES_DescrizioneCentroSubSubCosto_internal As String = ""

    ''' <summary>
    ''' In the ES flags, every field name, including the description, carries the ServizioEnterprise
    ''' suffix.
    ''' </summary>
    Private ES_SwDatiCaricati_TipiFlag1ServizioEnterprise_internal As Boolean = False
    Private ES_SIDFlag1ServizioEnterprise_internal As Guid = GUID_NULLO
    Private ES_DescrizioneFlag1ServizioEnterprise_internal As String = ""
    Private ES_NoteFlag1ServizioEnterprise_internal As String = ""
    Private ES_SwDatiCaricati_TipiFlag2ServizioEnterprise_internal As Boolean = False
    Private ES_SIDFlag2ServizioEnterprise_internal As Guid = GUID_NULLO
    Private ES_DescrizioneFlag2ServizioEnterprise_internal As String = ""
    Private ES_NoteFlag2ServizioEnterprise_internal As String = ""
    Private ES_SwDatiCaricati_TipiFlag3ServizioEnterprise_internal As Boolean = False
    Private ES_SIDFlag3ServizioEnterprise_internal As Guid = GUID_NULLO
    Private ES_DescrizioneFlag3ServizioEnterprise_internal As String = ""
    Private ES_NoteFlag3ServizioEnterprise_internal As String = ""

    Private ES_Note_internal As String = ""

    '*** Proprietà dell'Oggetto Proprietario dell'Oggetto ServizioEnterprise, se presente
    Private ESO_SWDatiCaricati_Postazioni_internal As Boolean = False
    ''' <summary>
    ''' The ESO owner Postazione is identified by this SID, with its switch declared just above it.
    ''' </summary>
    Private ESO_SIDPostazioneProprietario_internal As Guid = GUID_NULLO
    Private ESO_DescrizionePostazione_internal As String = ""

    Private ESO_Dipartimento_internal As String = ""
    Private ESO_UtenteDominioAssociato_internal As String = ""
    Private ESO_Telefono_internal As String = ""
    Private ESO_Telefono2_internal As String = ""
    Private ESO_TelefonoMobile_internal As String = ""
    Private ESO_TelefonoFax_internal As String = ""
    Private ESO_TelefonoAbitazione_internal As String = ""
    Private ESO_TelefonoAbitazione2_internal As String = ""
    Private ESO_eMail_internal As String = ""
    Private ESO_NotePostazione_internal As String = ""

    ''' <summary>
    ''' These are the ESO flags, with the same layout as the WS and HOO flags.
    ''' </summary>
    Private ESO_SwDatiCaricati_TipiFlag1Postazione_internal As Boolean = False
    Private ESO_SIDFlag1Postazione_internal As Guid = GUID_NULLO
    Private ESO_DescrizioneFlag1_internal As String = ""
    Private ESO_NoteFlag1Postazione_internal As String = ""
    Private ESO_SwDatiCaricati_TipiFlag2Postazione_internal As Boolean = False
    Private ESO_SIDFlag2Postazione_internal As Guid = GUID_NULLO
    Private ESO_DescrizioneFlag2_internal As String = ""
    Private ESO_NoteFlag2Postazione_internal As String = ""
    Private ESO_SwDatiCaricati_TipiFlag3Postazione_internal As Boolean = False
    Private ESO_SIDFlag3Postazione_internal As Guid = GUID_NULLO
    Private ESO_DescrizioneFlag3_internal As String = ""
    Private ESO_NoteFlag3Postazione_internal As String = ""

    ''' <summary>
    ''' This is the ESO cost-centre block.
    ''' </summary>
    Private ESO_SwDatiCaricati_CentriCosto_internal As Boolean = False
    Private ESO_SIDCentroCosto_internal As Guid = GUID_NULLO
    Private ESO_DescrizioneCentroCosto_internal As String = ""
    Private ESO_SwDatiCaricati_CentriSubCosto_internal As Boolean = False
    Private ESO_SIDCentroSubCosto_internal As Guid = GUID_NULLO
    Private ESO_DescrizioneCentroSubCosto_internal As String = ""
    Private ESO_SwDatiCaricati_CentriSubSubCosto_internal As Boolean = False
    Private ESO_SIDCentroSubSubCosto_internal As Guid = GUID_NULLO
    Private ESO_DescrizioneCentroSubSubCosto_internal As String = ""

    ''' <summary>
    ''' This is the ESO location chain, with the same five levels as the others.
    ''' </summary>
    Private ESO_SwDatiCaricati_Aree_internal As Boolean = False
    Private ESO_SIDArea_internal As Guid = GUID_NULLO
    Private ESO_DescrizioneArea_internal As String = ""
    Private ESO_SwDatiCaricati_Siti_internal As Boolean = False
    Private ESO_SIDSito_internal As Guid = GUID_NULLO
    Private ESO_DescrizioneSito_internal As String = ""
    Private ESO_SwDatiCaricati_Buildings_internal As Boolean = False
    Private ESO_SIDBuilding_internal As Guid = GUID_NULLO
    Private ESO_DescrizioneBuilding_internal As String = ""
    Private ESO_SwDatiCaricati_Piani_internal As Boolean = False
    Private ESO_SIDPiano_internal As Guid = GUID_NULLO
    Private ESO_DescrizionePiano_internal As String = ""
    Private ESO_SwDatiCaricati_Rooms_internal As Boolean = False
    Private ESO_SIDRoom_internal As Guid = GUID_NULLO
    Private ESO_DescrizioneRoom_internal As String = ""

    ''' <summary>
    ''' The subject of the call has a switch and a description but no SID.
    ''' </summary>
    Private ST_SwDatiCaricati_OggettoChiamata_internal As Boolean = False
    Private ST_DescrizioneOggetto_internal As String = ""

    ''' <summary>
    ''' Each of these tipo-postazione blocks has four fields: a switch, an extra Contenitore
    ''' Boolean, a SID and a description. The WS, ESO and HOO blocks have Contenitore; the STC and
    ''' WSM tipo-postazione blocks have only three fields and no Contenitore.
    ''' </summary>
    Private WS_SwDatiCaricati_TipiPostazione_internal As Boolean = False
    Private WS_Contenitore_internal As Boolean = False
    Private WS_SIDTipoPostazione_internal As Guid = GUID_NULLO
    Private WS_DescrizioneTipoPostazione_internal As String = ""

    Private ESO_SwDatiCaricati_TipiPostazione_internal As Boolean = False
    Private ESO_Contenitore_internal As Boolean = False
    Private ESO_SIDTipoPostazione_internal As Guid = GUID_NULLO
    Private ESO_DescrizioneTipoPostazione_internal As String = ""

    Private HOO_SwDatiCaricati_TipiPostazione_internal As Boolean = False
    Private HOO_Contenitore_internal As Boolean = False
    Private HOO_SIDTipoPostazione_internal As Guid = GUID_NULLO
    Private HOO_DescrizioneTipoPostazione_internal As String = ""

    ''' <summary>
    ''' Problem types 2 and 3, support-group types 1 and 2, and solution types 2 and 3 are each a
    ''' switch, SID and description triple, with no note field.
    ''' </summary>
    Private ST_SwDatiCaricati_TipiProblema2_internal As Boolean = False
    Private ST_SIDTipoProblema2_internal As Guid = GUID_NULLO
    Private ST_DescrizioneTipoProblema2_internal As String = ""
    Private ST_SwDatiCaricati_TipiProblema3_internal As Boolean = False
    Private ST_SIDTipoProblema3_internal As Guid = GUID_NULLO
    Private ST_DescrizioneTipoProblema3_internal As String = ""
    Private ST_SwDatiCaricati_TipiGruppoSupporto1_internal As Boolean = False
    Private ST_SIDTipoGruppoSupporto1_internal As Guid = GUID_NULLO
    Private ST_DescrizioneTipoGruppoSupporto1_internal As String = ""
    Private ST_SwDatiCaricati_TipiGruppoSupporto2_internal As Boolean = False
    Private ST_SIDTipoGruppoSupporto2_internal As Guid = GUID_NULLO
    Private ST_DescrizioneTipoGruppoSupporto2_internal As String = ""
    Private ST_SwDatiCaricati_TipiSoluzione2_internal As Boolean = False
    Private ST_SIDTipoSoluzione2_internal As Guid = GUID_NULLO
    Private ST_DescrizioneTipoSoluzione2_internal As String = ""
    Private ST_SwDatiCaricati_TipiSoluzione3_internal As Boolean = False
    Private ST_SIDTipoSoluzione3_internal As Guid = GUID_NULLO
    Private ST_DescrizioneTipoSoluzione3_internal As String = ""

    ''' <summary>
    ''' The InizioLavorazione deadline uses the same switch, date and status shape as the response
    ''' and fix deadlines. Its priority minutes are declared in this same block.
    ''' </summary>
    Private ST_SwDataMaxInizioLavorazioneCaricata_internal As Boolean = False
    Private ST_DataMaxInizioLavorazione_internal As Date = DATA_DUMMY
    Private ST_DataMaxInizioLavorazioneStato_internal As String = ""
    Private ST_PrioritàMinutiInizioLavorazione_internal As Integer = 0

    '*** Proprietà dell'Contatto
    Private STC_SwDatiCaricati_Postazioni_internal As Boolean = False
    ''' <summary>
    ''' The STC Postazione is identified by SIDPostazioneContatto, and its switch is declared just
    ''' above it.
    ''' </summary>
    Private STC_SIDPostazioneContatto_internal As Guid = GUID_NULLO
    Private STC_DescrizionePostazione_internal As String = ""
    Private STC_SwDatiCaricati_TipiPostazione_internal As Boolean = False
    Private STC_SIDTipoPostazione_internal As Guid = GUID_NULLO
    Private STC_DescrizioneTipoPostazione_internal As String = ""
    Private STC_Dipartimento_internal As String = ""
    Private STC_UtenteDominioAssociato_internal As String = ""
    Private STC_Telefono_internal As String = ""
    Private STC_Telefono2_internal As String = ""
    Private STC_TelefonoMobile_internal As String = ""
    Private STC_TelefonoFax_internal As String = ""
    Private STC_TelefonoAbitazione_internal As String = ""
    Private STC_TelefonoAbitazione2_internal As String = ""
    ''' <summary>
    ''' This field is spelled Email here and eMail in the other contact sets. VB identifiers ignore
    ''' case, so the spelling affects only text searches.
    ''' </summary>
    Private STC_Email_internal As String = ""
    Private STC_NotePostazione_internal As String = ""

    ''' <summary>
    ''' These are the STC flags, with the same layout as the other Postazione flag blocks.
    ''' </summary>
    Private STC_SwDatiCaricati_TipiFlag1Postazione_internal As Boolean = False
    Private STC_SIDFlag1Postazione_internal As Guid = GUID_NULLO
    Private STC_DescrizioneFlag1_internal As String = ""
    Private STC_NoteFlag1Postazione_internal As String = ""
    Private STC_SwDatiCaricati_TipiFlag2Postazione_internal As Boolean = False
    Private STC_SIDFlag2Postazione_internal As Guid = GUID_NULLO
    Private STC_DescrizioneFlag2_internal As String = ""
    Private STC_NoteFlag2Postazione_internal As String = ""
    Private STC_SwDatiCaricati_TipiFlag3Postazione_internal As Boolean = False
    Private STC_SIDFlag3Postazione_internal As Guid = GUID_NULLO
    Private STC_DescrizioneFlag3_internal As String = ""
    Private STC_NoteFlag3Postazione_internal As String = ""

    ''' <summary>
    ''' This is the STC cost-centre block.
    ''' </summary>
    Private STC_SwDatiCaricati_CentriCosto_internal As Boolean = False
    Private STC_SIDCentroCosto_internal As Guid = GUID_NULLO
    Private STC_DescrizioneCentroCosto_internal As String = ""
    Private STC_SwDatiCaricati_CentriSubCosto_internal As Boolean = False
    Private STC_SIDCentroSubCosto_internal As Guid = GUID_NULLO
    Private STC_DescrizioneCentroSubCosto_internal As String = ""
    Private STC_SwDatiCaricati_CentriSubSubCosto_internal As Boolean = False
    Private STC_SIDCentroSubSubCosto_internal As Guid = GUID_NULLO
    Private STC_DescrizioneCentroSubSubCosto_internal As String = ""

    ''' <summary>
    ''' This is the STC location chain, with the same five levels as the others.
    ''' </summary>
    Private STC_SwDatiCaricati_Aree_internal As Boolean = False
    Private STC_SIDArea_internal As Guid = GUID_NULLO
    Private STC_DescrizioneArea_internal As String = ""
    Private STC_SwDatiCaricati_Siti_internal As Boolean = False
    Private STC_SIDSito_internal As Guid = GUID_NULLO
    Private STC_DescrizioneSito_internal As String = ""
    Private STC_SwDatiCaricati_Buildings_internal As Boolean = False
    Private STC_SIDBuilding_internal As Guid = GUID_NULLO
    Private STC_DescrizioneBuilding_internal As String = ""
    Private STC_SwDatiCaricati_Piani_internal As Boolean = False
    Private STC_SIDPiano_internal As Guid = GUID_NULLO
    Private STC_DescrizionePiano_internal As String = ""
    Private STC_SwDatiCaricati_Rooms_internal As Boolean = False
    Private STC_SIDRoom_internal As Guid = GUID_NULLO
    Private STC_DescrizioneRoom_internal As String = ""

    ''' <summary>
    ''' These are late additions. Each of WS, HOO, ESO and STC gets a company serial number here
    ''' (the WSM one sits in its own group), and the hardware gets a second serial number, a second
    ''' IMEI and a PIN.
    ''' </summary>
    Private WS_MatricolaAziendale_internal As String = ""
    Private HOO_MatricolaAziendale_internal As String = ""
    Private ESO_MatricolaAziendale_internal As String = ""
    Private HO_SerialNumber2_internal As String = ""
    Private HO_IMEI2_internal As String = ""
    Private HO_PIN_internal As String = ""
    Private STC_MatricolaAziendale_internal As String = ""

    ''' <summary>
    ''' These two fields complete the alternate-contact set started near the top of the data fields.
    ''' </summary>
    Private ST_IndirizzoContattoAlternativo_internal As String = ""
    Private ST_NoteContattoAlternativo_internal As String = ""

    ''' <summary>
    ''' The current-processing and first-processing dates start at DATA_DUMMY like every other Date
    ''' field.
    ''' </summary>
    Private ST_DataLavorazioneCorrente_internal As Date = DATA_DUMMY
    Private ST_DataPrimaLavorazione_internal As Date = DATA_DUMMY

    Private ST_TitoloProblema_internal As String = ""

    ''' <summary>
    ''' The support supplier has a triple followed by five contact strings, all in one block. The
    ''' purchase supplier's equivalent fields are split between two places.
    ''' </summary>
    Private ST_SwDatiCaricati_Fornitori_Supporto_internal As Boolean = False
    Private ST_SIDFornitoreSupporto_internal As Guid = GUID_NULLO
    Private ST_DescrizioneFornitoreSupporto_internal As String = ""
    Private ST_IndirizzoFornitoreSupporto_internal As String = ""
    Private ST_TelefonoFornitoreSupporto_internal As String = ""
    Private ST_EmailFornitoreSupporto_internal As String = ""
    Private ST_SitoWebFornitoreSupporto_internal As String = ""
    Private ST_NoteFornitoreSupporto_internal As String = ""

    ''' <summary>
    ''' The rating is an Integer starting at 0. It comes with the rating operator's login, the
    ''' rating date and a note.
    ''' </summary>
    Private ST_Valutazione_internal As Integer = 0
    Private ST_LoginOperatoreValutazione_internal As String = ""
    Private ST_DataValutazione_internal As Date = DATA_DUMMY
    Private ST_NoteValutazione_internal As String = ""
    ''' <summary>
    ''' These are the purchase supplier's contact strings, which match the support supplier's set.
    ''' The purchase supplier's switch, SID and description are declared in the earlier HO block.
    ''' </summary>
    Private HO_IndirizzoFornitoreAcquisto_internal As String = ""
    Private HO_TelefonoFornitoreAcquisto_internal As String = ""
    Private HO_EmailFornitoreAcquisto_internal As String = ""
    Private HO_SitoWebFornitoreAcquisto_internal As String = ""
    Private HO_NoteFornitoreAcquisto_internal As String = ""
    Private ST_NoteContratto_internal As String = ""

    '*** Proprietà della Manager
    Private WSM_SWDatiCaricati_Postazioni_internal As Boolean = False
    ''' <summary>
    ''' The WSM Postazione is identified by SIDPostazioneManager, and its switch is declared just
    ''' above it.
    ''' </summary>
    Private WSM_SIDPostazioneManager_internal As Guid = GUID_NULLO
    Private WSM_DescrizionePostazione_internal As String = ""
    Private WSM_SwDatiCaricati_TipiPostazione_internal As Boolean = False
    Private WSM_SIDTipoPostazione_internal As Guid = GUID_NULLO
    Private WSM_DescrizioneTipoPostazione_internal As String = ""
    Private WSM_UtenteDominioAssociato_internal As String = ""
    Private WSM_Telefono_internal As String = ""
    Private WSM_Telefono2_internal As String = ""
    Private WSM_TelefonoMobile_internal As String = ""
    Private WSM_TelefonoFax_internal As String = ""
    Private WSM_TelefonoAbitazione_internal As String = ""
    Private WSM_TelefonoAbitazione2_internal As String = ""
    Private WSM_eMail_internal As String = ""
    Private WSM_Dipartimento_internal As String = ""
    Private WSM_MatricolaAziendale_internal As String = ""
    Private WSM_NotePostazione_internal As String = ""

    ''' <summary>
    ''' These are the WSM flags, with the same layout as the other Postazione flag blocks.
    ''' </summary>
    Private WSM_SwDatiCaricati_TipiFlag1Postazione_internal As Boolean = False
    Private WSM_SIDFlag1Postazione_internal As Guid = GUID_NULLO
    Private WSM_DescrizioneFlag1_internal As String = ""
    Private WSM_NoteFlag1Postazione_internal As String = ""
    Private WSM_SwDatiCaricati_TipiFlag2Postazione_internal As Boolean = False
    Private WSM_SIDFlag2Postazione_internal As Guid = GUID_NULLO
    Private WSM_DescrizioneFlag2_internal As String = ""
    Private WSM_NoteFlag2Postazione_internal As String = ""
    Private WSM_SwDatiCaricati_TipiFlag3Postazione_internal As Boolean = False
    Private WSM_SIDFlag3Postazione_internal As Guid = GUID_NULLO
    Private WSM_DescrizioneFlag3_internal As String = ""
    Private WSM_NoteFlag3Postazione_internal As String = ""

    ''' <summary>
    ''' This is the WSM cost-centre block.
    ''' </summary>
    Private WSM_SwDatiCaricati_CentriCosto_internal As Boolean = False
    Private WSM_SIDCentroCosto_internal As Guid = GUID_NULLO
    Private WSM_DescrizioneCentroCosto_internal As String = ""
    Private WSM_SwDatiCaricati_CentriSubCosto_internal As Boolean = False
    Private WSM_SIDCentroSubCosto_internal As Guid = GUID_NULLO
    Private WSM_DescrizioneCentroSubCosto_internal As String = ""
    Private WSM_SwDatiCaricati_CentriSubSubCosto_internal As Boolean = False
    Private WSM_SIDCentroSubSubCosto_internal As Guid = GUID_NULLO
    Private WSM_DescrizioneCentroSubSubCosto_internal As String = ""

    ''' <summary>
    ''' This is the WSM location chain, with the same five levels as the others.
    ''' </summary>
    Private WSM_SwDatiCaricati_Aree_internal As Boolean = False
    Private WSM_SIDArea_internal As Guid = GUID_NULLO
    Private WSM_DescrizioneArea_internal As String = ""
    Private WSM_SwDatiCaricati_Siti_internal As Boolean = False
    Private WSM_SIDSito_internal As Guid = GUID_NULLO
    Private WSM_DescrizioneSito_internal As String = ""
    Private WSM_SwDatiCaricati_Buildings_internal As Boolean = False
    Private WSM_SIDBuilding_internal As Guid = GUID_NULLO
    Private WSM_DescrizioneBuilding_internal As String = ""
    Private WSM_SwDatiCaricati_Piani_internal As Boolean = False
    Private WSM_SIDPiano_internal As Guid = GUID_NULLO
    Private WSM_DescrizionePiano_internal As String = ""
    Private WSM_SwDatiCaricati_Rooms_internal As Boolean = False
    Private WSM_SIDRoom_internal As Guid = GUID_NULLO
    Private WSM_DescrizioneRoom_internal As String = ""

    ''' <summary>
    ''' The warranty expiry date has its own loaded switch, as the deadlines do. The warranty start
    ''' date has no switch.
    ''' </summary>
    Private HO_SwDatiCaricati_DataScadenzaGaranzia_internal As Boolean = False
    Private HO_DataScadenzaGaranzia_internal As Date = DATA_DUMMY

    '*** Cache Tipi Chiamata
    Private ST_SwDatiCaricati_TipiChiamata_internal As Boolean = False
    ''' <summary>
    ''' The call type has four fields: switch, SID, description and an extra code string.
    ''' </summary>
    Private ST_SIDTipoChiamata_internal As Guid = GUID_NULLO
    Private ST_DescrizioneTipoChiamata_internal As String = ""
    Private ST_CodiceTipoChiamata_internal As String = ""

    ''' <summary>
    ''' The full call code is a switch plus a string, with no SID.
    ''' </summary>
    Private ST_SwDatiCaricati_CodiceCompletoChiamata_internal As Boolean = False
    Private ST_CodiceCompletoChiamata_internal As String = ""

    ''' <summary>
    ''' The approval date and the approving operator's login have no switch.
    ''' </summary>
    Private ST_DataApprovazione_internal As Date = DATA_DUMMY
    Private ST_LoginOperatoreApprovazione_internal As String = ""
    ''' <summary>
    ''' Each of ESO, WS, WSM, HOO and STC gets its own Prefisso and Ruolo pair, declared here at the
    ''' end rather than inside that group's block.
    ''' </summary>
    Private ESO_Prefisso_internal As String = ""

    Private ESO_Ruolo_internal As String = ""

    Private WS_Prefisso_internal As String = ""

    Private WS_Ruolo_internal As String = ""

    Private WSM_Prefisso_internal As String = ""

    Private WSM_Ruolo_internal As String = ""

    Private HOO_Prefisso_internal As String = ""

    Private HOO_Ruolo_internal As String = ""

    Private STC_Prefisso_internal As String = ""

    Private STC_Ruolo_internal As String = ""

#End Region

End Class
