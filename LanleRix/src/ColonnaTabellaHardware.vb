''' <summary>
''' Describes one column of the hardware table. The constructor maps an IndiceColonnaTabellaHardware
''' value to three strings: a fixed internal column name, a short header and a longer checkbox
''' label. The header and label come from My.Resources, sometimes joined with a lowercased qualifier
''' in parentheses. The internal name also yields ChiaveRegistroMostra by prefixing "Mostra", so one
''' name ties the column to its stored visibility setting. Visibility can be set freely. Display
''' order and the processed mark change only through ForzaOrdineColonna and
''' SpuntaSwColonnaProcessata, so code that orders or walks the columns must call those two methods.
''' </summary>
Public Class ColonnaTabellaHardware
    ''' <summary>
    ''' Keeps the enum value this column was built from, so callers can recover which column it is
    ''' after lists of columns have been sorted or filtered.
    ''' </summary>
    Private IndiceColonna_internal As IndiceColonnaTabellaHardware
    ''' <summary>
    ''' Starts empty and stays empty if the constructor's Select Case has no branch for the given
    ''' index. In that case ChiaveRegistroMostra returns just "Mostra".
    ''' </summary>
    Private NomeColonna_internal As String = ""
    ''' <summary>
    ''' Short localized text for the column header. It is empty until the constructor finds a
    ''' matching Case.
    ''' </summary>
    Private IntestazioneColonna_internal As String = ""
    ''' <summary>
    ''' Longer label for the show or hide checkbox. It often adds a qualifier in parentheses so that
    ''' columns with similar short headers can be told apart in a list of checkboxes.
    ''' </summary>
    Private IntestazioneCheckBox_internal As String = ""

    ''' <summary>
    ''' Every column starts hidden, and stays hidden until a caller sets SwMostraColonna to True.
    ''' </summary>
    Private SwMostraColonna_internal As Boolean = False

    ''' <summary>
    ''' The value -1 marks a column that has no position yet. Only ForzaOrdineColonna changes it,
    ''' and nothing here checks for a range or for duplicates.
    ''' </summary>
    Private OrdineColonna_internal As Integer = -1
    Private SwColonnaEliminata_internal As Boolean = False
    ''' <summary>
    ''' Starts as False and changes only through SpuntaSwColonnaProcessata, which lets a caller mark
    ''' the columns it has already handled during a pass.
    ''' </summary>
    Private SwColonnaProcessata_internal As Boolean = False

    ''' <summary>
    ''' Builds a column from its index alone. All three strings are fixed at construction and can't
    ''' be changed later, because their properties are read-only.
    ''' </summary>
    Public Sub New(ByVal IndiceColonna As IndiceColonnaTabellaHardware)
        IndiceColonna_internal = IndiceColonna

        ' There is no Case Else, so an index without a branch does not throw. Name, header and
        ' label stay "", visibility stays False and the order stays -1.
        Select Case IndiceColonna
            Case IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE
                ' The internal name is a plain literal, not a resource, so it stays the same in
                ' every UI language. ChiaveRegistroMostra is derived from it, so changing this
                ' text changes the key the visibility setting is stored under.
                NomeColonna_internal = "DescrizioneOrganizzazione"
                ' My.Resources reads the string for the current UI culture at the moment the
                ' column is built. Columns created before the culture changes keep their old text.
                IntestazioneColonna_internal = My.Resources.Organizzazione
                IntestazioneCheckBox_internal = My.Resources.Descrizione_organizzazione
            Case IndiceColonnaTabellaHardware.DESCRIZIONE_AREA
                NomeColonna_internal = "DescrizioneArea"
                IntestazioneColonna_internal = My.Resources.Area
                IntestazioneCheckBox_internal = My.Resources.Descrizione_area
            Case IndiceColonnaTabellaHardware.DESCRIZIONE_SITO
                NomeColonna_internal = "DescrizioneSito"
                IntestazioneColonna_internal = My.Resources.Sito
                IntestazioneCheckBox_internal = My.Resources.Descrizione_sito
            Case IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING
                NomeColonna_internal = "DescrizioneBuilding"
                IntestazioneColonna_internal = My.Resources.Building
                IntestazioneCheckBox_internal = My.Resources.Descrizione_building
            Case IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO
                NomeColonna_internal = "DescrizionePiano"
                IntestazioneColonna_internal = My.Resources.Piano
                IntestazioneCheckBox_internal = My.Resources.Descrizione_piano
            Case IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM
                NomeColonna_internal = "DescrizioneRoom"
                IntestazioneColonna_internal = My.Resources.Room
                IntestazioneCheckBox_internal = My.Resources.Descrizione_room
            Case IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE
                NomeColonna_internal = "DescrizionePostazione"
                IntestazioneColonna_internal = My.Resources.Postazione
                IntestazioneCheckBox_internal = My.Resources.Descrizione_postazione
            Case IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE_ESTESA
                NomeColonna_internal = "DescrizioneHardwareEstesa"
                ' The header and label use two different resources: the short text for the grid
                ' header and the longer one, naming the hardware, for the checkbox.
                IntestazioneColonna_internal = My.Resources.Descrizione_estesa
                IntestazioneCheckBox_internal = My.Resources.Descrizione_estesa_hardware
            Case IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE
                NomeColonna_internal = "DescrizioneTipoHardware"
                IntestazioneColonna_internal = My.Resources.Tipo
                IntestazioneCheckBox_internal = My.Resources.Tipo_hardware

            Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE
                NomeColonna_internal = "DescrizioneProduttoreHardware"
                IntestazioneColonna_internal = My.Resources.Produttore
                IntestazioneCheckBox_internal = My.Resources.Descrizione_produttore_hardware
            Case IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE
                NomeColonna_internal = "DescrizioneModelloHardware"
                IntestazioneColonna_internal = My.Resources.Modello
                IntestazioneCheckBox_internal = My.Resources.Descrizione_modello_hardware
            Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO
                NomeColonna_internal = "DescrizioneCentroCosto"
                IntestazioneColonna_internal = My.Resources.Centro_costo
                IntestazioneCheckBox_internal = My.Resources.Descrizione_centro_di_costo
            Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO
                NomeColonna_internal = "DescrizioneCentroSubCosto"
                IntestazioneColonna_internal = My.Resources.Sub_costo
                IntestazioneCheckBox_internal = My.Resources.Descrizione_centro_sub_costo
            Case IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO
                NomeColonna_internal = "DescrizioneCentroSubSubCosto"
                IntestazioneColonna_internal = My.Resources.Sub_sub_costo
                IntestazioneCheckBox_internal = My.Resources.Descrizione_centro_sub_sub_costo

            Case IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO
                NomeColonna_internal = "DescrizioneContratto"
                IntestazioneColonna_internal = My.Resources.Contratto
                IntestazioneCheckBox_internal = My.Resources.Descrizione_contratto
            Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA
                ' The internal name contains an accented character. The derived key is therefore
                ' "MostraDescrizionePriorità", and any store that holds this key must accept
                ' non-ASCII text.
                NomeColonna_internal = "DescrizionePriorità"
                IntestazioneColonna_internal = My.Resources.Priorità
                IntestazioneCheckBox_internal = My.Resources.Descrizione_priorità
            Case IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA
                NomeColonna_internal = "DescrizioneCopertura"
                IntestazioneColonna_internal = My.Resources.Copertura
                IntestazioneCheckBox_internal = My.Resources.Descrizione_copertura
            Case IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO
                NomeColonna_internal = "DescrizioneFornitoreAcquisto"
                IntestazioneColonna_internal = My.Resources.Fornitore_acquisto
                IntestazioneCheckBox_internal = My.Resources.Descrizione_fornitore_acquisto
            Case IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO
                NomeColonna_internal = "DescrizioneGruppoSupporto"
                IntestazioneColonna_internal = My.Resources.Gruppo_supporto
                IntestazioneCheckBox_internal = My.Resources.Descrizione_gruppo_supporto

            Case IndiceColonnaTabellaHardware.NUMERO_BOLLA
                NomeColonna_internal = "NumeroBolla"
                ' This column's internal name is "NumeroBolla", but its header and label come from
                ' the accounting document resources. Only the internal name feeds the settings
                ' key.
                IntestazioneColonna_internal = My.Resources.Documento_contabile
                IntestazioneCheckBox_internal = My.Resources.Numero_di_documento_contabile
            Case IndiceColonnaTabellaHardware.DATA_BOLLA
                NomeColonna_internal = "DataBolla"
                IntestazioneColonna_internal = My.Resources.Data_documento
                IntestazioneCheckBox_internal = My.Resources.Data_documento_contabile

            Case IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA
                NomeColonna_internal = "DataDecorrenzaGaranzia"
                IntestazioneColonna_internal = My.Resources.Decorrenza_garanzia
                IntestazioneCheckBox_internal = My.Resources.Data_decorrenza_garanzia
            Case IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI
                NomeColonna_internal = "DurataGaranziaMesi"
                IntestazioneColonna_internal = My.Resources.Mesi_garanzia
                ' The label is composed at run time. It is Durata_garanzia, then " (", then Mesi
                ' lowercased by the current culture's rules, then ")". If those resources read
                ' "Warranty duration" and "Months", the label is "Warranty duration (months)".
                IntestazioneCheckBox_internal = My.Resources.Durata_garanzia & " (" & My.Resources.Mesi.ToLower & ")"
            Case IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA
                NomeColonna_internal = "DataScadenzaGaranzia"
                IntestazioneColonna_internal = My.Resources.Scadenza_garanzia
                IntestazioneCheckBox_internal = My.Resources.Data_scadenza_garanzia

            Case IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE
                NomeColonna_internal = "DescrizioneHardware"
                IntestazioneColonna_internal = My.Resources.Descrizione_hardware
                ' The header and the label use the same resource, so both show identical text.
                IntestazioneCheckBox_internal = My.Resources.Descrizione_hardware

            Case IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO
                NomeColonna_internal = "DataUltimoAggiornamentoAutomatico"
                IntestazioneColonna_internal = My.Resources.Ultimo_aggiornamento
                IntestazioneCheckBox_internal = My.Resources.Ultimo_aggiornamento_automatico
            Case IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO
                NomeColonna_internal = "AttivaAggiornamentoAutomatico"
                IntestazioneColonna_internal = My.Resources.Aggiornamento
                ' Unlike the other composed labels, this one doesn't lowercase the Sì and No
                ' resources. It shows them as stored, separated by "/", inside the parentheses.
                IntestazioneCheckBox_internal = My.Resources.Aggiornamento_automatico & " (" & My.Resources.Sì & "/" & My.Resources.No & ")"

            Case IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA
                NomeColonna_internal = "AttivaAssistenzaHardware"
                IntestazioneColonna_internal = My.Resources.Assistenza
                ' This label is built from the same Assistenza resource as the header, with the
                ' Sì/No pair appended. The internal name adds "Hardware", giving the key
                ' "MostraAttivaAssistenzaHardware".
                IntestazioneCheckBox_internal = My.Resources.Assistenza & " (" & My.Resources.Sì & "/" & My.Resources.No & ")"

            Case IndiceColonnaTabellaHardware.NOME_NETBIOS
                NomeColonna_internal = "NomeNetBIOS"
                IntestazioneColonna_internal = My.Resources.Nome_NetBIOS
                IntestazioneCheckBox_internal = My.Resources.Nome_NetBIOS
            Case IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN
                NomeColonna_internal = "DataUltimaLogin"
                IntestazioneColonna_internal = My.Resources.Ultima_login
                IntestazioneCheckBox_internal = My.Resources.Data_ultima_login
            Case IndiceColonnaTabellaHardware.LOGIN_UTENTE
                NomeColonna_internal = "LoginUtente"
                IntestazioneColonna_internal = My.Resources.Login_utente
                IntestazioneCheckBox_internal = My.Resources.Login_utente
            Case IndiceColonnaTabellaHardware.NOME_UTENTE
                NomeColonna_internal = "NomeUtente"
                IntestazioneColonna_internal = My.Resources.Nome_utente
                IntestazioneCheckBox_internal = My.Resources.Nome_utente
            Case IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP
                NomeColonna_internal = "DominioWorkgroup"
                IntestazioneColonna_internal = My.Resources.Dominio_Workgroup
                IntestazioneCheckBox_internal = My.Resources.Dominio_Workgroup
            Case IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO
                NomeColonna_internal = "NomeSistemaOperativo"
                IntestazioneColonna_internal = My.Resources.Sistema_operativo
                IntestazioneCheckBox_internal = My.Resources.Sistema_operativo
            Case IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO
                NomeColonna_internal = "VersioneSistemaOperativo"
                IntestazioneColonna_internal = My.Resources.Versione
                ' This label and the two that follow share the Sistema_operativo prefix and add a
                ' lowercased qualifier: version, service pack or language. In a checkbox list they
                ' read as variants of one field, while each keeps a distinct short header.
                IntestazioneCheckBox_internal = My.Resources.Sistema_operativo & " (" & My.Resources.Versione.ToLower & ")"
            Case IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO
                NomeColonna_internal = "ServicePackSistemaOperativo"
                IntestazioneColonna_internal = My.Resources.Service_Pack
                IntestazioneCheckBox_internal = My.Resources.Sistema_operativo & " (" & My.Resources.Service_Pack.ToLower & ")"
            Case IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO
                NomeColonna_internal = "LinguaSistemaOperativo"
                IntestazioneColonna_internal = My.Resources.Lingua
                IntestazioneCheckBox_internal = My.Resources.Sistema_operativo & " (" & My.Resources.Lingua.ToLower & ")"
            Case IndiceColonnaTabellaHardware.RAM
                NomeColonna_internal = "RAM"
                ' The header is the literal "RAM" and is not localized. Only the checkbox label
                ' uses a resource, and it adds the literal unit " (bytes)".
                IntestazioneColonna_internal = "RAM"
                IntestazioneCheckBox_internal = My.Resources.Memoria & " (bytes)"
            Case IndiceColonnaTabellaHardware.TIPO_CPU
                NomeColonna_internal = "TipoCPU"
                IntestazioneColonna_internal = My.Resources.Processore
                IntestazioneCheckBox_internal = My.Resources.Processore
            Case IndiceColonnaTabellaHardware.NUMERO_CPU
                NomeColonna_internal = "NumeroCPU"
                IntestazioneColonna_internal = "CPU"
                IntestazioneCheckBox_internal = My.Resources.Numero_CPU
            Case IndiceColonnaTabellaHardware.VELOCITA_CPU
                ' The internal name contains "à", so the derived key is "MostraVelocitàCPU". The
                ' label adds the lowercased Velocità_in_mhz resource after Processore.
                NomeColonna_internal = "VelocitàCPU"
                IntestazioneColonna_internal = My.Resources.Velocità
                IntestazioneCheckBox_internal = My.Resources.Processore & " (" & My.Resources.Velocità_in_mhz.ToLower & ")"

            ' Deprecated indices still get a full mapping, so building a column from one of them
            ' yields a usable name, header and label rather than empty strings.
            Case IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_MAC
                NomeColonna_internal = "IndirizzoMAC"
                IntestazioneColonna_internal = "MAC"
                IntestazioneCheckBox_internal = My.Resources.Indirizzo_MAC
            Case IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV4
                NomeColonna_internal = "IndirizzoIPv4"
                ' The short header is a literal and the longer label is a resource, so only the
                ' label follows the UI language.
                IntestazioneColonna_internal = "IPv4"
                IntestazioneCheckBox_internal = My.Resources.Indirizzo_IPv4

            Case IndiceColonnaTabellaHardware.MATRICOLA
                NomeColonna_internal = "Matricola"
                IntestazioneColonna_internal = My.Resources.Asset_tag
                IntestazioneCheckBox_internal = My.Resources.Asset_tag
            Case IndiceColonnaTabellaHardware.SERIAL_NUMBER
                NomeColonna_internal = "SerialNumber"
                IntestazioneColonna_internal = My.Resources.Serial_number
                IntestazioneCheckBox_internal = My.Resources.Serial_number
            Case IndiceColonnaTabellaHardware.VERSIONE_BIOS
                NomeColonna_internal = "VersioneBIOS"
                IntestazioneColonna_internal = My.Resources.Versione_BIOS
                IntestazioneCheckBox_internal = My.Resources.Versione_BIOS
            Case IndiceColonnaTabellaHardware.DATA_BIOS
                NomeColonna_internal = "DataBIOS"
                IntestazioneColonna_internal = My.Resources.Data_BIOS
                IntestazioneCheckBox_internal = My.Resources.Data_BIOS

            Case IndiceColonnaTabellaHardware.PASSWORD_BIOS
                ' Only the column's name and label are defined here. Whether the value is shown
                ' still depends on SwMostraColonna, like any other column.
                NomeColonna_internal = "PasswordBIOS"
                IntestazioneColonna_internal = My.Resources.Password_BIOS
                IntestazioneCheckBox_internal = My.Resources.Password_BIOS

            Case IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA
                NomeColonna_internal = "LoginOperatoreModifica"
                IntestazioneColonna_internal = My.Resources.Ultima_modifica
                ' The header reuses Ultima_modifica. The label puts Login_operatore first and then
                ' the lowercased Ultima_modifica in parentheses, so header and label differ.
                IntestazioneCheckBox_internal = My.Resources.Login_operatore & " (" & My.Resources.Ultima_modifica.ToLower & ")"
            Case IndiceColonnaTabellaHardware.DATA_MODIFICA
                NomeColonna_internal = "DataModifica"
                IntestazioneColonna_internal = My.Resources.Data_modifica
                IntestazioneCheckBox_internal = My.Resources.Data_ultima_modifica
            Case IndiceColonnaTabellaHardware.NOTE
                NomeColonna_internal = "Note"
                IntestazioneColonna_internal = My.Resources.Note
                IntestazioneCheckBox_internal = My.Resources.Note

            Case IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV6
                NomeColonna_internal = "IndirizzoIPv6"
                IntestazioneColonna_internal = "IPv6"
                IntestazioneCheckBox_internal = My.Resources.Indirizzo_IPv6

            Case IndiceColonnaTabellaHardware.MATRICOLA_RILEVATA
                NomeColonna_internal = "MatricolaRilevata"
                ' For the detected variants, the header and the label are the same composed
                ' string. The lowercased Rilevato suffix separates them from the entered values:
                ' Matricola and MatricolaRilevata produce different keys and texts.
                IntestazioneColonna_internal = My.Resources.Asset_tag & " (" & My.Resources.Rilevato.ToLower & ")"
                IntestazioneCheckBox_internal = My.Resources.Asset_tag & " (" & My.Resources.Rilevato.ToLower & ")"
            Case IndiceColonnaTabellaHardware.SERIAL_NUMBER_RILEVATO
                NomeColonna_internal = "SerialNumberRilevato"
                IntestazioneColonna_internal = My.Resources.Serial_number & " (" & My.Resources.Rilevato.ToLower & ")"
                IntestazioneCheckBox_internal = My.Resources.Serial_number & " (" & My.Resources.Rilevato.ToLower & ")"
            Case IndiceColonnaTabellaHardware.UUID
                NomeColonna_internal = "UUID"
                IntestazioneColonna_internal = My.Resources.UUID
                IntestazioneCheckBox_internal = My.Resources.UUID
            Case IndiceColonnaTabellaHardware.UUID_RILEVATO
                NomeColonna_internal = "UUIDRilevato"
                IntestazioneColonna_internal = My.Resources.UUID & " (" & My.Resources.Rilevato.ToLower & ")"
                IntestazioneCheckBox_internal = My.Resources.UUID & " (" & My.Resources.Rilevato.ToLower & ")"
            Case IndiceColonnaTabellaHardware.LOGIN_OPERATORE_CREAZIONE
                NomeColonna_internal = "LoginOperatoreCreazione"
                IntestazioneColonna_internal = My.Resources.Creato_da
                ' This mirrors the last-modified pair above. The short header uses Creato_da, and
                ' the label pairs Login_operatore with the lowercased Creazione.
                IntestazioneCheckBox_internal = My.Resources.Login_operatore & " (" & My.Resources.Creazione.ToLower & ")"
            Case IndiceColonnaTabellaHardware.DATA_CREAZIONE
                NomeColonna_internal = "DataCreazione"
                IntestazioneColonna_internal = My.Resources.Data_creazione
                IntestazioneCheckBox_internal = My.Resources.Data_creazione
            Case IndiceColonnaTabellaHardware.PART_NUMBER
                NomeColonna_internal = "PartNumber"
                IntestazioneColonna_internal = My.Resources.Part_number
                IntestazioneCheckBox_internal = My.Resources.Part_number

            Case IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_RILEVATA
                NomeColonna_internal = "DescrizioneProduttoreRilevata"
                ' The detected manufacturer uses the same Produttore resource as
                ' DESCRIZIONE_PRODUTTORE_HARDWARE, followed by the Rilevato suffix. The two
                ' therefore differ only by that suffix.
                IntestazioneColonna_internal = My.Resources.Produttore & " (" & My.Resources.Rilevato.ToLower & ")"
                IntestazioneCheckBox_internal = My.Resources.Produttore & " (" & My.Resources.Rilevato.ToLower & ")"
            Case IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_RILEVATA
                NomeColonna_internal = "DescrizioneModelloRilevata"
                IntestazioneColonna_internal = My.Resources.Modello & " (" & My.Resources.Rilevato.ToLower & ")"
                IntestazioneCheckBox_internal = My.Resources.Modello & " (" & My.Resources.Rilevato.ToLower & ")"

            Case IndiceColonnaTabellaHardware.IMEI
                ' All three strings are the same literal, so this column shows "IMEI" in every UI
                ' language.
                NomeColonna_internal = "IMEI"
                IntestazioneColonna_internal = "IMEI"
                IntestazioneCheckBox_internal = "IMEI"
            Case IndiceColonnaTabellaHardware.PUK
                NomeColonna_internal = "PUK"
                IntestazioneColonna_internal = "PUK"
                IntestazioneCheckBox_internal = "PUK"
            Case IndiceColonnaTabellaHardware.MSISDN
                NomeColonna_internal = "MSISDN"
                IntestazioneColonna_internal = "MSISDN"
                IntestazioneCheckBox_internal = "MSISDN"


            Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG1_HARDWARE
                NomeColonna_internal = "DescrizioneFlag1Hardware"
                ' The flag headers are literals. The matching note columns take their text from
                ' resources, so only the notes follow the UI language.
                IntestazioneColonna_internal = "Flag1"
                IntestazioneCheckBox_internal = "Flag1"
            Case IndiceColonnaTabellaHardware.NOTE_FLAG1_HARDWARE
                NomeColonna_internal = "NoteFlag1Hardware"
                IntestazioneColonna_internal = My.Resources.Note_flag1
                IntestazioneCheckBox_internal = My.Resources.Note_flag1


            Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG2_HARDWARE
                NomeColonna_internal = "DescrizioneFlag2Hardware"
                IntestazioneColonna_internal = "Flag2"
                IntestazioneCheckBox_internal = "Flag2"
            Case IndiceColonnaTabellaHardware.NOTE_FLAG2_HARDWARE
                NomeColonna_internal = "NoteFlag2Hardware"
                IntestazioneColonna_internal = My.Resources.Note_flag2
                IntestazioneCheckBox_internal = My.Resources.Note_flag2


            Case IndiceColonnaTabellaHardware.DESCRIZIONE_FLAG3_HARDWARE
                NomeColonna_internal = "DescrizioneFlag3Hardware"
                IntestazioneColonna_internal = "Flag3"
                IntestazioneCheckBox_internal = "Flag3"
            Case IndiceColonnaTabellaHardware.NOTE_FLAG3_HARDWARE
                NomeColonna_internal = "NoteFlag3Hardware"
                IntestazioneColonna_internal = My.Resources.Note_flag3
                IntestazioneCheckBox_internal = My.Resources.Note_flag3


            Case IndiceColonnaTabellaHardware.EREDITA_PROPRIETARIO_DA_POSTAZIONE
                NomeColonna_internal = "EreditaProprietarioDaPostazione"
                IntestazioneColonna_internal = My.Resources.Eredita_proprietario
                IntestazioneCheckBox_internal = My.Resources.Eredita_proprietario_da_postazione
            Case IndiceColonnaTabellaHardware.EREDITA_CENTRI_COSTO_DA_PROPRIETARIO
                NomeColonna_internal = "EreditaCentriCostoDaProprietario"
                IntestazioneColonna_internal = My.Resources.Eredita_centri_di_costo
                IntestazioneCheckBox_internal = My.Resources.Eredita_centri_di_costo_da_proprietario
            Case IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE_PROPRIETARIO
                NomeColonna_internal = "DescrizionePostazioneProprietario"
                IntestazioneColonna_internal = My.Resources.Proprietario
                IntestazioneCheckBox_internal = My.Resources.Proprietario

            Case IndiceColonnaTabellaHardware.NUMERO_CORE
                NomeColonna_internal = "NumeroCore"
                IntestazioneColonna_internal = "Core"
                IntestazioneCheckBox_internal = My.Resources.Numero_core
            Case IndiceColonnaTabellaHardware.NUMERO_VCPU
                NomeColonna_internal = "NumeroVCPU"
                IntestazioneColonna_internal = "VCPU"
                IntestazioneCheckBox_internal = My.Resources.Numero_VCPU
            Case IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_SUPPORTO
                NomeColonna_internal = "DescrizioneFornitoreSupporto"
                IntestazioneColonna_internal = My.Resources.Fornitore_supporto
                IntestazioneCheckBox_internal = My.Resources.Descrizione_fornitore_supporto
            Case IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO
                NomeColonna_internal = "DescrizioneTipoGruppoSupporto1"
                ' The level text is appended without lowercasing, unlike most qualifiers in this
                ' constructor. The first-level and second-level columns differ only in that
                ' resource.
                IntestazioneColonna_internal = My.Resources.Tipo_di_gruppo_di_supporto & " (" & My.Resources.Primo_livello & ")"
                IntestazioneCheckBox_internal = My.Resources.Tipo_di_gruppo_di_supporto & " (" & My.Resources.Primo_livello & ")"
            Case IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO
                NomeColonna_internal = "DescrizioneTipoGruppoSupporto2"
                IntestazioneColonna_internal = My.Resources.Tipo_di_gruppo_di_supporto & " (" & My.Resources.Secondo_livello & ")"
                IntestazioneCheckBox_internal = My.Resources.Tipo_di_gruppo_di_supporto & " (" & My.Resources.Secondo_livello & ")"

            Case IndiceColonnaTabellaHardware.SERIAL_NUMBER_2
                NomeColonna_internal = "SerialNumber2"
                ' The literal " (2)" is the only thing that separates this header from
                ' SERIAL_NUMBER's. The internal names differ, so their keys differ too:
                ' "MostraSerialNumber" and "MostraSerialNumber2".
                IntestazioneColonna_internal = My.Resources.Serial_number & " (2)"
                IntestazioneCheckBox_internal = My.Resources.Serial_number & " (2)"
            Case IndiceColonnaTabellaHardware.IMEI_2
                NomeColonna_internal = "IMEI2"
                ' The header is built from the My.Resources.IMEI resource, whereas the IMEI case
                ' uses a literal. The two headers match only if that resource reads "IMEI".
                IntestazioneColonna_internal = My.Resources.IMEI & " (2)"
                IntestazioneCheckBox_internal = My.Resources.IMEI & " (2)"
            Case IndiceColonnaTabellaHardware.PIN
                NomeColonna_internal = "PIN"
                IntestazioneColonna_internal = "PIN"
                IntestazioneCheckBox_internal = "PIN"

            Case IndiceColonnaTabellaHardware.DATA_SCADENZA_ELEMENTO
                NomeColonna_internal = "DataScadenzaElemento"
                ' This is the last mapped index. A value added to IndiceColonnaTabellaHardware
                ' without a new Case here gets the empty defaults described above.
                IntestazioneColonna_internal = My.Resources.Data_scadenza
                IntestazioneCheckBox_internal = My.Resources.Data_scadenza_elemento

        End Select
    End Sub

    ''' <summary>
    ''' Read-only, so the identity a column got at construction can't be changed afterwards.
    ''' </summary>
    Public ReadOnly Property IndiceColonna As IndiceColonnaTabellaHardware
        Get
            Return IndiceColonna_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns the literal internal name set by the constructor. It is the only input to
    ''' ChiaveRegistroMostra.
    ''' </summary>
    Public ReadOnly Property NomeColonna As String
        Get
            Return NomeColonna_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns the short header text fixed at construction. It does not change if the UI culture
    ''' changes later.
    ''' </summary>
    Public ReadOnly Property IntestazioneColonna As String
        Get
            Return IntestazioneColonna_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns the longer checkbox text fixed at construction. For many columns it matches
    ''' IntestazioneColonna, and for others it adds a qualifier in parentheses.
    ''' </summary>
    Public ReadOnly Property IntestazioneCheckBox As String
        Get
            Return IntestazioneCheckBox_internal
        End Get
    End Property

    ''' <summary>
    ''' The key is rebuilt on every read from the internal name. For example, DESCRIZIONE_SITO gives
    ''' "MostraDescrizioneSito" and RAM gives "MostraRAM". For an unmapped index it is just
    ''' "Mostra", so all such columns share one key.
    ''' </summary>
    Public ReadOnly Property ChiaveRegistroMostra As String
        Get
            Return "Mostra" & NomeColonna_internal
        End Get
    End Property

    ''' <summary>
    ''' Visibility is the only one of the three flags with a public setter. Order and the processed
    ''' mark go through the explicit methods below.
    ''' </summary>
    Public Property SwMostraColonna As Boolean
        Get
            Return SwMostraColonna_internal
        End Get
        Set(value As Boolean)
            SwMostraColonna_internal = value
        End Set
    End Property

    Public ReadOnly Property SwColonnaEliminata As Boolean
        Get
            Return SwColonnaEliminata_internal
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 until ForzaOrdineColonna has been called. Callers that sort by this value get the
    ''' unordered columns first in ascending order.
    ''' </summary>
    Public ReadOnly Property OrdineColonna As Integer
        Get
            Return OrdineColonna_internal
        End Get
    End Property

    ''' <summary>
    ''' Stays False until SpuntaSwColonnaProcessata(True) is called. It lets a loop over a set of
    ''' columns skip the ones it has already placed.
    ''' </summary>
    Public ReadOnly Property SwColonnaProcessata As Boolean
        Get
            Return SwColonnaProcessata_internal
        End Get
    End Property

    ''' <summary>
    ''' Accepts any integer, including negatives, -1 (which clears the order) and values that other
    ''' columns already hold. Keeping positions unique is left to the caller.
    ''' </summary>
    Public Sub ForzaOrdineColonna(ByVal NuovoOrdine As Integer)
        OrdineColonna_internal = NuovoOrdine
    End Sub

    ''' <summary>
    ''' Takes a value rather than always setting True, so a caller can clear the mark on every
    ''' column before starting a new pass.
    ''' </summary>
    Public Sub SpuntaSwColonnaProcessata(ByVal Valore As Boolean)
        SwColonnaProcessata_internal = Valore
    End Sub
End Class
