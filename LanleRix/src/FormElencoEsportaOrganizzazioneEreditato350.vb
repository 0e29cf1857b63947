' Declares the state of an MDI child window derived from FormMDIChildGenerico, whose columns run
' from organization, area, site, building, floor and room down to workstation and hardware. It
' holds a window title, a count SQL string and a query SQL string, and one constant per exported
' column name. It also holds typed fields for the identifiers and values of a single record, and a
' progress bar with a record counter. Because the class is Partial, these members combine with any
' other Partial declaration of the same class into one type.
Imports LanleRix.Struttura
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni


Partial Public Class FormElencoEsportaOrganizzazioneEreditato350
	Inherits FormMDIChildGenerico

	''' <summary>
	''' Windows Forms container for components that belong to the form; it is Nothing until
	''' something assigns it.
	''' </summary>
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' Backing fields with the _internal suffix. The count SQL and the row SQL are stored as
	''' separate strings, so a row total can be requested apart from the rows themselves.
	''' </summary>
	Private TitoloFinestra_internal As String
	Private StringaCountSQL_internal As String
	Private StringaQuerySQL_internal As String

	''' <summary>
	''' Location hierarchy columns, from organization down to room. Each constant's value is its
	''' name in Pascal case, so each column name is spelled in only one place.
	''' </summary>
	Private Const NOME_COLONNA_ORGANIZZAZIONE_DESCRIZIONE As String = "OrganizzazioneDescrizione"
	Private Const NOME_COLONNA_AREA_DESCRIZIONE As String = "AreaDescrizione"
	Private Const NOME_COLONNA_SITO_DESCRIZIONE As String = "SitoDescrizione"
	Private Const NOME_COLONNA_BUILDING_DESCRIZIONE As String = "BuildingDescrizione"
	Private Const NOME_COLONNA_PIANO_DESCRIZIONE As String = "PianoDescrizione"
	Private Const NOME_COLONNA_ROOM_DESCRIZIONE As String = "RoomDescrizione"

	''' <summary>
	''' Workstation columns: contact numbers, support assignment, cost centre levels, three flag
	''' description and note pairs, and free notes.
	''' </summary>
	Private Const NOME_COLONNA_POSTAZIONE_MATRICOLA_AZIENDALE As String = "PostazioneMatricolaAziendale"
	Private Const NOME_COLONNA_POSTAZIONE_DESCRIZIONE As String = "PostazioneDescrizione"
	Private Const NOME_COLONNA_POSTAZIONE_TELEFONO As String = "PostazioneTelefono"
	Private Const NOME_COLONNA_POSTAZIONE_TELEFONO_2 As String = "PostazioneTelefono2"
	Private Const NOME_COLONNA_POSTAZIONE_TELEFONO_ABITAZIONE As String = "PostazioneTelefonoAbitazione"
	Private Const NOME_COLONNA_POSTAZIONE_TELEFONO_ABITAZIONE_2 As String = "PostazioneTelefonoAbitazione2"
	Private Const NOME_COLONNA_POSTAZIONE_TELEFONO_MOBILE As String = "PostazioneTelefonoMobile"
	Private Const NOME_COLONNA_POSTAZIONE_TELEFONO_FAX As String = "PostazioneTelefonoFax"
	Private Const NOME_COLONNA_POSTAZIONE_EMAIL As String = "PostazioneEmail"
	Private Const NOME_COLONNA_POSTAZIONE_DIPARTIMENTO As String = "PostazioneDipartimento"
	Private Const NOME_COLONNA_POSTAZIONE_ATTIVA_ASSISTENZA As String = "PostazioneAttivaAssistenza"
	Private Const NOME_COLONNA_POSTAZIONE_ATTIVA_AGGIORNAMENTO_AUTOMATICO As String = "PostazioneAttivaAggiornamentoAutomatico"
	Private Const NOME_COLONNA_POSTAZIONE_DESCRIZIONE_FORNITORE_SUPPORTO As String = "PostazioneDescrizioneFornitoreSupporto"
	Private Const NOME_COLONNA_POSTAZIONE_DESCRIZIONE_CONTRATTO As String = "PostazioneDescrizioneContratto"
	''' <summary>
	''' The value ends in an accented "à", so any lookup by this column name must match that
	''' character exactly, not a plain "a".
	''' </summary>
	Private Const NOME_COLONNA_POSTAZIONE_DESCRIZIONE_PRIORITA As String = "PostazioneDescrizionePriorità"
	Private Const NOME_COLONNA_POSTAZIONE_DESCRIZIONE_COPERTURA As String = "PostazioneDescrizioneCopertura"
	''' <summary>
	''' Support group columns come as two type levels (1 and 2) plus the group itself, and the
	''' hardware block repeats this same shape.
	''' </summary>
	Private Const NOME_COLONNA_POSTAZIONE_DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1 As String = "PostazioneDescrizioneTipoGruppoSupporto1"
	Private Const NOME_COLONNA_POSTAZIONE_DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2 As String = "PostazioneDescrizioneTipoGruppoSupporto2"
	Private Const NOME_COLONNA_POSTAZIONE_DESCRIZIONE_GRUPPO_SUPPORTO As String = "PostazioneDescrizioneGruppoSupporto"
	Private Const NOME_COLONNA_POSTAZIONE_UTENTE_DOMINIO_ASSOCIATO As String = "PostazioneUtenteDominioAssociato"
	''' <summary>
	''' Cost centre columns go three levels deep (centre, sub, sub-sub), and the hardware block
	''' repeats them with the Hardware prefix.
	''' </summary>
	Private Const NOME_COLONNA_POSTAZIONE_DESCRIZIONE_CENTRO_COSTO As String = "PostazioneDescrizioneCentroCosto"
	Private Const NOME_COLONNA_POSTAZIONE_DESCRIZIONE_CENTRO_SUB_COSTO As String = "PostazioneDescrizioneCentroSubCosto"
	Private Const NOME_COLONNA_POSTAZIONE_DESCRIZIONE_CENTRO_SUB_SUB_COSTO As String = "PostazioneDescrizioneCentroSubSubCosto"
	Private Const NOME_COLONNA_FLAG1_POSTAZIONE_DESCRIZIONE As String = "Flag1PostazioneDescrizione"
	Private Const NOME_COLONNA_FLAG1_POSTAZIONE_NOTE As String = "Flag1PostazioneNote"
	Private Const NOME_COLONNA_FLAG2_POSTAZIONE_DESCRIZIONE As String = "Flag2PostazioneDescrizione"
	Private Const NOME_COLONNA_FLAG2_POSTAZIONE_NOTE As String = "Flag2PostazioneNote"
	Private Const NOME_COLONNA_FLAG3_POSTAZIONE_DESCRIZIONE As String = "Flag3PostazioneDescrizione"
	Private Const NOME_COLONNA_FLAG3_POSTAZIONE_NOTE As String = "Flag3PostazioneNote"
	Private Const NOME_COLONNA_POSTAZIONE_NOTE As String = "PostazioneNote"

	''' <summary>
	''' Hardware columns: type, manufacturer and model, support and purchase data, delivery note and
	''' warranty, operating system, CPU and memory, identifiers, mobile fields, flags and notes.
	''' </summary>
	Private Const NOME_COLONNA_TIPO_HARDWARE_DESCRIZIONE As String = "TipoHardwareDescrizione"
	Private Const NOME_COLONNA_PRODUTTORE_DESCRIZIONE As String = "ProduttoreDescrizione"
	Private Const NOME_COLONNA_MODELLO_DESCRIZIONE As String = "ModelloDescrizione"
	Private Const NOME_COLONNA_MODELLO_PART_NUMBER As String = "ModelloPartNumber"
	Private Const NOME_COLONNA_MODELLO_NOTE As String = "ModelloNote"
	Private Const NOME_COLONNA_HARDWARE_DESCRIZIONE_CENTRO_COSTO As String = "HardwareDescrizioneCentroCosto"
	Private Const NOME_COLONNA_HARDWARE_DESCRIZIONE_CENTRO_SUB_COSTO As String = "HardwareDescrizioneCentroSubCosto"
	Private Const NOME_COLONNA_HARDWARE_DESCRIZIONE_CENTRO_SUB_SUB_COSTO As String = "HardwareDescrizioneCentroSubSubCosto"
	Private Const NOME_COLONNA_HARDWARE_DESCRIZIONE_FORNITORE_SUPPORTO As String = "HardwareDescrizioneFornitoreSupporto"
	Private Const NOME_COLONNA_HARDWARE_DESCRIZIONE_CONTRATTO As String = "HardwareDescrizioneContratto"
	''' <summary>
	''' Like the workstation priority column, this value contains the accented "à" and must be
	''' matched exactly.
	''' </summary>
	Private Const NOME_COLONNA_HARDWARE_DESCRIZIONE_PRIORITA As String = "HardwareDescrizionePriorità"
	Private Const NOME_COLONNA_HARDWARE_DESCRIZIONE_COPERTURA As String = "HardwareDescrizioneCopertura"
	Private Const NOME_COLONNA_HARDWARE_DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1 As String = "HardwareDescrizioneTipoGruppoSupporto1"
	Private Const NOME_COLONNA_HARDWARE_DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2 As String = "HardwareDescrizioneTipoGruppoSupporto2"
	Private Const NOME_COLONNA_HARDWARE_DESCRIZIONE_GRUPPO_SUPPORTO As String = "HardwareDescrizioneGruppoSupporto"
	Private Const NOME_COLONNA_HARDWARE_DESCRIZIONE_FORNITORE_ACQUISTO As String = "HardwareDescrizioneFornitoreAcquisto"
	Private Const NOME_COLONNA_HARDWARE_NUMERO_BOLLA As String = "HardwareNumeroBolla"
	Private Const NOME_COLONNA_HARDWARE_DATA_BOLLA As String = "HardwareDataBolla"
	Private Const NOME_COLONNA_HARDWARE_DATA_DECORRENZA_GARANZIA As String = "HardwareDataDecorrenzaGaranzia"
	Private Const NOME_COLONNA_HARDWARE_DURATA_GARANZIA_MESI As String = "HardwareDurataGaranziaMesi"
	Private Const NOME_COLONNA_HARDWARE_DESCRIZIONE As String = "HardwareDescrizione"
	Private Const NOME_COLONNA_HARDWARE_ATTIVA_ASSISTENZA As String = "HardwareAttivaAssistenza"
	Private Const NOME_COLONNA_HARDWARE_ATTIVA_AGGIORNAMENTO_AUTOMATICO As String = "HardwareAttivaAggiornamentoAutomatico"
	Private Const NOME_COLONNA_HARDWARE_DOMINIO_WORKGROUP As String = "HardwareDominioWorkgroup"
	Private Const NOME_COLONNA_HARDWARE_NOME_NETBIOS As String = "HardwareNomeNetBIOS"
	Private Const NOME_COLONNA_HARDWARE_NOME_SISTEMA_OPERATIVO As String = "HardwareNomeSistemaOperativo"
	Private Const NOME_COLONNA_HARDWARE_VERSIONE_SISTEMA_OPERATIVO As String = "HardwareVersioneSistemaOperativo"
	Private Const NOME_COLONNA_HARDWARE_SERVICE_PACK_SISTEMA_OPERATIVO As String = "HardwareServicePackSistemaOperativo"
	Private Const NOME_COLONNA_HARDWARE_LINGUA_SISTEMA_OPERATIVO As String = "HardwareLinguaSistemaOperativo"
	Private Const NOME_COLONNA_HARDWARE_RAM As String = "HardwareRAM"
	Private Const NOME_COLONNA_HARDWARE_TIPO_CPU As String = "HardwareTipoCPU"
	Private Const NOME_COLONNA_HARDWARE_NUMERO_CPU As String = "HardwareNumeroCPU"
	Private Const NOME_COLONNA_HARDWARE_NUMERO_CORE As String = "HardwareNumeroCore"
	Private Const NOME_COLONNA_HARDWARE_NUMERO_VCPU As String = "HardwareNumeroVCPU"
	''' <summary>
	''' The accented "à" in this value must also be matched exactly by any code that looks the
	''' column up by name.
	''' </summary>
	Private Const NOME_COLONNA_HARDWARE_VELOCITA_CPU As String = "HardwareVelocitàCPU"
	Private Const NOME_COLONNA_HARDWARE_SERIAL_NUMBER As String = "HardwareSerialNumber"
	Private Const NOME_COLONNA_HARDWARE_SERIAL_NUMBER2 As String = "HardwareSerialNumber2"
	Private Const NOME_COLONNA_HARDWARE_MATRICOLA As String = "HardwareMatricola"
	Private Const NOME_COLONNA_HARDWARE_UUID As String = "HardwareUUID"
	Private Const NOME_COLONNA_HARDWARE_VERSIONE_BIOS As String = "HardwareVersioneBIOS"
	Private Const NOME_COLONNA_HARDWARE_DATA_BIOS As String = "HardwareDataBIOS"
	Private Const NOME_COLONNA_HARDWARE_PASSWORD_BIOS As String = "HardwarePasswordBIOS"
	Private Const NOME_COLONNA_HARDWARE_IMEI As String = "HardwareIMEI"
	Private Const NOME_COLONNA_HARDWARE_IMEI2 As String = "HardwareIMEI2"
	Private Const NOME_COLONNA_HARDWARE_PUK As String = "HardwarePUK"
	Private Const NOME_COLONNA_HARDWARE_PIN As String = "HardwarePIN"
	Private Const NOME_COLONNA_HARDWARE_MSISDN As String = "HardwareMSISDN"
	''' <summary>
	''' Hardware flag columns put Descrizione or Note before the flag number, while the workstation
	''' flag columns put the flag number first. Names built by pattern must follow each block's own
	''' order.
	''' </summary>
	Private Const NOME_COLONNA_HARDWARE_DESCRIZIONE_FLAG1 As String = "HardwareDescrizioneFlag1"
	Private Const NOME_COLONNA_HARDWARE_NOTE_FLAG1 As String = "HardwareNoteFlag1"
	Private Const NOME_COLONNA_HARDWARE_DESCRIZIONE_FLAG2 As String = "HardwareDescrizioneFlag2"
	Private Const NOME_COLONNA_HARDWARE_NOTE_FLAG2 As String = "HardwareNoteFlag2"
	Private Const NOME_COLONNA_HARDWARE_DESCRIZIONE_FLAG3 As String = "HardwareDescrizioneFlag3"
	Private Const NOME_COLONNA_HARDWARE_NOTE_FLAG3 As String = "HardwareNoteFlag3"
	Private Const NOME_COLONNA_HARDWARE_NOTE As String = "HardwareNote"

	''' <summary>
	''' Guid fields start as Guid.Empty until assigned, so an empty value cannot be told apart from
	''' an identifier that was never set.
	''' </summary>
	Private SIDOrganizzazione_internal As Guid
	Private SIDArea_internal As Guid
	Private SIDPostazione_internal As Guid
	Private SIDCentroCostoPostazione_internal As Guid
	Private SIDCentroSubCostoPostazione_internal As Guid
	Private SIDCentroSubSubCostoPostazione_internal As Guid
	Private SIDCentroCostoHardware_internal As Guid
	Private SIDCentroSubCostoHardware_internal As Guid
	Private SIDCentroSubSubCostoHardware_internal As Guid
	''' <summary>
	''' Purchase supplier and support fields appear under several prefixes (OggettoHardware_,
	''' Hardware, Postazione_, Postazione). Each is a distinct field with its own storage.
	''' </summary>
	Private OggettoHardware_SIDFornitoreAcquisto_internal As Guid
	Private SIDTipoHardware_internal As Guid
	Private Postazione_SIDFornitoreSupporto_internal As Guid
	Private Postazione_SIDContratto_internal As Guid
	Private Postazione_SIDPriorità_internal As Guid
	Private Postazione_SIDCopertura_internal As Guid
	Private OggettoHardware_SIDFornitoreSupporto_internal As Guid
	Private OggettoHardware_SIDContratto_internal As Guid
	Private OggettoHardware_SIDPriorità_internal As Guid
	Private OggettoHardware_SIDCopertura_internal As Guid
	Private HardwareSIDFornitoreAcquisto_internal As Guid
	Private PostazioneSIDFornitoreSupporto_internal As Guid
	Private SIDTipoGruppoSupporto1Postazione_internal As Guid
	Private SIDTipoGruppoSupporto2Postazione_internal As Guid
	Private SIDGruppoSupportoPostazione_internal As Guid
	Private SIDTipoGruppoSupporto1Hardware_internal As Guid
	Private SIDTipoGruppoSupporto2Hardware_internal As Guid
	Private SIDGruppoSupportoHardware_internal As Guid
	''' <summary>
	''' Date fields start at Date.MinValue (1 January of year 1) until assigned.
	''' </summary>
	Private DataBolla_internal As Date
	Private DataDecorrenzaGaranzia_internal As Date
	''' <summary>
	''' Byte holds 0 to 255, so a warranty of 300 months overflows when assigned. 120 months (ten
	''' years) fits.
	''' </summary>
	Private DurataGaranziaMesi_internal As Byte
	Private DataUltimoAggiornamentoAutomatico_internal As Date
	''' <summary>
	''' RAM uses Long, so sizes above Integer's 2,147,483,647 still fit, for example 17,179,869,184
	''' for 16 GiB counted in bytes.
	''' </summary>
	Private RAM_internal As Long
	''' <summary>
	''' CPU, core and virtual CPU counts are Short, limited to 32,767 each. CPU speed below is
	''' Integer.
	''' </summary>
	Private NumeroCPU_internal As Short
	Private NumeroCore_internal As Short
	Private NumeroVCPU_internal As Short
	Private VelocitàCPU_internal As Integer
	''' <summary>
	''' UUID is kept as a Guid, not a string. Text must parse as a Guid before it can be stored
	''' here.
	''' </summary>
	Private UUID_internal As Guid
	Private DataBIOS_internal As Date
	''' <summary>
	''' Three flag identifiers for the workstation and three for the hardware, matching the three
	''' flag column pairs of each block.
	''' </summary>
	Private SIDFlag1Postazione_internal As Guid
	Private SIDFlag2Postazione_internal As Guid
	Private SIDFlag3Postazione_internal As Guid
	Private SIDFlag1Hardware_internal As Guid
	Private SIDFlag2Hardware_internal As Guid
	Private SIDFlag3Hardware_internal As Guid
	Private DataModifica_internal As Date


	''' <summary>
	''' The progress bar reference is Nothing until a control is assigned, so it must be set before
	''' any use.
	''' </summary>
	Private ProgressBarCaricamentoDati_internal As ProgressBar
	''' <summary>
	''' Long record counter, starting at 0.
	''' </summary>
	Private NumeroRecord_internal As Long

End Class
