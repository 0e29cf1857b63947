' Holds one machine's inventory: header values such as identity, operating system, CPU, BIOS,
' mobile identifiers and notes, plus lists of software, hardware, services, network interfaces
' with their IP addresses, local administrators, profiles, and physical and logical disks. It
' converts that inventory to and from an XElement tree. Each header value is a private field
' paired with an IsPresent flag. Setters raise the flag, ParseObjectHeaderXElement raises it for
' each attribute it reads, and ObjectHeaderXElement writes only flagged attributes. MainXElement
' builds a root holding the header and one branch per non-empty list, and ParseMainXElement looks
' up the same names and hands each branch to its own parser, which appends items through the
' Aggiungi methods. Neither ClearAll nor the parsers empty the lists, so reusing an instance adds
' to what it already holds.
Option Strict On
Option Explicit On
Option Infer Off

''' <summary>
''' Instances are filled step by step and then read. A caller either sets properties and calls the
''' Aggiungi methods before reading MainXElement, or passes a tree to ParseMainXElement and then
''' reads the properties and lists. Element and attribute names are kept in string fields that both
''' directions share, so the writer and the readers always agree on the format.
''' </summary>
Public Class OggettoHardware

    ''' <summary>
    ''' These RALBETO fields, NomeFileTesto, the detection date parts and the three network addresses
    ''' take no part in the XML this class writes or reads.
    ''' </summary>
    Private RALBETOVersion_internal As Version
    ''' <summary>
    ''' These plain integers have no range checks. The setters accept any value, and ClearAll sets
    ''' both back to 0.
    ''' </summary>
    Private RALBETOMachineID_internal As Integer
    Private RALBETODomainRole_internal As Integer

    ''' <summary>
    ''' The NomeFileTesto setter turns Nothing into "", so this field holds a string from
    ''' construction onward.
    ''' </summary>
    Private NomeFileTesto_internal As String = ""


    ''' <summary>
    ''' Year, month and day are kept apart and only joined by DataOraRilevazione. Their defaults of
    ''' 0 cannot form a DateTime, so a caller must set all three before reading that property.
    ''' </summary>
    Private AnnoRilevazione_internal As Integer = 0
    Private MeseRilevazione_internal As Byte = 0
    Private GiornoRilevazione_internal As Byte = 0
    ''' <summary>
    ''' DataOraRilevazione uses only the hour, minute and second of this value and ignores its date
    ''' part. After construction ClearAll has set it to 1/1/1800 at midnight.
    ''' </summary>
    Private OraRilevazione_internal As DateTime

    ''' <summary>
    ''' Written to the header as NomeNetBIOS when its flag is raised. A Nothing from the setter
    ''' empties it and lowers the flag.
    ''' </summary>
    Private NomeNetBIOS_internal As String = ""

    ''' <summary>
    ''' The raw text passed to the setter is kept here. The getter returns only the part before the
    ''' first dot, in upper case, and that shorter form is what the header writes.
    ''' </summary>
    Private DominioWorkGroup_internal As String = ""

    ''' <summary>
    ''' The raw text is kept with any spaces. The IndirizzoMAC getter removes spaces through
    ''' SenzaSpazi, and the setter ignores Nothing, so the previous value stays.
    ''' </summary>
    Private IndirizzoMAC_internal As String = ""

    Private IndirizzoIPv4_internal As String = ""

    Private IndirizzoIPv6_internal As String = ""

    ''' <summary>
    ''' Starts at DATA_DUMMY_internal. Header parsing also falls back to it when the DataUltimaLogin
    ''' attribute is missing or holds non-digits. The writer turns it into a 14-digit yyyyMMddHHmmss
    ''' string.
    ''' </summary>
    Private DataUltimaLogin_internal As DateTime = DATA_DUMMY_internal
    Private LoginUtente_internal As String = ""      'utente che ha effettuato l'ultima Login presso il cespite
    Private NomeUtente_internal As String = ""       'utente che normalmente utilizza il cespite

    Private NomeSistemaOperativo_internal As String = ""

    Private VersioneSistemaOperativo_internal As String = ""

    Private LinguaSistemaOperativo_internal As String = ""

    ''' <summary>
    ''' While its flag is raised, the LinguaSistemaOperativo getter ignores the text field and maps
    ''' this code through LinguaSistemaOperativoDaCodiceNumerico.
    ''' </summary>
    Private CodiceNumericoLinguaSistemaOperativo_internal As Integer = 0

    Private ServicePackSistemaOperativo_internal As String = ""

    ''' <summary>
    ''' Stored as Long and written with ToString. On reading, the attribute text goes through CType
    ''' to Long, so text that is not an integer resets it to 0.
    ''' </summary>
    Private RAM_internal As Long = 0

    ''' <summary>
    ''' These three counts are Short. A header value above 32767 or below -32768 fails the CType
    ''' conversion, and the field is reset to 0 with its flag left lowered.
    ''' </summary>
    Private NumeroCPU_internal As Short = 0
    Private NumeroCore_internal As Short = 0
    Private NumeroVCPU_internal As Short = 0

    'Obsolete
    Private OBSOLETO_TipoCPU1_internal As String = ""
    Private OBSOLETO_VelocitàCPU1_internal As Short = 0

    'Obsolete
    Private OBSOLETO_TipoCPU2_internal As String = ""
    Private OBSOLETO_VelocitàCPU2_internal As Short = 0

    ''' <summary>
    ''' This is the plain CPU type and the only one that header parsing fills. The TipoCPU getter
    ''' may return a LanleRixCon slot instead.
    ''' </summary>
    Private TipoCPU_internal As String = ""
    Private VelocitàCPU_internal As Short = 0

    ''' <summary>
    ''' Two alternative CPU type and speed slots. As soon as any of their flags is raised, they take
    ''' priority over TipoCPU_internal and VelocitàCPU_internal in the TipoCPU and VelocitàCPU
    ''' getters.
    ''' </summary>
    Private TipoCPU1_LanleRixCon_internal As String = ""
    Private VelocitàCPU1_LanleRixCon_internal As Short = 0

    Private TipoCPU2_LanleRixCon_internal As String = ""
    Private VelocitàCPU2_LanleRixCon_internal As Short = 0

    Private VersioneBIOS_internal As String = ""

    ''' <summary>
    ''' The writer turns it into the same 14-digit yyyyMMddHHmmss string as DataUltimaLogin, and
    ''' StringToDateTime reads it back.
    ''' </summary>
    Private DataBIOS_internal As DateTime = DATA_DUMMY_internal

    ''' <summary>
    ''' Starts at GUID_NULLO_internal and goes back to it when the UUID attribute is missing or is
    ''' not valid Guid text.
    ''' </summary>
    Private UUID_internal As Guid = GUID_NULLO_internal

    Private SerialNumber_internal As String = ""

    Private SerialNumber2_internal As String = ""

    Private Matricola_internal As String = ""

    Private DescrizioneProduttore_internal As String = ""

    Private DescrizioneModello_internal As String = ""

    ''' <summary>
    ''' The mobile identifiers follow the same pattern as the other string values: a setter with
    ''' text raises its flag and the header node flag, and a Nothing empties the field and lowers
    ''' its own flag.
    ''' </summary>
    Private IMEI_internal As String = ""
    Private IMEI2_internal As String = ""
    Private PUK_internal As String = ""
    Private PIN_internal As String = ""
    Private MSISDN_internal As String = ""

    ''' <summary>
    ''' Unlike most string setters, the Note setter does not raise the header node flag. Setting
    ''' only Note therefore does not make MainXElement include a header.
    ''' </summary>
    Private Note_internal As String = ""


    ''' <summary>
    ''' ParseMainXElement stores the subtrees it found here. Each one is Nothing when its element
    ''' was absent or when looking it up threw.
    ''' </summary>
    Private NodoXMLObjectHeader_internal As XElement
    Private NodoXMLComponentiSoftware_internal As XElement
    Private NodoXMLComponentiHardware_internal As XElement
    Private NodoXMLProfiliLocali_internal As XElement
    Private NodoXMLDischiFisici_internal As XElement
    Private NodoXMLDischiLogici_internal As XElement
    Private NodoXMLServizi_internal As XElement
    Private NodoXMLInterfacce_internal As XElement
    Private NodoXMLAmministratoriLocali_internal As XElement

    ''' <summary>
    ''' Created empty with the instance. The list setters can replace them with a list the caller
    ''' owns, and items go out to the XML in list order.
    ''' </summary>
    Private ListaComponentiSoftware_internal As New List(Of OggettoHardwareComponenteSoftware)
    Private ListaComponentiHardware_internal As New List(Of OggettoHardwareComponenteHardware)
    Private ListaProfiliLocali_internal As New List(Of OggettoHardwareProfiloLocale)
    Private ListaDischiFisici_internal As New List(Of OggettoHardwareDiscoFisico)
    Private ListaDischiLogici_internal As New List(Of OggettoHardwareDiscoLogico)
    Private ListaServiziDemoni_internal As New List(Of OggettoHardwareServizioDemone)
    Private ListaInterfacce_internal As New List(Of OggettoHardwareInterfaccia)
    Private ListaAmministratoriLocali_internal As New List(Of OggettoHardwareAmministratoreLocale)


    ''' <summary>
    ''' Attribute names for the header. ObjectHeaderXElement writes with them and
    ''' ParseObjectHeaderXElement reads with them, so renaming one changes the format both ways and
    ''' XML already written under the old name would no longer be found.
    ''' </summary>
    Private ValueName_XML_NomeNetBIOS_internal As String = "NomeNetBIOS"
    Private ValueName_XML_DataUltimaLogin_internal As String = "DataUltimaLogin"
    Private ValueName_XML_LoginUtente_internal As String = "LoginUtente"
    Private ValueName_XML_NomeUtente_internal As String = "NomeUtente"
    Private ValueName_XML_DominioWorkgroup_internal As String = "DominioWorkgroup"
    Private ValueName_XML_NomeSistemaOperativo_internal As String = "NomeSistemaOperativo"
    Private ValueName_XML_VersioneSistemaOperativo_internal As String = "VersioneSistemaOperativo"
    Private ValueName_XML_ServicePackSistemaOperativo_internal As String = "ServicePackSistemaOperativo"
    Private ValueName_XML_LinguaSistemaOperativo_internal As String = "LinguaSistemaOperativo"

    Private ValueName_XML_RAM_internal As String = "RAM"
    Private ValueName_XML_NumeroCPU_internal As String = "NumeroCPU"
    Private ValueName_XML_NumeroCore_internal As String = "NumeroCore"
    Private ValueName_XML_NumeroVCPU_internal As String = "NumeroVCPU"
    Private ValueName_XML_TipoCPU_internal As String = "TipoCPU"
    Private ValueName_XML_VelocitàCPU_internal As String = "VelocitàCPU"

    Private ValueName_XML_VersioneBIOS_internal As String = "VersioneBIOS"
    Private ValueName_XML_DataBIOS_internal As String = "DataBIOS"

    Private ValueName_XML_Matricola_internal As String = "Matricola"
    Private ValueName_XML_SerialNumber_internal As String = "SerialNumber"
    Private ValueName_XML_SerialNumber2_internal As String = "SerialNumber2"
    Private ValueName_XML_UUID_internal As String = "UUID"
    ''' <summary>
    ''' The attribute names end in Rilevata while the matching properties are DescrizioneProduttore
    ''' and DescrizioneModello.
    ''' </summary>
    Private ValueName_XML_DescrizioneProduttoreRilevata_internal As String = "DescrizioneProduttoreRilevata"
    Private ValueName_XML_DescrizioneModelloRilevata_internal As String = "DescrizioneModelloRilevata"
    Private ValueName_XML_IMEI_internal As String = "IMEI"
    Private ValueName_XML_IMEI2_internal As String = "IMEI2"
    Private ValueName_XML_PUK_internal As String = "PUK"
    Private ValueName_XML_PIN_internal As String = "PIN"
    Private ValueName_XML_MSISDN_internal As String = "MSISDN"

    Private ValueName_XML_Note_internal As String = "Note"


    ''' <summary>
    ''' ParseMainXElement looks for this name among the direct children of the root it is given.
    ''' </summary>
    Private NodeName_XML_ObjectHeader_internal As String = "ObjectHeader"

    ''' <summary>
    ''' The outer list names are what ParseMainXElement looks up. The per-item names, such as
    ''' ComponenteSoftware, are only written. Each list parser walks every child element of its
    ''' branch whatever its name.
    ''' </summary>
    Private NodeName_XML_ListaComponentiSoftware_internal As String = "ListaComponentiSoftware"
    Private NodeName_XML_ListaComponentiSoftware_ComponenteSoftware_internal As String = "ComponenteSoftware"
    Private ValueName_XML_ListaComponentiSoftware_ComponenteSoftware_SoftwareProvider_internal As String = "SoftwareProvider"
    Private ValueName_XML_ListaComponentiSoftware_ComponenteSoftware_Descrizione_internal As String = "Descrizione"
    Private ValueName_XML_ListaComponentiSoftware_ComponenteSoftware_Patch_internal As String = "Patch"
    Private ValueName_XML_ListaComponentiSoftware_ComponenteSoftware_SystemComponent_internal As String = "SystemComponent"

    Private NodeName_XML_ListaComponentiHardware_internal As String = "ListaComponentiHardware"
    Private NodeName_XML_ListaComponentiHardware_ComponenteHardware_internal As String = "ComponenteHardware"
    Private ValueName_XML_ListaComponentiHardware_ComponenteHardware_DriverClass_internal As String = "DriverClass"
    ''' <summary>
    ''' "Descrizione" is also used by the software and interface lists. Each list has its own field,
    ''' so one can be renamed without affecting the others.
    ''' </summary>
    Private ValueName_XML_ListaComponentiHardware_ComponenteHardware_Descrizione_internal As String = "Descrizione"

    Private NodeName_XML_ListaServizi_internal As String = "ListaServizi"
    Private NodeName_XML_ListaServizi_Servizio_internal As String = "Servizio"
    Private ValueName_XML_ListaServizi_Servizio_ServiceName_internal As String = "ServiceName"
    Private ValueName_XML_ListaServizi_Servizio_DisplayName_internal As String = "DisplayName"
    Private ValueName_XML_ListaServizi_Servizio_StartMode_internal As String = "StartMode"
    Private ValueName_XML_ListaServizi_Servizio_StartName_internal As String = "StartName"

    Private NodeName_XML_ListaInterfacce_internal As String = "ListaInterfacce"
    Private NodeName_XML_ListaInterfacce_Interfaccia_internal As String = "Interfaccia"
    ''' <summary>
    ''' Unlike other item data, IP addresses are written as the text of repeated child elements
    ''' under each Interfaccia, not as attributes.
    ''' </summary>
    Private NodeName_XML_ListaInterfacce_Interfaccia_IndirizzoIP_internal As String = "IndirizzoIP"
    Private ValueName_XML_ListaInterfacce_Interfaccia_Descrizione_internal As String = "Descrizione"
    Private ValueName_XML_ListaInterfacce_Interfaccia_MACAddress_internal As String = "MACAddress"

    Private NodeName_XML_ListaAmministratoriLocali_internal As String = "ListaAmministratoriLocali"
    Private NodeName_XML_ListaAmministratoriLocali_AmministratoreLocale_internal As String = "AmministratoreLocale"
    Private ValueName_XML_ListaAmministratoriLocali_AmministratoreLocale_NomeDominio_internal As String = "NomeDominio"
    Private ValueName_XML_ListaAmministratoriLocali_AmministratoreLocale_NomeUtente_internal As String = "NomeUtente"

    Private NodeName_XML_ListaProfiliLocali_internal As String = "ListaProfiliLocali"
    Private NodeName_XML_ListaProfiliLocali_ProfiloLocale_internal As String = "ProfiloLocale"
    Private ValueName_XML_ListaProfiliLocali_ProfiloLocale_NomeProfilo_internal As String = "NomeProfilo"

    Private NodeName_XML_ListaDischiFisici_internal As String = "ListaDischiFisici"
    Private NodeName_XML_ListaDischiFisici_DiscoFisico_internal As String = "DiscoFisico"
    Private ValueName_XML_ListaDischiFisici_DiscoFisico_DeviceID_internal As String = "DeviceID"
    Private ValueName_XML_ListaDischiFisici_DiscoFisico_Caption_internal As String = "Caption"
    Private ValueName_XML_ListaDischiFisici_DiscoFisico_InterfaceType_internal As String = "InterfaceType"
    Private ValueName_XML_ListaDischiFisici_DiscoFisico_MediaType_internal As String = "MediaType"
    Private ValueName_XML_ListaDischiFisici_DiscoFisico_FirmwareRevision_internal As String = "FirmwareRevision"
    Private ValueName_XML_ListaDischiFisici_DiscoFisico_Manufacturer_internal As String = "Manufacturer"
    Private ValueName_XML_ListaDischiFisici_DiscoFisico_Model_internal As String = "Model"
    Private ValueName_XML_ListaDischiFisici_DiscoFisico_SerialNumber_internal As String = "SerialNumber"
    Private ValueName_XML_ListaDischiFisici_DiscoFisico_Size_internal As String = "Size"

    Private NodeName_XML_ListaDischiLogici_internal As String = "ListaDischiLogici"
    Private NodeName_XML_ListaDischiLogici_DiscoLogico_internal As String = "DiscoLogico"
    Private ValueName_XML_ListaDischiLogici_DiscoLogico_DeviceID_internal As String = "DeviceID"
    Private ValueName_XML_ListaDischiLogici_DiscoLogico_Description_internal As String = "Description"
    Private ValueName_XML_ListaDischiLogici_DiscoLogico_FileSystem_internal As String = "FileSystem"
    Private ValueName_XML_ListaDischiLogici_DiscoLogico_Size_internal As String = "Size"
    Private ValueName_XML_ListaDischiLogici_DiscoLogico_FreeSpace_internal As String = "FreeSpace"
    Private ValueName_XML_ListaDischiLogici_DiscoLogico_ProviderName_internal As String = "ProviderName"
    Private ValueName_XML_ListaDischiLogici_DiscoLogico_VolumeSerialNumber_internal As String = "VolumeSerialNumber"
    Private ValueName_XML_ListaDischiLogici_DiscoLogico_VolumeName_internal As String = "VolumeName"

    ''' <summary>
    ''' The per-attribute presence flags decide which header attributes ObjectHeaderXElement writes.
    ''' Setters with a value raise them, Nothing setters lower them, and ParseObjectHeaderXElement
    ''' sets them from what it reads.
    ''' </summary>
    Private IsPresent_XML_NomeNetBIOS_internal As Boolean = False
    Private IsPresent_XML_DataUltimaLogin_internal As Boolean = False
    Private IsPresent_XML_LoginUtente_internal As Boolean = False
    Private IsPresent_XML_NomeUtente_internal As Boolean = False
    Private IsPresent_XML_DominioWorkgroup_internal As Boolean = False
    Private IsPresent_XML_NomeSistemaOperativo_internal As Boolean = False
    Private IsPresent_XML_VersioneSistemaOperativo_internal As Boolean = False
    Private IsPresent_XML_ServicePackSistemaOperativo_internal As Boolean = False
    ''' <summary>
    ''' Only the CodiceNumericoLinguaSistemaOperativo setter raises this flag, and nothing in this
    ''' class lowers it again.
    ''' </summary>
    Private IsPresent_XML_CodiceNumericoLinguasistemaOperativo_internal As Boolean = False
    Private IsPresent_XML_LinguaSistemaOperativo_internal As Boolean = False
    Private IsPresent_XML_RAM_internal As Boolean = False
    Private IsPresent_XML_NumeroCPU_internal As Boolean = False
    Private IsPresent_XML_NumeroCore_internal As Boolean = False
    Private IsPresent_XML_NumeroVCPU_internal As Boolean = False
    Private IsPresent_XML_TipoCPU_internal As Boolean = False
    Private IsPresent_XML_VelocitàCPU_internal As Boolean = False
    ''' <summary>
    ''' Only the TipoCPU1 and TipoCPU2 LanleRixCon setters change the two type flags, lowering them
    ''' on Nothing. The two speed flags are only ever raised.
    ''' </summary>
    Private IsPresent_XML_TipoCPU1_LanleRixCon_internal As Boolean = False
    Private IsPresent_XML_VelocitàCPU1_LanleRixCon_internal As Boolean = False
    Private IsPresent_XML_TipoCPU2_LanleRixCon_internal As Boolean = False
    Private IsPresent_XML_VelocitàCPU2_LanleRixCon_internal As Boolean = False
    Private IsPresent_XML_VersioneBIOS_internal As Boolean = False
    Private IsPresent_XML_DataBIOS_internal As Boolean = False
    Private IsPresent_XML_Matricola_internal As Boolean = False
    Private IsPresent_XML_SerialNumber_internal As Boolean = False
    Private IsPresent_XML_SerialNumber2_internal As Boolean = False
    Private IsPresent_XML_UUID_internal As Boolean = False
    Private IsPresent_XML_DescrizioneProduttoreRilevata_internal As Boolean = False
    Private IsPresent_XML_DescrizioneModelloRilevata_internal As Boolean = False
    Private IsPresent_XML_IMEI_internal As Boolean = False
    Private IsPresent_XML_IMEI2_internal As Boolean = False
    Private IsPresent_XML_PUK_internal As Boolean = False
    Private IsPresent_XML_PIN_internal As Boolean = False
    Private IsPresent_XML_MSISDN_internal As Boolean = False
    Private IsPresent_XML_Note_internal As Boolean = False
    ''' <summary>
    ''' Read by MainXElement to decide whether to include the header. Most header setters raise it,
    ''' and ParseMainXElement sets it from whether the header node was found.
    ''' </summary>
    Private IsPresent_XML_NODE_ObjectHeader_internal As Boolean = False
    ''' <summary>
    ''' These node flags are set by the list setters and by ParseMainXElement. MainXElement decides
    ''' whether to write each list branch by its Count, not by these flags.
    ''' </summary>
    Private IsPresent_XML_NODE_ListaComponentiSoftware_internal As Boolean = False
    Private IsPresent_XML_NODE_ListaComponentiHardware_internal As Boolean = False
    Private IsPresent_XML_NODE_ListaProfiliLocali_internal As Boolean = False
    Private IsPresent_XML_NODE_ListaDischiFisici_internal As Boolean = False
    Private IsPresent_XML_NODE_ListaDischiLogici_internal As Boolean = False
    Private IsPresent_XML_NODE_ListaServizi_internal As Boolean = False
    Private IsPresent_XML_NODE_ListaInterfacce_internal As Boolean = False
    Private IsPresent_XML_NODE_ListaAmministratoriLocali_internal As Boolean = False

    ''' <summary>
    ''' Running ClearAll here gives RALBETOVersion a Version object and puts the two 1800 dates in
    ''' place. Before that call RALBETOVersion_internal is Nothing, because its declaration has no
    ''' initializer.
    ''' </summary>
    Public Sub New()

        ClearAll()

    End Sub

    ''' <summary>
    ''' Resets the scalar fields to their defaults. Presence flags, the four LanleRixCon CPU fields
    ''' and all lists keep their state. After this call the header still carries every attribute
    ''' flagged before, now with the cleared value. The constructor uses this to set the initial
    ''' values.
    ''' </summary>
    Public Sub ClearAll()

        ' Resetting to a real Version rather than Nothing lets callers read RALBETOVersion right
        ' after construction without a Nothing check.
        RALBETOVersion_internal = New Version(0, 0, 0)
        RALBETOMachineID_internal = 0
        RALBETODomainRole_internal = 0
        CodiceNumericoLinguaSistemaOperativo_internal = 0

        NomeFileTesto_internal = ""
        ' The date parts return to 0, so DataOraRilevazione throws until all three are given valid
        ' values again.
        AnnoRilevazione_internal = 0
        MeseRilevazione_internal = 0
        GiornoRilevazione_internal = 0
        ' Only the time of this value matters to DataOraRilevazione, and for this literal the time
        ' is midnight.
        OraRilevazione_internal = #1/1/1800#

        NomeNetBIOS_internal = ""
        DominioWorkGroup_internal = ""
        IndirizzoMAC_internal = ""
        IndirizzoIPv4_internal = ""
        IndirizzoIPv6_internal = ""

        ' The values return to their defaults but the presence flags keep their state. A
        ' previously flagged DataUltimaLogin is therefore written as the DATA_DUMMY_internal date.
        DataUltimaLogin_internal = DATA_DUMMY_internal
        LoginUtente_internal = ""
        NomeUtente_internal = ""

        NomeSistemaOperativo_internal = ""
        VersioneSistemaOperativo_internal = ""
        CodiceNumericoLinguaSistemaOperativo_internal = 0
        LinguaSistemaOperativo_internal = ""
        ServicePackSistemaOperativo_internal = ""

        RAM_internal = 0
        NumeroCPU_internal = 0
        NumeroCore_internal = 0
        NumeroVCPU_internal = 0
        OBSOLETO_TipoCPU1_internal = ""
        OBSOLETO_VelocitàCPU1_internal = 0
        OBSOLETO_TipoCPU2_internal = ""
        OBSOLETO_VelocitàCPU2_internal = 0

        ' The LanleRixCon slots are left as they are. If their flags are raised, TipoCPU and
        ' VelocitàCPU keep returning the old slot values after this reset.
        TipoCPU_internal = ""
        VelocitàCPU_internal = 0
        VersioneBIOS_internal = ""
        DataBIOS_internal = #1/1/1800#
        UUID_internal = New Guid("00000000-0000-0000-0000-000000000000")
        SerialNumber_internal = ""
        SerialNumber2_internal = ""
        Matricola_internal = ""
        DescrizioneProduttore_internal = ""
        DescrizioneModello_internal = ""

        IMEI_internal = ""
        IMEI2_internal = ""
        PUK_internal = ""
        PIN_internal = ""
        MSISDN_internal = ""

        Note_internal = ""

    End Sub

    ''' <summary>
    ''' Appends without checking for Nothing or duplicates. Because MainXElement dereferences every
    ''' item's properties, callers must pass a filled object. ParseServicesXElement also adds
    ''' through here.
    ''' </summary>
    Public Sub AggiungiServizio(ByVal Servizio As OggettoHardwareServizioDemone)

        ListaServiziDemoni_internal.Add(Servizio)

    End Sub

    ''' <summary>
    ''' Appends the interface as given. MainXElement later writes its Description, MACAddress and
    ''' each IP in its ListaIndirizziIP, so the object must not be Nothing.
    ''' </summary>
    Public Sub AggiungiInterfaccia(ByVal Scheda As OggettoHardwareInterfaccia)

        ListaInterfacce_internal.Add(Scheda)

    End Sub

    ''' <summary>
    ''' Appends without any checks. ParseLocalAdministratorsXElement calls this for each element it
    ''' reads, so parsing the same tree twice leaves two copies of each administrator.
    ''' </summary>
    Public Sub AggiungiAmministratoreLocale(ByVal Amministratore As OggettoHardwareAmministratoreLocale)

        ListaAmministratoriLocali_internal.Add(Amministratore)

    End Sub

    ''' <summary>
    ''' Appends to the software list in call order. That order is the order of the
    ''' ComponenteSoftware elements MainXElement writes.
    ''' </summary>
    Public Sub AggiungiComponenteSoftware(ByVal ComponenteSoftware As OggettoHardwareComponenteSoftware)

        ListaComponentiSoftware_internal.Add(ComponenteSoftware)

    End Sub

    ''' <summary>
    ''' Appends to the hardware list. There is no duplicate check, so the same component added twice
    ''' is written twice.
    ''' </summary>
    Public Sub AggiungiComponenteHardware(ByVal ComponenteHardware As OggettoHardwareComponenteHardware)

        ListaComponentiHardware_internal.Add(ComponenteHardware)

    End Sub

    ''' <summary>
    ''' Appends a profile. MainXElement writes only its NomeProfilo, so that is all of a profile
    ''' that survives a round trip.
    ''' </summary>
    Public Sub AggiungiProfiloLocale(ByVal ProfiloLocale As OggettoHardwareProfiloLocale)

        ListaProfiliLocali_internal.Add(ProfiloLocale)

    End Sub

    ''' <summary>
    ''' Appends a physical disk. MainXElement writes nine of its values as attributes, and
    ''' ParsePhysicalDisksXElement reads the same nine back.
    ''' </summary>
    Public Sub AggiungiDiscoFisico(ByVal DiscoFisico As OggettoHardwareDiscoFisico)

        ListaDischiFisici_internal.Add(DiscoFisico)

    End Sub

    ''' <summary>
    ''' Appends a logical disk. MainXElement writes its eight values as attributes in a fixed order.
    ''' </summary>
    Public Sub AggiungiDiscoLogico(ByVal DiscoLogico As OggettoHardwareDiscoLogico)

        ListaDischiLogici_internal.Add(DiscoLogico)

    End Sub

    ''' <summary>
    ''' Builds a new tree on each read from the current fields and lists. The root name is a
    ''' literal, not one of the name fields, and ParseMainXElement never checks the root's name. The
    ''' branches here are built inline rather than through ComponentiSoftwareXElement and its
    ''' siblings, and they have no per-item Try, so one failing item makes the whole getter throw.
    ''' </summary>
    Public ReadOnly Property MainXElement() As XElement

        Get

            Dim MainXElement_Appoggio As New XElement("MainXElement")

            ' All eight branch elements are created up front, but each is attached to the root
            ' only when its list has items.
            Dim BranchComponentiSoftwareXElement_Appoggio As XElement = New XElement(NodeName_XML_ListaComponentiSoftware_internal, "")
            Dim BranchComponentiHardwareXElement_Appoggio As XElement = New XElement(NodeName_XML_ListaComponentiHardware_internal, "")
            Dim BranchServiziXElement_Appoggio As XElement = New XElement(NodeName_XML_ListaServizi_internal, "")
            Dim BranchInterfaccieXElement_Appoggio As XElement = New XElement(NodeName_XML_ListaInterfacce_internal, "")
            Dim BranchAmministratoriLocaliXElement_Appoggio As XElement = New XElement(NodeName_XML_ListaAmministratoriLocali_internal, "")
            Dim BranchProfiliLocaliXElement_Appoggio As XElement = New XElement(NodeName_XML_ListaProfiliLocali_internal, "")
            Dim BranchDischiFisiciXElement_Appoggio As XElement = New XElement(NodeName_XML_ListaDischiFisici_internal, "")
            Dim BranchDischiLogiciXElement_Appoggio As XElement = New XElement(NodeName_XML_ListaDischiLogici_internal, "")

            ' The header is included only when the header node flag is raised.
            ' ObjectHeaderXElement then contributes only the attributes whose own flags are
            ' raised.
            If (IsPresent_XML_NODE_ObjectHeader_internal = True) Then
                MainXElement_Appoggio.Add(ObjectHeaderXElement)
            End If

            ' An empty list adds no branch. When such a tree is parsed, that list's node flag
            ' stays False and its parser is not called.
            If ListaComponentiSoftware_internal.Count > 0 Then
                For Each ComponenteCorrente As OggettoHardwareComponenteSoftware In ListaComponentiSoftware_internal

                    ' Each string value goes through ToString, so a Nothing property throws
                    ' NullReferenceException. Nothing here catches it, so it leaves the getter.
                    BranchComponentiSoftwareXElement_Appoggio.Add(New XElement(NodeName_XML_ListaComponentiSoftware_ComponenteSoftware_internal, _
                                                    (New XAttribute(ValueName_XML_ListaComponentiSoftware_ComponenteSoftware_SoftwareProvider_internal, ComponenteCorrente.SoftwareProvider.ToString)), _
                                                    (New XAttribute(ValueName_XML_ListaComponentiSoftware_ComponenteSoftware_Descrizione_internal, ComponenteCorrente.Descrizione.ToString)), _
                                                    (New XAttribute(ValueName_XML_ListaComponentiSoftware_ComponenteSoftware_Patch_internal, ComponenteCorrente.Aggiornamento.ToString)), _
                                                    (New XAttribute(ValueName_XML_ListaComponentiSoftware_ComponenteSoftware_SystemComponent_internal, ComponenteCorrente.SystemComponent.ToString)) _
                                                                           ))

                Next
                MainXElement_Appoggio.Add(BranchComponentiSoftwareXElement_Appoggio)
            End If  '***** ListaComponentiSoftware_internal.Count > 0

            If ListaComponentiHardware_internal.Count > 0 Then
                For Each ComponenteCorrente As OggettoHardwareComponenteHardware In ListaComponentiHardware_internal

                    BranchComponentiHardwareXElement_Appoggio.Add(New XElement(NodeName_XML_ListaComponentiHardware_ComponenteHardware_internal, _
                                                    (New XAttribute(ValueName_XML_ListaComponentiHardware_ComponenteHardware_DriverClass_internal, ComponenteCorrente.DriverClass.ToString)), _
                                                    (New XAttribute(ValueName_XML_ListaComponentiHardware_ComponenteHardware_Descrizione_internal, ComponenteCorrente.Descrizione.ToString)) _
                                                                           ))

                Next
                MainXElement_Appoggio.Add(BranchComponentiHardwareXElement_Appoggio)
            End If  '***** ListaComponentiHardware_internal.Count > 0

            If ListaServiziDemoni_internal.Count > 0 Then
                For Each ServizioCorrente As OggettoHardwareServizioDemone In ListaServiziDemoni_internal

                    BranchServiziXElement_Appoggio.Add(New XElement(NodeName_XML_ListaServizi_Servizio_internal, _
                                                    (New XAttribute(ValueName_XML_ListaServizi_Servizio_ServiceName_internal, ServizioCorrente.ServiceName.ToString)), _
                                                    (New XAttribute(ValueName_XML_ListaServizi_Servizio_DisplayName_internal, ServizioCorrente.DisplayName.ToString)), _
                                                    (New XAttribute(ValueName_XML_ListaServizi_Servizio_StartMode_internal, ServizioCorrente.StartMode.ToString)), _
                                                    (New XAttribute(ValueName_XML_ListaServizi_Servizio_StartName_internal, ServizioCorrente.StartName.ToString)) _
                                                                           ))

                Next
                MainXElement_Appoggio.Add(BranchServiziXElement_Appoggio)
            End If  '***** ListaServiziDemoni_internal.Count > 0

            If ListaInterfacce_internal.Count > 0 Then
                For Each SchedaCorrente As OggettoHardwareInterfaccia In ListaInterfacce_internal

                    ' Each interface becomes one element carrying Description and MACAddress as
                    ' attributes. Its IP addresses are added below it as child elements.
                    Dim BranchInterfacciaSchedaInterfacceXElement_Appoggio As XElement = _
                        New XElement(NodeName_XML_ListaInterfacce_Interfaccia_internal, _
                                     (New XAttribute(ValueName_XML_ListaInterfacce_Interfaccia_Descrizione_internal, SchedaCorrente.Description.ToString)), _
                                     (New XAttribute(ValueName_XML_ListaInterfacce_Interfaccia_MACAddress_internal, SchedaCorrente.MACAddress.ToString)) _
                                                                    )
                    ' An interface with no IP addresses is still written, as an element with
                    ' attributes only.
                    For Each ElementoCorrente As OggettoHardwareInterfacciaIndirizzoIP In SchedaCorrente.ListaIndirizziIP
                        BranchInterfacciaSchedaInterfacceXElement_Appoggio.Add(New XElement(NodeName_XML_ListaInterfacce_Interfaccia_IndirizzoIP_internal, ElementoCorrente.IndirizzoIP.ToString))
                    Next
                    BranchInterfaccieXElement_Appoggio.Add(BranchInterfacciaSchedaInterfacceXElement_Appoggio)
                Next
                MainXElement_Appoggio.Add(BranchInterfaccieXElement_Appoggio)
            End If  '***** ListaInterfacce_internal.Count > 0

            If ListaAmministratoriLocali_internal.Count > 0 Then
                For Each AmministratoreLocaleCorrente As OggettoHardwareAmministratoreLocale In ListaAmministratoriLocali_internal

                    BranchAmministratoriLocaliXElement_Appoggio.Add(New XElement(NodeName_XML_ListaAmministratoriLocali_AmministratoreLocale_internal, _
                                                    (New XAttribute(ValueName_XML_ListaAmministratoriLocali_AmministratoreLocale_NomeDominio_internal, AmministratoreLocaleCorrente.NomeDominio.ToString)), _
                                                    (New XAttribute(ValueName_XML_ListaAmministratoriLocali_AmministratoreLocale_NomeUtente_internal, AmministratoreLocaleCorrente.NomeUtente.ToString)) _
                                                                           ))

                Next
                MainXElement_Appoggio.Add(BranchAmministratoriLocaliXElement_Appoggio)
            End If  '***** ListaAmministratoriLocali_internal.Count > 0

            If ListaProfiliLocali_internal.Count > 0 Then
                For Each ProfiloLocaleCorrente As OggettoHardwareProfiloLocale In ListaProfiliLocali_internal

                    BranchProfiliLocaliXElement_Appoggio.Add(New XElement(NodeName_XML_ListaProfiliLocali_ProfiloLocale_internal, _
                                                    (New XAttribute(ValueName_XML_ListaProfiliLocali_ProfiloLocale_NomeProfilo_internal, ProfiloLocaleCorrente.NomeProfilo.ToString)) _
                                                                           ))

                Next
                MainXElement_Appoggio.Add(BranchProfiliLocaliXElement_Appoggio)
            End If  '***** ListaProfiliLocali_internal.Count > 0

            If ListaDischiFisici_internal.Count > 0 Then
                For Each DiscoFisicoCorrente As OggettoHardwareDiscoFisico In ListaDischiFisici_internal

                    ' DeviceID and Caption go through ToString. The other values are passed
                    ' straight to XAttribute, which rejects Nothing with ArgumentNullException and
                    ' converts the Long Size to its invariant digits.
                    BranchDischiFisiciXElement_Appoggio.Add(New XElement(NodeName_XML_ListaDischiFisici_DiscoFisico_internal, _
                                                    (New XAttribute(ValueName_XML_ListaDischiFisici_DiscoFisico_DeviceID_internal, DiscoFisicoCorrente.DeviceID.ToString)), _
                                                    (New XAttribute(ValueName_XML_ListaDischiFisici_DiscoFisico_Caption_internal, DiscoFisicoCorrente.Caption.ToString)), _
                                                    (New XAttribute(ValueName_XML_ListaDischiFisici_DiscoFisico_InterfaceType_internal, DiscoFisicoCorrente.InterfaceType)), _
                                                    (New XAttribute(ValueName_XML_ListaDischiFisici_DiscoFisico_MediaType_internal, DiscoFisicoCorrente.MediaType)), _
                                                    (New XAttribute(ValueName_XML_ListaDischiFisici_DiscoFisico_FirmwareRevision_internal, DiscoFisicoCorrente.FirmwareRevision)), _
                                                    (New XAttribute(ValueName_XML_ListaDischiFisici_DiscoFisico_Manufacturer_internal, DiscoFisicoCorrente.Manufacturer)), _
                                                    (New XAttribute(ValueName_XML_ListaDischiFisici_DiscoFisico_Model_internal, DiscoFisicoCorrente.Model)), _
                                                    (New XAttribute(ValueName_XML_ListaDischiFisici_DiscoFisico_SerialNumber_internal, DiscoFisicoCorrente.SerialNumber)), _
                                                    (New XAttribute(ValueName_XML_ListaDischiFisici_DiscoFisico_Size_internal, DiscoFisicoCorrente.Size)) _
                                                                           ))

                Next
                MainXElement_Appoggio.Add(BranchDischiFisiciXElement_Appoggio)
            End If  '***** ListaDischiFisici_internal.Count > 0

            If ListaDischiLogici_internal.Count > 0 Then
                For Each DiscoLogicoCorrente As OggettoHardwareDiscoLogico In ListaDischiLogici_internal

                    ' Like the physical disks: DeviceID and Description use ToString, while Size
                    ' and FreeSpace are Long values that XAttribute turns into digits for
                    ' ParseLogicalDisksXElement to read back as Long.
                    BranchDischiLogiciXElement_Appoggio.Add(New XElement(NodeName_XML_ListaDischiLogici_DiscoLogico_internal, _
                                                    (New XAttribute(ValueName_XML_ListaDischiLogici_DiscoLogico_DeviceID_internal, DiscoLogicoCorrente.DeviceID.ToString)), _
                                                    (New XAttribute(ValueName_XML_ListaDischiLogici_DiscoLogico_Description_internal, DiscoLogicoCorrente.Description.ToString)), _
                                                    (New XAttribute(ValueName_XML_ListaDischiLogici_DiscoLogico_FileSystem_internal, DiscoLogicoCorrente.FileSystem)), _
                                                    (New XAttribute(ValueName_XML_ListaDischiLogici_DiscoLogico_Size_internal, DiscoLogicoCorrente.Size)), _
                                                    (New XAttribute(ValueName_XML_ListaDischiLogici_DiscoLogico_FreeSpace_internal, DiscoLogicoCorrente.FreeSpace)), _
                                                    (New XAttribute(ValueName_XML_ListaDischiLogici_DiscoLogico_ProviderName_internal, DiscoLogicoCorrente.ProviderName)), _
                                                    (New XAttribute(ValueName_XML_ListaDischiLogici_DiscoLogico_VolumeSerialNumber_internal, DiscoLogicoCorrente.VolumeSerialNumber)), _
                                                    (New XAttribute(ValueName_XML_ListaDischiLogici_DiscoLogico_VolumeName_internal, DiscoLogicoCorrente.VolumeName)) _
                                                                           ))

                Next
                MainXElement_Appoggio.Add(BranchDischiLogiciXElement_Appoggio)
            End If  '***** ListaDischiLogici_internal.Count > 0

            ' The tree is freshly built, so a caller can change or re-parent it without affecting
            ' this object.
            Return MainXElement_Appoggio

        End Get

    End Property

    ''' <summary>
    ''' Each section is looked up and parsed in its own Try, so a failing lookup affects only that
    ''' section. Sections are handled in this order: header, software, hardware, services,
    ''' administrators, interfaces, profiles, physical disks, logical disks. Parsed items are
    ''' appended to the existing lists, and ClearAll is not called first.
    ''' </summary>
    Public Function ParseMainXElement(ByVal MainXElement As XElement) As Boolean

        Dim WasExceptionError As Boolean = False


        ' All nine node flags are lowered first, so after this call they describe only the tree
        ' just given.
        IsPresent_XML_NODE_ObjectHeader_internal = False

        IsPresent_XML_NODE_ListaComponentiSoftware_internal = False
        IsPresent_XML_NODE_ListaComponentiHardware_internal = False
        IsPresent_XML_NODE_ListaProfiliLocali_internal = False
        IsPresent_XML_NODE_ListaDischiFisici_internal = False
        IsPresent_XML_NODE_ListaDischiLogici_internal = False
        IsPresent_XML_NODE_ListaServizi_internal = False
        IsPresent_XML_NODE_ListaInterfacce_internal = False
        IsPresent_XML_NODE_ListaAmministratoriLocali_internal = False

        '------------------ Try to get NODE "ObjectHeader" per estrarne gli attributi; if not, go ahead anyway
        Try
            ' Element returns the first direct child with that name, or Nothing. A missing header
            ' is not an error and leaves the flag lowered.
            NodoXMLObjectHeader_internal = MainXElement.Element(NodeName_XML_ObjectHeader_internal)
            If Not NodoXMLObjectHeader_internal Is Nothing Then
                ' The Boolean result of ParseObjectHeaderXElement is not checked. The header flag
                ' is raised even when some attributes were missing and their fields fell back to
                ' defaults.
                ParseObjectHeaderXElement(NodoXMLObjectHeader_internal)
                IsPresent_XML_NODE_ObjectHeader_internal = True
            End If
        Catch ex As Exception
            ' The header parser catches its own errors, so this branch runs only when the lookup
            ' itself throws. For example, a Nothing MainXElement throws NullReferenceException
            ' here.
            WasExceptionError = True
            NodoXMLObjectHeader_internal = Nothing
        End Try

        '------------------ Try to get NODE "ListaComponentiSoftware" (see if it is present)
        Try
            ' The list parsers also catch their own errors and their results are ignored. The node
            ' flag is raised whenever the branch exists, even if a bad item stopped the parser
            ' partway through.
            NodoXMLComponentiSoftware_internal = MainXElement.Element(NodeName_XML_ListaComponentiSoftware_internal)
            If Not NodoXMLComponentiSoftware_internal Is Nothing Then
                ParseSoftwareApplicationsXElement(NodoXMLComponentiSoftware_internal)
                IsPresent_XML_NODE_ListaComponentiSoftware_internal = True
            End If
        Catch ex As Exception
            WasExceptionError = True
            NodoXMLComponentiSoftware_internal = Nothing
        End Try


        '------------------ Try to get NODE "ListaComponentiHardware" (see if it is present)
        Try
            NodoXMLComponentiHardware_internal = MainXElement.Element(NodeName_XML_ListaComponentiHardware_internal)
            If Not NodoXMLComponentiHardware_internal Is Nothing Then
                ParseHardwareModulesXElement(NodoXMLComponentiHardware_internal)
                IsPresent_XML_NODE_ListaComponentiHardware_internal = True
            End If
        Catch ex As Exception
            WasExceptionError = True
            NodoXMLComponentiHardware_internal = Nothing
        End Try


        '------------------ Try to get NODE "ListaServizi" (see if it is present)
        Try
            NodoXMLServizi_internal = MainXElement.Element(NodeName_XML_ListaServizi_internal)
            If Not NodoXMLServizi_internal Is Nothing Then
                ParseServicesXElement(NodoXMLServizi_internal)
                IsPresent_XML_NODE_ListaServizi_internal = True
            End If
        Catch ex As Exception
            WasExceptionError = True
            NodoXMLServizi_internal = Nothing
        End Try

        '------------------ Try to get NODE "ListaAmministratoriLocali" (see if it is present)
        Try
            NodoXMLAmministratoriLocali_internal = MainXElement.Element(NodeName_XML_ListaAmministratoriLocali_internal)
            If Not NodoXMLAmministratoriLocali_internal Is Nothing Then
                ParseLocalAdministratorsXElement(NodoXMLAmministratoriLocali_internal)
                IsPresent_XML_NODE_ListaAmministratoriLocali_internal = True
            End If
        Catch ex As Exception
            WasExceptionError = True
            NodoXMLAmministratoriLocali_internal = Nothing
        End Try

        '------------------ Try to get NODE "ListaInterfacce" (see if it is present)
        Try
            NodoXMLInterfacce_internal = MainXElement.Element(NodeName_XML_ListaInterfacce_internal)
            If Not NodoXMLInterfacce_internal Is Nothing Then
                ParseNetworkInterfacesXElement(NodoXMLInterfacce_internal)
                IsPresent_XML_NODE_ListaInterfacce_internal = True
            End If
        Catch ex As Exception
            WasExceptionError = True
            NodoXMLInterfacce_internal = Nothing
        End Try

        '------------------ Try to get NODE "ListaProfiliLocali" (see if it is present)
        Try
            NodoXMLProfiliLocali_internal = MainXElement.Element(NodeName_XML_ListaProfiliLocali_internal)
            If Not NodoXMLProfiliLocali_internal Is Nothing Then
                ParseLocalProfilesXElement(NodoXMLProfiliLocali_internal)
                IsPresent_XML_NODE_ListaProfiliLocali_internal = True
            End If
        Catch ex As Exception
            WasExceptionError = True
            NodoXMLProfiliLocali_internal = Nothing
        End Try

        '------------------ Try to get NODE "ListaDischiFisici" (see if it is present)
        Try
            NodoXMLDischiFisici_internal = MainXElement.Element(NodeName_XML_ListaDischiFisici_internal)
            If Not NodoXMLDischiFisici_internal Is Nothing Then
                ParsePhysicalDisksXElement(NodoXMLDischiFisici_internal)
                IsPresent_XML_NODE_ListaDischiFisici_internal = True
            End If
        Catch ex As Exception
            WasExceptionError = True
            NodoXMLDischiFisici_internal = Nothing
        End Try

        '------------------ Try to get NODE "ListaDischiLogici" (see if it is present)
        Try
            NodoXMLDischiLogici_internal = MainXElement.Element(NodeName_XML_ListaDischiLogici_internal)
            If Not NodoXMLDischiLogici_internal Is Nothing Then
                ParseLogicalDisksXElement(NodoXMLDischiLogici_internal)
                IsPresent_XML_NODE_ListaDischiLogici_internal = True
            End If
        Catch ex As Exception
            WasExceptionError = True
            NodoXMLDischiLogici_internal = Nothing
        End Try


        ' False means that at least one section lookup threw. If MainXElement is Nothing, every
        ' lookup throws, so the result is False with all node flags lowered.
        If WasExceptionError = True Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Function ParseObjectHeaderXElement(ByVal ParameterObjectHeaderXElement As XElement) As Boolean

        ' Every header field is assigned below: either the attribute's value or its default.
        ' Values set earlier on this instance are therefore overwritten even when the tree lacks
        ' their attribute. One missing or unconvertible attribute makes the result False but does
        ' not stop the others from being read.
        Dim WasExceptionError As Boolean = False

        ' Only these flags are reset. The numeric language-code flag and the four LanleRixCon CPU
        ' flags keep their previous values, which still steer the LinguaSistemaOperativo, TipoCPU
        ' and VelocitàCPU getters. The header node flag is left to the caller.
        IsPresent_XML_NomeNetBIOS_internal = False
        IsPresent_XML_DataUltimaLogin_internal = False
        IsPresent_XML_LoginUtente_internal = False
        IsPresent_XML_NomeUtente_internal = False
        IsPresent_XML_DominioWorkgroup_internal = False
        IsPresent_XML_NomeSistemaOperativo_internal = False
        IsPresent_XML_VersioneSistemaOperativo_internal = False
        IsPresent_XML_ServicePackSistemaOperativo_internal = False
        IsPresent_XML_LinguaSistemaOperativo_internal = False
        IsPresent_XML_RAM_internal = False
        IsPresent_XML_NumeroCPU_internal = False
        IsPresent_XML_NumeroCore_internal = False
        IsPresent_XML_NumeroVCPU_internal = False
        IsPresent_XML_TipoCPU_internal = False
        IsPresent_XML_VelocitàCPU_internal = False
        IsPresent_XML_VersioneBIOS_internal = False
        IsPresent_XML_DataBIOS_internal = False
        IsPresent_XML_Matricola_internal = False
        IsPresent_XML_SerialNumber_internal = False
        IsPresent_XML_SerialNumber2_internal = False
        IsPresent_XML_UUID_internal = False
        IsPresent_XML_DescrizioneProduttoreRilevata_internal = False
        IsPresent_XML_DescrizioneModelloRilevata_internal = False
        IsPresent_XML_IMEI_internal = False
        IsPresent_XML_IMEI2_internal = False
        IsPresent_XML_PUK_internal = False
        IsPresent_XML_PIN_internal = False
        IsPresent_XML_MSISDN_internal = False
        IsPresent_XML_Note_internal = False

        '------------------ Get Attributes for NomeNetBIOS
        Try
            ' When the attribute is absent, Attribute returns Nothing and reading .Value throws
            ' NullReferenceException. The Catch then empties the field and leaves the flag
            ' lowered. An attribute that is present but empty still counts as present.
            NomeNetBIOS_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_NomeNetBIOS_internal).Value, String)
            IsPresent_XML_NomeNetBIOS_internal = True
        Catch ex As Exception
            WasExceptionError = True
            NomeNetBIOS_internal = ""
        End Try

        '------------------ Get Attributes for Data Ultima Login
        Try
            ' StringToDateTime does not throw for a wrong length; it returns the
            ' DATA_DUMMY_internal date, so the flag is raised. Only non-digit characters at the
            ' digit positions throw. That lands in the Catch and leaves the flag lowered.
            DataUltimaLogin_internal = StringToDateTime(CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_DataUltimaLogin_internal).Value, String))
            IsPresent_XML_DataUltimaLogin_internal = True
        Catch ex As Exception
            WasExceptionError = True
            DataUltimaLogin_internal = DATA_DUMMY_internal
        End Try

        '------------------ Get Attributes for Login Utente
        Try
            LoginUtente_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_LoginUtente_internal).Value, String)
            IsPresent_XML_LoginUtente_internal = True
        Catch ex As Exception
            WasExceptionError = True
            LoginUtente_internal = ""
        End Try

        '------------------ Get Attributes for Nome Utente
        Try
            NomeUtente_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_NomeUtente_internal).Value, String)
            IsPresent_XML_NomeUtente_internal = True
        Catch ex As Exception
            WasExceptionError = True
            NomeUtente_internal = ""
        End Try

        '------------------ Get Attributes for Dominio Workgroup
        Try
            DominioWorkGroup_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_DominioWorkgroup_internal).Value, String)
            IsPresent_XML_DominioWorkgroup_internal = True
        Catch ex As Exception
            WasExceptionError = True
            DominioWorkGroup_internal = ""
        End Try

        '------------------ Get Attributes for Nome del Sistema Operativo
        Try
            ' The three operating-system strings follow the same pattern: present means copied
            ' as-is and flagged, absent means "" and unflagged.
            NomeSistemaOperativo_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_NomeSistemaOperativo_internal).Value, String)
            IsPresent_XML_NomeSistemaOperativo_internal = True
        Catch ex As Exception
            WasExceptionError = True
            NomeSistemaOperativo_internal = ""
        End Try

        '------------------ Get Attributes for Versione del Sistema Operativo
        Try
            VersioneSistemaOperativo_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_VersioneSistemaOperativo_internal).Value, String)
            IsPresent_XML_VersioneSistemaOperativo_internal = True
        Catch ex As Exception
            WasExceptionError = True
            VersioneSistemaOperativo_internal = ""
        End Try

        '------------------ Get Attributes for ServicePack del Sistema Operativo
        Try
            ServicePackSistemaOperativo_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_ServicePackSistemaOperativo_internal).Value, String)
            IsPresent_XML_ServicePackSistemaOperativo_internal = True
        Catch ex As Exception
            WasExceptionError = True
            ServicePackSistemaOperativo_internal = ""
        End Try

        '------------------ Get Attributes for Lingua del Sistema Operativo
        Try
            ' The text goes into LinguaSistemaOperativo_internal only. What the getter returns
            ' still depends on the numeric-code flag.
            LinguaSistemaOperativo_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_LinguaSistemaOperativo_internal).Value, String)
            IsPresent_XML_LinguaSistemaOperativo_internal = True
        Catch ex As Exception
            WasExceptionError = True
            LinguaSistemaOperativo_internal = ""
        End Try

        '------------------ Get Attributes for RAM
        Try
            ' CType from String to Long accepts an integer string such as "8589934592". Text like
            ' "8 GB" throws InvalidCastException, and the Catch sets RAM to 0.
            RAM_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_RAM_internal).Value, Long)
            IsPresent_XML_RAM_internal = True
        Catch ex As Exception
            WasExceptionError = True
            RAM_internal = 0
        End Try

        '------------------ Get Attributes for NumeroCPU
        Try
            ' A value such as "40000" is outside Short and throws OverflowException. The count
            ' becomes 0 and its flag stays lowered.
            NumeroCPU_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_NumeroCPU_internal).Value, Short)
            IsPresent_XML_NumeroCPU_internal = True
        Catch ex As Exception
            WasExceptionError = True
            NumeroCPU_internal = 0
        End Try

        '------------------ Get Attributes for NumeroCore
        Try
            NumeroCore_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_NumeroCore_internal).Value, Short)
            IsPresent_XML_NumeroCore_internal = True
        Catch ex As Exception
            WasExceptionError = True
            NumeroCore_internal = 0
        End Try

        '------------------ Get Attributes for NumeroVCPU
        Try
            NumeroVCPU_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_NumeroVCPU_internal).Value, Short)
            IsPresent_XML_NumeroVCPU_internal = True
        Catch ex As Exception
            WasExceptionError = True
            NumeroVCPU_internal = 0
        End Try

        '------------------ Get Attributes for Tipo della CPU
        Try
            ' This fills TipoCPU_internal only. If a LanleRixCon CPU flag is still raised from
            ' earlier, the TipoCPU getter keeps returning the LanleRixCon value instead of the one
            ' just read.
            TipoCPU_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_TipoCPU_internal).Value, String)
            IsPresent_XML_TipoCPU_internal = True
        Catch ex As Exception
            WasExceptionError = True
            TipoCPU_internal = ""
        End Try

        '------------------ Get Attributes for Velocità della CPU
        Try
            ' This fills VelocitàCPU_internal only. Like TipoCPU, the VelocitàCPU getter prefers
            ' the LanleRixCon slots when their speed flags are raised.
            VelocitàCPU_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_VelocitàCPU_internal).Value, Short)
            IsPresent_XML_VelocitàCPU_internal = True
        Catch ex As Exception
            WasExceptionError = True
            VelocitàCPU_internal = 0
        End Try

        '------------------ Get Attributes for Versione del BIOS
        Try
            VersioneBIOS_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_VersioneBIOS_internal).Value, String)
            IsPresent_XML_VersioneBIOS_internal = True
        Catch ex As Exception
            WasExceptionError = True
            VersioneBIOS_internal = ""
        End Try

        '------------------ Get Attributes for Data del BIOS
        Try
            ' Same date handling as DataUltimaLogin: any string of 8, 12, 14 or 19 digits and
            ' separators gives a date or the DATA_DUMMY_internal fallback.
            DataBIOS_internal = StringToDateTime(CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_DataBIOS_internal).Value, String))
            IsPresent_XML_DataBIOS_internal = True
        Catch ex As Exception
            WasExceptionError = True
            DataBIOS_internal = DATA_DUMMY_internal
        End Try

        '------------------ Get Attributes for Matricola
        Try
            Matricola_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_Matricola_internal).Value, String)
            IsPresent_XML_Matricola_internal = True
        Catch ex As Exception
            WasExceptionError = True
            Matricola_internal = ""
        End Try

        '------------------ Get Attributes for S/N o M/N
        Try
            SerialNumber_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_SerialNumber_internal).Value, String)
            IsPresent_XML_SerialNumber_internal = True
        Catch ex As Exception
            WasExceptionError = True
            SerialNumber_internal = ""
        End Try

        '------------------ Get Attributes for S/N o M/N
        Try
            SerialNumber2_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_SerialNumber2_internal).Value, String)
            IsPresent_XML_SerialNumber2_internal = True
        Catch ex As Exception
            WasExceptionError = True
            SerialNumber2_internal = ""
        End Try

        '------------------ Get Attributes for UUID
        Try
            ' Guid text in the hyphenated form written by ObjectHeaderXElement parses back
            ' unchanged. Any text that is not a valid Guid throws FormatException and the field
            ' goes back to GUID_NULLO_internal.
            UUID_internal = New Guid(CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_UUID_internal).Value, String).ToString)
            IsPresent_XML_UUID_internal = True
        Catch ex As Exception
            WasExceptionError = True
            UUID_internal = GUID_NULLO_internal
        End Try

        '------------------ Get Attributes for DescrizioneProduttore
        Try
            ' This reads the attribute named DescrizioneProduttoreRilevata into the
            ' DescrizioneProduttore field. The model description below follows the same naming.
            DescrizioneProduttore_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_DescrizioneProduttoreRilevata_internal).Value, String)
            IsPresent_XML_DescrizioneProduttoreRilevata_internal = True
        Catch ex As Exception
            WasExceptionError = True
            DescrizioneProduttore_internal = ""
        End Try

        '------------------ Get Attributes for DescrizioneModello
        Try
            DescrizioneModello_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_DescrizioneModelloRilevata_internal).Value, String)
            IsPresent_XML_DescrizioneModelloRilevata_internal = True
        Catch ex As Exception
            WasExceptionError = True
            DescrizioneModello_internal = ""
        End Try

        '------------------ Get Attributes for IMEI
        Try
            IMEI_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_IMEI_internal).Value, String)
            IsPresent_XML_IMEI_internal = True
        Catch ex As Exception
            WasExceptionError = True
            IMEI_internal = ""
        End Try

        '------------------ Get Attributes for IMEI2
        Try
            IMEI2_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_IMEI2_internal).Value, String)
            IsPresent_XML_IMEI2_internal = True
        Catch ex As Exception
            WasExceptionError = True
            IMEI2_internal = ""
        End Try

        '------------------ Get Attributes for PUK
        Try
            PUK_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_PUK_internal).Value, String)
            IsPresent_XML_PUK_internal = True
        Catch ex As Exception
            WasExceptionError = True
            PUK_internal = ""
        End Try

        '------------------ Get Attributes for PIN
        Try
            PIN_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_PIN_internal).Value, String)
            IsPresent_XML_PIN_internal = True
        Catch ex As Exception
            WasExceptionError = True
            PIN_internal = ""
        End Try

        '------------------ Get Attributes for MSISDN
        Try
            MSISDN_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_MSISDN_internal).Value, String)
            IsPresent_XML_MSISDN_internal = True
        Catch ex As Exception
            WasExceptionError = True
            MSISDN_internal = ""
        End Try

        '------------------ Get Attributes for Note
        Try
            ' Note is read like the other strings. The caller raises the header node flag, because
            ' this method never touches it.
            Note_internal = CType(ParameterObjectHeaderXElement.Attribute(ValueName_XML_Note_internal).Value, String)
            IsPresent_XML_Note_internal = True
        Catch ex As Exception
            WasExceptionError = True
            Note_internal = ""
        End Try

        ' A header that had every attribute returns True. One missing or unconvertible attribute
        ' is enough for False.
        If WasExceptionError = True Then
            Return False
        Else
            Return True
        End If


    End Function

    ''' <summary>
    ''' Every child element is treated as a service, whatever its name. The whole loop sits in one
    ''' Try, so the first item that throws stops the loop. Items added before it stay in the list.
    ''' </summary>
    Public Function ParseServicesXElement(ByVal ParameterServicesNode As XElement) As Boolean

        '---------------Ciclo tutti gli elementi Servizio 

        Dim WasExceptionError As Boolean = False

        Try
            For Each CurrentServiceElement As XElement In ParameterServicesNode.Elements

                Dim NuovoServizioDemone As New OggettoHardwareServizioDemone

                ' The explicit String conversion of a missing XAttribute gives Nothing rather than
                ' throwing. An absent attribute therefore reaches the service object as Nothing.
                NuovoServizioDemone.ServiceName = CType(CurrentServiceElement.Attribute(ValueName_XML_ListaServizi_Servizio_ServiceName_internal), String)
                NuovoServizioDemone.DisplayName = CType(CurrentServiceElement.Attribute(ValueName_XML_ListaServizi_Servizio_DisplayName_internal), String)
                NuovoServizioDemone.StartMode = CType(CurrentServiceElement.Attribute(ValueName_XML_ListaServizi_Servizio_StartMode_internal), String)
                NuovoServizioDemone.StartName = CType(CurrentServiceElement.Attribute(ValueName_XML_ListaServizi_Servizio_StartName_internal), String)

                ' Appended, not merged. Parsing the same branch twice lists every service twice.
                AggiungiServizio(NuovoServizioDemone)

            Next
        Catch ex As Exception
            WasExceptionError = True
        End Try

        If WasExceptionError = True Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Components are appended in document order. Because the Try wraps the whole loop, one
    ''' component whose Boolean attributes cannot be read ends the parse there. For example, if the
    ''' third of five lacks Patch, the first two are kept, the rest are skipped, and the result is
    ''' False.
    ''' </summary>
    Public Function ParseSoftwareApplicationsXElement(ByVal ParameterSoftwareApplicationsNode As XElement) As Boolean

        '---------------Ciclo tutti gli elementi ComponenteSoftware nel NODE "ListaComponentiSoftware"

        Dim WasExceptionError As Boolean = False

        Try
            For Each CurrentComponentElement As XElement In ParameterSoftwareApplicationsNode.Elements

                Dim NuovoComponenteSoftware As New OggettoHardwareComponenteSoftware

                NuovoComponenteSoftware.SoftwareProvider = CType(CurrentComponentElement.Attribute(ValueName_XML_ListaComponentiSoftware_ComponenteSoftware_SoftwareProvider_internal), String)
                NuovoComponenteSoftware.Descrizione = CType(CurrentComponentElement.Attribute(ValueName_XML_ListaComponentiSoftware_ComponenteSoftware_Descrizione_internal), String)
                ' The XAttribute Boolean conversion lower-cases the text before converting, so
                ' "True" and "False" as written by MainXElement read back correctly. A missing
                ' attribute throws ArgumentNullException instead of giving a default.
                NuovoComponenteSoftware.Aggiornamento = CType(CurrentComponentElement.Attribute(ValueName_XML_ListaComponentiSoftware_ComponenteSoftware_Patch_internal), Boolean)
                NuovoComponenteSoftware.SystemComponent = CType(CurrentComponentElement.Attribute(ValueName_XML_ListaComponentiSoftware_ComponenteSoftware_SystemComponent_internal), Boolean)

                AggiungiComponenteSoftware(NuovoComponenteSoftware)

            Next
        Catch ex As Exception
            WasExceptionError = True
        End Try

        If WasExceptionError = True Then
            Return False
        Else
            Return True
        End If


    End Function

    Public Function ParseHardwareModulesXElement(ByVal ParameterHardwareModulesNode As XElement) As Boolean

        '---------------Ciclo tutti gli elementi ComponenteHardware nel NODE "ListaComponentiHardware"

        Dim WasExceptionError As Boolean = False

        Try
            ' Each child element becomes one hardware component with DriverClass and Descrizione.
            ' If either attribute is absent, Nothing is passed on rather than an exception.
            For Each CurrentComponentElement As XElement In ParameterHardwareModulesNode.Elements

                Dim NuovoComponenteHardware As New OggettoHardwareComponenteHardware

                NuovoComponenteHardware.DriverClass = CType(CurrentComponentElement.Attribute(ValueName_XML_ListaComponentiHardware_ComponenteHardware_DriverClass_internal), String)
                NuovoComponenteHardware.Descrizione = CType(CurrentComponentElement.Attribute(ValueName_XML_ListaComponentiHardware_ComponenteHardware_Descrizione_internal), String)

                AggiungiComponenteHardware(NuovoComponenteHardware)

            Next
        Catch ex As Exception
            WasExceptionError = True
        End Try

        If WasExceptionError = True Then
            Return False
        Else
            Return True
        End If


    End Function

    ''' <summary>
    ''' Each interface element gives one OggettoHardwareInterfaccia, built from Descrizione and
    ''' MACAddress with "" as the third argument. Each of its child elements is then added as an IP
    ''' address.
    ''' </summary>
    Public Function ParseNetworkInterfacesXElement(ByVal ParameterNetworkInterfacesNode As XElement) As Boolean

        '---------------Ciclo tutti gli elementi Interfaccia, estraendone per interfaccia tutti gl elementi IndirizzoIP

        Dim WasExceptionError As Boolean = False

        Try
            For Each CurrentNetworkInterfaceElement As XElement In ParameterNetworkInterfacesNode.Elements

                Dim NuovaInterfacciaLogica As New OggettoHardwareInterfaccia( _
                                                                    CType(CurrentNetworkInterfaceElement.Attribute(ValueName_XML_ListaInterfacce_Interfaccia_Descrizione_internal), String), _
                                                                    CType(CurrentNetworkInterfaceElement.Attribute(ValueName_XML_ListaInterfacce_Interfaccia_MACAddress_internal), String), _
                                                                    "")

                ' Every child element's text counts as an IP address, whatever the element's name.
                ' An interface with no children gets no addresses.
                For Each CurrentNetworkInterfaceIP As XElement In CurrentNetworkInterfaceElement.Elements

                    ' The text is wrapped in an OggettoHardwareInterfacciaIndirizzoIP, and its
                    ' IndirizzoIP is what AddIPAddress receives.
                    Dim NuovoIndirizzoIPInterfaccia As New OggettoHardwareInterfacciaIndirizzoIP(CurrentNetworkInterfaceIP.Value)
                    NuovaInterfacciaLogica.AddIPAddress(NuovoIndirizzoIPInterfaccia.IndirizzoIP)

                Next

                AggiungiInterfaccia(NuovaInterfacciaLogica)

            Next
        Catch ex As Exception
            WasExceptionError = True
        End Try

        If WasExceptionError = True Then
            Return False
        Else
            Return True
        End If


    End Function

    Public Function ParseLocalAdministratorsXElement(ByVal ParameterLocalAdministratorsNode As XElement) As Boolean

        '---------------Ciclo tutti gli elementi AmministratoreLocale nel NODE "ListaAmministratoriLocali"

        Dim WasExceptionError As Boolean = False

        Try
            For Each CurrentAdministratorElement As XElement In ParameterLocalAdministratorsNode.Elements

                ' The XML carries only domain and user name. Every administrator read here
                ' therefore gets
                ' TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_NON_AUTORIZZATO_RILEVATO and
                ' GUID_NULLO_internal for both Guid arguments, whatever was in place when it was
                ' written.
                Dim NuovoAmministratoreLocale As New OggettoHardwareAmministratoreLocale(TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_NON_AUTORIZZATO_RILEVATO, _
                                                        GUID_NULLO_internal, GUID_NULLO_internal, _
                                                        CType(CurrentAdministratorElement.Attribute(ValueName_XML_ListaAmministratoriLocali_AmministratoreLocale_NomeDominio_internal), String), _
                                                        CType(CurrentAdministratorElement.Attribute(ValueName_XML_ListaAmministratoriLocali_AmministratoreLocale_NomeUtente_internal), String))

                AggiungiAmministratoreLocale(NuovoAmministratoreLocale)

            Next
        Catch ex As Exception
            WasExceptionError = True
        End Try

        If WasExceptionError = True Then
            Return False
        Else
            Return True
        End If


    End Function

    Public Function ParseLocalProfilesXElement(ByVal ParameterLocalProfilesNode As XElement) As Boolean

        '---------------Ciclo tutti gli elementi ProfiloLocale nel NODE "ListaProfiliLocali"

        Dim WasExceptionError As Boolean = False

        Try
            ' Only NomeProfilo is read. A missing attribute yields Nothing for the profile instead
            ' of an exception.
            For Each CurrentProfileElement As XElement In ParameterLocalProfilesNode.Elements

                Dim NuovoProfiloLocale As New OggettoHardwareProfiloLocale()

                NuovoProfiloLocale.NomeProfilo = CType(CurrentProfileElement.Attribute(ValueName_XML_ListaProfiliLocali_ProfiloLocale_NomeProfilo_internal), String)

                AggiungiProfiloLocale(NuovoProfiloLocale)

            Next
        Catch ex As Exception
            WasExceptionError = True
        End Try

        If WasExceptionError = True Then
            Return False
        Else
            Return True
        End If


    End Function

    Public Function ParsePhysicalDisksXElement(ByVal ParameterPhysicalDisksNode As XElement) As Boolean

        '---------------Ciclo tutti gli elementi DiscoFisico nel NODE "ListaDischiFisici"

        Dim WasExceptionError As Boolean = False

        Try
            ' The eight string attributes give Nothing when absent. Size uses the XAttribute Long
            ' conversion, so a missing or non-integer Size throws and ends the loop at that disk.
            For Each CurrentPhysiucalDiskElement As XElement In ParameterPhysicalDisksNode.Elements

                Dim NuovoDiscoFisico As New OggettoHardwareDiscoFisico()

                NuovoDiscoFisico.DeviceID = CType(CurrentPhysiucalDiskElement.Attribute(ValueName_XML_ListaDischiFisici_DiscoFisico_DeviceID_internal), String)
                NuovoDiscoFisico.Caption = CType(CurrentPhysiucalDiskElement.Attribute(ValueName_XML_ListaDischiFisici_DiscoFisico_Caption_internal), String)

                NuovoDiscoFisico.InterfaceType = CType(CurrentPhysiucalDiskElement.Attribute(ValueName_XML_ListaDischiFisici_DiscoFisico_InterfaceType_internal), String)
                NuovoDiscoFisico.MediaType = CType(CurrentPhysiucalDiskElement.Attribute(ValueName_XML_ListaDischiFisici_DiscoFisico_MediaType_internal), String)
                NuovoDiscoFisico.FirmwareRevision = CType(CurrentPhysiucalDiskElement.Attribute(ValueName_XML_ListaDischiFisici_DiscoFisico_FirmwareRevision_internal), String)
                NuovoDiscoFisico.Manufacturer = CType(CurrentPhysiucalDiskElement.Attribute(ValueName_XML_ListaDischiFisici_DiscoFisico_Manufacturer_internal), String)
                NuovoDiscoFisico.Model = CType(CurrentPhysiucalDiskElement.Attribute(ValueName_XML_ListaDischiFisici_DiscoFisico_Model_internal), String)
                NuovoDiscoFisico.SerialNumber = CType(CurrentPhysiucalDiskElement.Attribute(ValueName_XML_ListaDischiFisici_DiscoFisico_SerialNumber_internal), String)
                ' Written by MainXElement as the disk's Long Size. A value beyond the Long range
                ' also ends the loop.
                NuovoDiscoFisico.Size = CType(CurrentPhysiucalDiskElement.Attribute(ValueName_XML_ListaDischiFisici_DiscoFisico_Size_internal), Long)

                AggiungiDiscoFisico(NuovoDiscoFisico)

            Next
        Catch ex As Exception
            WasExceptionError = True
        End Try

        If WasExceptionError = True Then
            Return False
        Else
            Return True
        End If


    End Function

    Public Function ParseLogicalDisksXElement(ByVal ParameterLogicalDisksNode As XElement) As Boolean

        '---------------Ciclo tutti gli elementi DiscoLogico nel NODE "ListaDischiLogici"

        Dim WasExceptionError As Boolean = False

        Try
            ' Size and FreeSpace are the Long conversions here. Either one missing stops the parse
            ' at that disk, while the six strings may be absent without stopping it.
            For Each CurrentLogicalDiskElement As XElement In ParameterLogicalDisksNode.Elements

                Dim NuovoDiscoLogico As New OggettoHardwareDiscoLogico()

                NuovoDiscoLogico.DeviceID = CType(CurrentLogicalDiskElement.Attribute(ValueName_XML_ListaDischiLogici_DiscoLogico_DeviceID_internal), String)
                NuovoDiscoLogico.Description = CType(CurrentLogicalDiskElement.Attribute(ValueName_XML_ListaDischiLogici_DiscoLogico_Description_internal), String)
                NuovoDiscoLogico.FileSystem = CType(CurrentLogicalDiskElement.Attribute(ValueName_XML_ListaDischiLogici_DiscoLogico_FileSystem_internal), String)
                NuovoDiscoLogico.Size = CType(CurrentLogicalDiskElement.Attribute(ValueName_XML_ListaDischiLogici_DiscoLogico_Size_internal), Long)
                NuovoDiscoLogico.FreeSpace = CType(CurrentLogicalDiskElement.Attribute(ValueName_XML_ListaDischiLogici_DiscoLogico_FreeSpace_internal), Long)
                NuovoDiscoLogico.ProviderName = CType(CurrentLogicalDiskElement.Attribute(ValueName_XML_ListaDischiLogici_DiscoLogico_ProviderName_internal), String)
                NuovoDiscoLogico.VolumeSerialNumber = CType(CurrentLogicalDiskElement.Attribute(ValueName_XML_ListaDischiLogici_DiscoLogico_VolumeSerialNumber_internal), String)
                NuovoDiscoLogico.VolumeName = CType(CurrentLogicalDiskElement.Attribute(ValueName_XML_ListaDischiLogici_DiscoLogico_VolumeName_internal), String)

                AggiungiDiscoLogico(NuovoDiscoLogico)

            Next
        Catch ex As Exception
            WasExceptionError = True
        End Try

        If WasExceptionError = True Then
            Return False
        Else
            Return True
        End If


    End Function

    Public ReadOnly Property ObjectHeaderXElement() As XElement

        Get

            ' Builds only the header element. MainXElement calls this when the header node flag is
            ' raised, and callers may also use it directly.
            Dim ObjectHeader As New XElement(NodeName_XML_ObjectHeader_internal)

            '----------------- Creation of XAttributes
            Dim AttributoNomeNetBIOS As New XAttribute(ValueName_XML_NomeNetBIOS_internal, "")
            Dim AttributoDataUltimaLogin As New XAttribute(ValueName_XML_DataUltimaLogin_internal, "")
            Dim AttributoLoginUtente As New XAttribute(ValueName_XML_LoginUtente_internal, "")
            Dim AttributoNomeUtente As New XAttribute(ValueName_XML_NomeUtente_internal, "")
            Dim AttributoDominioWorkGroup As New XAttribute(ValueName_XML_DominioWorkgroup_internal, "")
            Dim AttributoNomeSistemaOperativo As New XAttribute(ValueName_XML_NomeSistemaOperativo_internal, "")
            Dim AttributoVersioneSistemaOperativo As New XAttribute(ValueName_XML_VersioneSistemaOperativo_internal, "")
            Dim AttributoServicePackSistemaOperativo As New XAttribute(ValueName_XML_ServicePackSistemaOperativo_internal, "")
            Dim AttributoLinguaSistemaOperativo As New XAttribute(ValueName_XML_LinguaSistemaOperativo_internal, "")

            ' Numeric attributes start at "0" rather than "", so a failed conversion below still
            ' leaves a number that the reader can convert back.
            Dim AttributoRAM As New XAttribute(ValueName_XML_RAM_internal, "0")
            Dim AttributoNumeroCPU As New XAttribute(ValueName_XML_NumeroCPU_internal, "0")
            Dim AttributoNumeroCore As New XAttribute(ValueName_XML_NumeroCore_internal, "0")
            Dim AttributoNumeroVCPU As New XAttribute(ValueName_XML_NumeroVCPU_internal, "0")
            Dim AttributoTipoCPU As New XAttribute(ValueName_XML_TipoCPU_internal, "")
            Dim AttributoVelocitàCPU As New XAttribute(ValueName_XML_VelocitàCPU_internal, "0")

            Dim AttributoVersioneBIOS As New XAttribute(ValueName_XML_VersioneBIOS_internal, "")
            Dim AttributoDataBIOS As New XAttribute(ValueName_XML_DataBIOS_internal, "")
            Dim AttributoMatricola As New XAttribute(ValueName_XML_Matricola_internal, "")
            Dim AttributoSerialNumber As New XAttribute(ValueName_XML_SerialNumber_internal, "")
            Dim AttributoSerialNumber2 As New XAttribute(ValueName_XML_SerialNumber2_internal, "")
            Dim AttributoUUID As New XAttribute(ValueName_XML_UUID_internal, "")
            Dim AttributoDescrizioneProduttore As New XAttribute(ValueName_XML_DescrizioneProduttoreRilevata_internal, "")
            Dim AttributoDescrizioneModello As New XAttribute(ValueName_XML_DescrizioneModelloRilevata_internal, "")

            Dim AttributoIMEI As New XAttribute(ValueName_XML_IMEI_internal, "")
            Dim AttributoIMEI2 As New XAttribute(ValueName_XML_IMEI2_internal, "")
            Dim AttributoPUK As New XAttribute(ValueName_XML_PUK_internal, "")
            Dim AttributoPIN As New XAttribute(ValueName_XML_PIN_internal, "")
            Dim AttributoMSISDN As New XAttribute(ValueName_XML_MSISDN_internal, "")

            Dim AttributoNote As New XAttribute(ValueName_XML_Note_internal, "")


            '----------------- --------------------- Populate ObjectHeader Attributes

            If IsPresent_XML_NomeNetBIOS_internal = True Then
                ' Each block below follows one pattern. The value is set through FormatStringToXML
                ' inside a Try, the Catch falls back to a default, and the attribute is added
                ' either way once its flag is raised.
                Try
                    AttributoNomeNetBIOS.SetValue(FormatStringToXML(NomeNetBIOS))
                Catch ex As Exception
                    AttributoDataBIOS.SetValue("")
                End Try
                ObjectHeader.Add(AttributoNomeNetBIOS)
            End If

            If IsPresent_XML_DataUltimaLogin_internal = True Then
                Try
                    ' Each date part is padded on the left and cut to a fixed width. For example,
                    ' 4 July 2013 at 09:05:03 becomes "20130704090503", the 14-character form that
                    ' StringToDateTime reads.
                    AttributoDataUltimaLogin.SetValue(FormatStringToXML(Right("0000" & CType(DataUltimaLogin.Year, String), 4) & Right("00" & CType(DataUltimaLogin.Month, String), 2) & _
                                                            Right("00" & CType(DataUltimaLogin.Day, String), 2) & Right("00" & CType(DataUltimaLogin.Hour, String), 2) & _
                                                            Right("00" & CType(DataUltimaLogin.Minute, String), 2) & Right("00" & CType(DataUltimaLogin.Second, String), 2)))
                Catch ex As Exception
                    ' This fallback is also 14 digits. StringToDateTime reads it back as 1 January
                    ' 1800 at midnight.
                    AttributoDataUltimaLogin.SetValue("18000101000000")
                End Try
                ObjectHeader.Add(AttributoDataUltimaLogin)
            End If

            If IsPresent_XML_LoginUtente_internal = True Then
                Try
                    AttributoLoginUtente.SetValue(FormatStringToXML(LoginUtente))
                Catch ex As Exception
                    AttributoLoginUtente.SetValue("")
                End Try
                ObjectHeader.Add(AttributoLoginUtente)
            End If

            If IsPresent_XML_NomeUtente_internal = True Then
                Try
                    AttributoNomeUtente.SetValue(FormatStringToXML(NomeUtente))
                Catch ex As Exception
                    AttributoNomeUtente.SetValue("")
                End Try
                ObjectHeader.Add(AttributoNomeUtente)
            End If

            If IsPresent_XML_DominioWorkgroup_internal = True Then
                Try
                    ' The getter returns only the part before the first dot, in upper case. After
                    ' a round trip, "sales.lan" therefore comes back as "SALES".
                    AttributoDominioWorkGroup.SetValue(FormatStringToXML(DominioWorkgroup))
                Catch ex As Exception
                    AttributoDominioWorkGroup.SetValue("")
                End Try
                ObjectHeader.Add(AttributoDominioWorkGroup)
            End If

            If IsPresent_XML_NomeSistemaOperativo_internal = True Then
                Try
                    AttributoNomeSistemaOperativo.SetValue(FormatStringToXML(NomeSistemaOperativo))
                Catch ex As Exception
                    AttributoNomeSistemaOperativo.SetValue("")
                End Try
                ObjectHeader.Add(AttributoNomeSistemaOperativo)
            End If

            If IsPresent_XML_VersioneSistemaOperativo_internal = True Then
                Try
                    AttributoVersioneSistemaOperativo.SetValue(FormatStringToXML(VersioneSistemaOperativo))
                Catch ex As Exception
                    AttributoVersioneSistemaOperativo.SetValue("")
                End Try
                ObjectHeader.Add(AttributoVersioneSistemaOperativo)
            End If

            If IsPresent_XML_ServicePackSistemaOperativo_internal = True Then
                Try
                    AttributoServicePackSistemaOperativo.SetValue(FormatStringToXML(ServicePackSistemaOperativo))
                Catch ex As Exception
                    AttributoServicePackSistemaOperativo.SetValue("")
                End Try
                ObjectHeader.Add(AttributoServicePackSistemaOperativo)
            End If

            ' Either language flag is enough to write the attribute. With the numeric-code flag
            ' raised, the value written is the mapped name from
            ' LinguaSistemaOperativoDaCodiceNumerico, not the stored text.
            If IsPresent_XML_LinguaSistemaOperativo_internal = True Or IsPresent_XML_CodiceNumericoLinguasistemaOperativo_internal = True Then
                Try
                    AttributoLinguaSistemaOperativo.SetValue(FormatStringToXML(LinguaSistemaOperativo))
                Catch ex As Exception
                    AttributoLinguaSistemaOperativo.SetValue("")
                End Try
                ObjectHeader.Add(AttributoLinguaSistemaOperativo)
            End If

            If IsPresent_XML_RAM_internal = True Then
                Try
                    ' Long.ToString gives plain digits with an optional minus sign, which the
                    ' reader's CType to Long accepts.
                    AttributoRAM.SetValue(FormatStringToXML(RAM.ToString))
                Catch ex As Exception
                    AttributoRAM.SetValue("0")
                End Try
                ObjectHeader.Add(AttributoRAM)
            End If

            If IsPresent_XML_NumeroCPU_internal = True Then
                Try
                    AttributoNumeroCPU.SetValue(FormatStringToXML(NumeroCPU.ToString))
                Catch ex As Exception
                    AttributoNumeroCPU.SetValue("0")
                End Try
                ObjectHeader.Add(AttributoNumeroCPU)
            End If

            If IsPresent_XML_NumeroCore_internal = True Then
                Try
                    AttributoNumeroCore.SetValue(FormatStringToXML(NumeroCore.ToString))
                Catch ex As Exception
                    AttributoNumeroCore.SetValue("0")
                End Try
                ObjectHeader.Add(AttributoNumeroCore)
            End If

            If IsPresent_XML_NumeroVCPU_internal = True Then
                Try
                    AttributoNumeroVCPU.SetValue(FormatStringToXML(NumeroVCPU.ToString))
                Catch ex As Exception
                    AttributoNumeroVCPU.SetValue("0")
                End Try
                ObjectHeader.Add(AttributoNumeroVCPU)
            End If

            ' The type attribute is written if any of the three CPU sources was set, and its value
            ' is whatever the TipoCPU getter picks. Both LanleRixCon slots collapse into this one
            ' attribute, which a reader puts back into TipoCPU_internal only.
            If IsPresent_XML_TipoCPU_internal = True Or IsPresent_XML_TipoCPU1_LanleRixCon_internal = True Or IsPresent_XML_TipoCPU2_LanleRixCon_internal = True Then
                Try
                    AttributoTipoCPU.SetValue(FormatStringToXML(TipoCPU))
                Catch ex As Exception
                    AttributoTipoCPU.SetValue("")
                End Try
                ObjectHeader.Add(AttributoTipoCPU)
            End If

            If IsPresent_XML_VelocitàCPU_internal = True Or IsPresent_XML_VelocitàCPU1_LanleRixCon_internal = True Or IsPresent_XML_VelocitàCPU2_LanleRixCon_internal = True Then
                Try
                    ' The speed comes from the VelocitàCPU getter, so with a LanleRixCon speed
                    ' flag raised one of those slots is written instead of VelocitàCPU_internal.
                    AttributoVelocitàCPU.SetValue(FormatStringToXML(VelocitàCPU.ToString))
                Catch ex As Exception
                    AttributoVelocitàCPU.SetValue("0")
                End Try
                ObjectHeader.Add(AttributoVelocitàCPU)
            End If

            If IsPresent_XML_VersioneBIOS_internal = True Then
                Try
                    AttributoVersioneBIOS.SetValue(FormatStringToXML(VersioneBIOS))
                Catch ex As Exception
                    AttributoVersioneBIOS.SetValue("")
                End Try
                ObjectHeader.Add(AttributoVersioneBIOS)
            End If

            If IsPresent_XML_DataBIOS_internal = True Then
                Try
                    ' The same padded 14-digit layout as DataUltimaLogin. It reads
                    ' DataBIOS_internal directly, which gives the same value as the property.
                    AttributoDataBIOS.SetValue(FormatStringToXML(Right("0000" & CType(DataBIOS_internal.Year, String), 4) & Right("00" & CType(DataBIOS_internal.Month, String), 2) & _
                                                        Right("00" & CType(DataBIOS_internal.Day, String), 2) & Right("00" & CType(DataBIOS_internal.Hour, String), 2) & _
                                                        Right("00" & CType(DataBIOS_internal.Minute, String), 2) & Right("00" & CType(DataBIOS_internal.Second, String), 2)))
                Catch ex As Exception
                    AttributoDataBIOS.SetValue("18000101000000")
                End Try
                ObjectHeader.Add(AttributoDataBIOS)
            End If

            If IsPresent_XML_Matricola_internal = True Then
                Try
                    AttributoMatricola.SetValue(FormatStringToXML(Matricola))
                Catch ex As Exception
                    AttributoMatricola.SetValue("")
                End Try
                ObjectHeader.Add(AttributoMatricola)
            End If

            If IsPresent_XML_SerialNumber_internal = True Then
                Try
                    AttributoSerialNumber.SetValue(FormatStringToXML(SerialNumber))
                Catch ex As Exception
                    AttributoSerialNumber.SetValue("")
                End Try
                ObjectHeader.Add(AttributoSerialNumber)
            End If

            If IsPresent_XML_SerialNumber2_internal = True Then
                Try
                    AttributoSerialNumber2.SetValue(FormatStringToXML(SerialNumber2))
                Catch ex As Exception
                    AttributoSerialNumber2.SetValue("")
                End Try
                ObjectHeader.Add(AttributoSerialNumber2)
            End If

            If IsPresent_XML_UUID_internal = True Then
                Try
                    ' Guid.ToString gives the 36-character hyphenated form, which New Guid in the
                    ' header parser accepts.
                    AttributoUUID.SetValue(FormatStringToXML(UUID.ToString))
                Catch ex As Exception
                    AttributoUUID.SetValue("")
                End Try
                ObjectHeader.Add(AttributoUUID)
            End If

            If IsPresent_XML_DescrizioneProduttoreRilevata_internal = True Then
                Try
                    AttributoDescrizioneProduttore.SetValue(FormatStringToXML(DescrizioneProduttore))
                Catch ex As Exception
                    AttributoDescrizioneProduttore.SetValue("")
                End Try
                ObjectHeader.Add(AttributoDescrizioneProduttore)
            End If

            If IsPresent_XML_DescrizioneModelloRilevata_internal = True Then
                Try
                    AttributoDescrizioneModello.SetValue(FormatStringToXML(DescrizioneModello))
                Catch ex As Exception
                    AttributoDescrizioneModello.SetValue("")
                End Try
                ObjectHeader.Add(AttributoDescrizioneModello)
            End If

            If IsPresent_XML_IMEI_internal = True Then
                Try
                    AttributoIMEI.SetValue(FormatStringToXML(IMEI))
                Catch ex As Exception
                    AttributoIMEI.SetValue("")
                End Try
                ObjectHeader.Add(AttributoIMEI)
            End If

            If IsPresent_XML_IMEI2_internal = True Then
                Try
                    AttributoIMEI2.SetValue(FormatStringToXML(IMEI2))
                Catch ex As Exception
                    AttributoIMEI2.SetValue("")
                End Try
                ObjectHeader.Add(AttributoIMEI2)
            End If

            If IsPresent_XML_PUK_internal = True Then
                Try
                    AttributoPUK.SetValue(FormatStringToXML(PUK))
                Catch ex As Exception
                    AttributoPUK.SetValue("")
                End Try
                ObjectHeader.Add(AttributoPUK)
            End If

            If IsPresent_XML_PIN_internal = True Then
                Try
                    AttributoPIN.SetValue(FormatStringToXML(PIN))
                Catch ex As Exception
                    AttributoPIN.SetValue("")
                End Try
                ObjectHeader.Add(AttributoPIN)
            End If

            If IsPresent_XML_MSISDN_internal = True Then
                Try
                    AttributoMSISDN.SetValue(FormatStringToXML(MSISDN))
                Catch ex As Exception
                    AttributoMSISDN.SetValue("")
                End Try
                ObjectHeader.Add(AttributoMSISDN)
            End If

            If IsPresent_XML_Note_internal = True Then
                Try
                    ' Written only when the Note flag is raised. MainXElement also needs the
                    ' header node flag, which Note's setter does not raise.
                    AttributoNote.SetValue(FormatStringToXML(Note))
                Catch ex As Exception
                    AttributoNote.SetValue("")
                End Try
                ObjectHeader.Add(AttributoNote)
            End If

            ' The attributes appear in the fixed order of the blocks above, not in the order the
            ' values were set.
            Return ObjectHeader

        End Get

    End Property

    ''' <summary>
    ''' Builds the interface list on its own. Unlike MainXElement, it returns the list node even
    ''' when there are no interfaces, and it leaves out any interface whose Description or
    ''' MACAddress could not be set.
    ''' </summary>
    Public ReadOnly Property InterfacceXElement() As XElement

        Get

            Dim NodoInterfacce As New XElement(NodeName_XML_ListaInterfacce_internal)
            Dim SchedaIncompleta As Boolean = False

            For Each InterfacceIterator As OggettoHardwareInterfaccia In ListaInterfacce_internal

                Dim Interfacce As New XElement(NodeName_XML_ListaInterfacce_Interfaccia_internal)

                Dim Description As New XAttribute(ValueName_XML_ListaInterfacce_Interfaccia_Descrizione_internal, "")
                Dim MACAddress As New XAttribute(ValueName_XML_ListaInterfacce_Interfaccia_MACAddress_internal, "")
                ' The incomplete marker is reset for each interface, so one bad interface does not
                ' cause later ones to be skipped.
                SchedaIncompleta = False

                Try
                    Description.SetValue(FormatStringToXML(InterfacceIterator.Description))
                Catch ex As Exception
                    SchedaIncompleta = True
                End Try
                Try
                    MACAddress.SetValue(FormatStringToXML(InterfacceIterator.MACAddress))
                Catch ex As Exception
                    SchedaIncompleta = True
                End Try

                ' A skipped interface loses its IP addresses too. The IP values are set outside
                ' any Try, so an error there propagates out of the getter instead of skipping the
                ' interface.
                If SchedaIncompleta = False Then
                    Interfacce.Add(Description)
                    Interfacce.Add(MACAddress)

                    For Each IpAddresIterator As OggettoHardwareInterfacciaIndirizzoIP In InterfacceIterator.ListaIndirizziIP
                        Dim NuovoIndirizzoIP As New XElement(NodeName_XML_ListaInterfacce_Interfaccia_IndirizzoIP_internal)
                        NuovoIndirizzoIP.Value = FormatStringToXML(IpAddresIterator.IndirizzoIP)
                        Interfacce.Add(NuovoIndirizzoIP)
                    Next

                    NodoInterfacce.Add(Interfacce)
                End If
            Next

            Return NodoInterfacce

        End Get

    End Property

    ''' <summary>
    ''' Same approach as InterfacceXElement: an administrator is written only if both NomeDominio
    ''' and NomeUtente could be set, and an empty list still gives an empty node.
    ''' </summary>
    Public ReadOnly Property AmministratoriLocaliXElement() As XElement

        Get

            Dim NodoAmministratoriLocali As New XElement(NodeName_XML_ListaAmministratoriLocali_internal)
            Dim AmministratoreIncompleto As Boolean = False

            For Each AmministratoriLocaliIterator As OggettoHardwareAmministratoreLocale In ListaAmministratoriLocali_internal

                Dim AmministratoriLocali As New XElement(NodeName_XML_ListaAmministratoriLocali_AmministratoreLocale_internal)

                Dim NomeDominio As New XAttribute(ValueName_XML_ListaAmministratoriLocali_AmministratoreLocale_NomeDominio_internal, "")
                Dim NomeUtente As New XAttribute(ValueName_XML_ListaAmministratoriLocali_AmministratoreLocale_NomeUtente_internal, "")
                AmministratoreIncompleto = False

                Try
                    NomeDominio.SetValue(FormatStringToXML(AmministratoriLocaliIterator.NomeDominio))
                Catch ex As Exception
                    AmministratoreIncompleto = True
                End Try
                Try
                    NomeUtente.SetValue(FormatStringToXML(AmministratoriLocaliIterator.NomeUtente))
                Catch ex As Exception
                    AmministratoreIncompleto = True
                End Try

                If AmministratoreIncompleto = False Then
                    AmministratoriLocali.Add(NomeDominio)
                    AmministratoriLocali.Add(NomeUtente)

                    NodoAmministratoriLocali.Add(AmministratoriLocali)
                End If
            Next

            Return NodoAmministratoriLocali

        End Get

    End Property

    ''' <summary>
    ''' A hardware component is written only when both DriverClass and Descrizione could be set. The
    ''' list node is returned even when the list is empty.
    ''' </summary>
    Public ReadOnly Property ComponentiHardwareXElement() As XElement

        Get

            Dim NodoComponentiHardware As New XElement(NodeName_XML_ListaComponentiHardware_internal)
            Dim ComponenteIncompleto As Boolean = False

            For Each ComponentiHardwareIterator As OggettoHardwareComponenteHardware In ListaComponentiHardware_internal

                Dim ComponentiHardware As New XElement(NodeName_XML_ListaComponentiHardware_ComponenteHardware_internal)

                Dim DriverClass As New XAttribute(ValueName_XML_ListaComponentiHardware_ComponenteHardware_DriverClass_internal, "")
                Dim Descrizione As New XAttribute(ValueName_XML_ListaComponentiHardware_ComponenteHardware_Descrizione_internal, "")
                ComponenteIncompleto = False

                Try
                    DriverClass.SetValue(FormatStringToXML(ComponentiHardwareIterator.DriverClass))
                Catch ex As Exception
                    ComponenteIncompleto = True
                End Try
                Try
                    Descrizione.SetValue(FormatStringToXML(ComponentiHardwareIterator.Descrizione))
                Catch ex As Exception
                    ComponenteIncompleto = True
                End Try

                If ComponenteIncompleto = False Then
                    ComponentiHardware.Add(DriverClass)
                    ComponentiHardware.Add(Descrizione)

                    NodoComponentiHardware.Add(ComponentiHardware)
                End If

            Next

            Return NodoComponentiHardware

        End Get

    End Property

    ''' <summary>
    ''' A component is skipped if any of its four values fails. The Boolean values become "True" or
    ''' "False" through CType to String, which the reader's Boolean conversion accepts.
    ''' </summary>
    Public ReadOnly Property ComponentiSoftwareXElement() As XElement

        Get

            Dim NodoComponentiSoftware As New XElement(NodeName_XML_ListaComponentiSoftware_internal)
            Dim ComponenteIncompleto As Boolean = False

            For Each ComponentiSoftwareIterator As OggettoHardwareComponenteSoftware In ListaComponentiSoftware_internal

                Dim ComponentiSoftware As New XElement(NodeName_XML_ListaComponentiSoftware_ComponenteSoftware_internal)

                Dim SoftwareProvider As New XAttribute(ValueName_XML_ListaComponentiSoftware_ComponenteSoftware_SoftwareProvider_internal, "")
                Dim Descrizione As New XAttribute(ValueName_XML_ListaComponentiSoftware_ComponenteSoftware_Descrizione_internal, "")
                ' Patch and SystemComponent start from Boolean False, which XAttribute stores as
                ' "false" until SetValue replaces it.
                Dim Patch As New XAttribute(ValueName_XML_ListaComponentiSoftware_ComponenteSoftware_Patch_internal, False)
                Dim SystemComponent As New XAttribute(ValueName_XML_ListaComponentiSoftware_ComponenteSoftware_SystemComponent_internal, False)
                ComponenteIncompleto = False

                Try
                    SoftwareProvider.SetValue(FormatStringToXML(ComponentiSoftwareIterator.SoftwareProvider))
                Catch ex As Exception
                    ComponenteIncompleto = True
                End Try
                Try
                    Descrizione.SetValue(FormatStringToXML(ComponentiSoftwareIterator.Descrizione))
                Catch ex As Exception
                    ComponenteIncompleto = True
                End Try
                Try
                    Patch.SetValue(FormatStringToXML(CType(ComponentiSoftwareIterator.Aggiornamento, String)))
                Catch ex As Exception
                    ComponenteIncompleto = True
                End Try
                Try
                    SystemComponent.SetValue(FormatStringToXML(CType(ComponentiSoftwareIterator.SystemComponent, String)))
                Catch ex As Exception
                    ComponenteIncompleto = True
                End Try

                If ComponenteIncompleto = False Then
                    ComponentiSoftware.Add(SoftwareProvider)
                    ComponentiSoftware.Add(Descrizione)
                    ComponentiSoftware.Add(Patch)
                    ComponentiSoftware.Add(SystemComponent)

                    NodoComponentiSoftware.Add(ComponentiSoftware)
                End If

            Next

            Return NodoComponentiSoftware

        End Get

    End Property

    ''' <summary>
    ''' All four service values must be set for a service to be written. As in the other list
    ''' getters, a failure drops the whole service and later services still go through.
    ''' </summary>
    Public ReadOnly Property ServiziXElement() As XElement

        Get

            Dim NodoServizi As New XElement(NodeName_XML_ListaServizi_internal)
            Dim ServizioIncompleto As Boolean = False

            For Each ServiziIterator As OggettoHardwareServizioDemone In ListaServiziDemoni_internal

                Dim Servizi As New XElement(NodeName_XML_ListaServizi_Servizio_internal)

                Dim ServiceName As New XAttribute(ValueName_XML_ListaServizi_Servizio_ServiceName_internal, "")
                Dim DisplayName As New XAttribute(ValueName_XML_ListaServizi_Servizio_DisplayName_internal, "")
                Dim StartMode As New XAttribute(ValueName_XML_ListaServizi_Servizio_StartMode_internal, "")
                Dim StartName As New XAttribute(ValueName_XML_ListaServizi_Servizio_StartName_internal, "")
                ServizioIncompleto = False

                Try
                    ServiceName.SetValue(FormatStringToXML(ServiziIterator.ServiceName))
                Catch ex As Exception
                    ServizioIncompleto = True
                End Try
                Try
                    DisplayName.SetValue(FormatStringToXML(ServiziIterator.DisplayName))
                Catch ex As Exception
                    ServizioIncompleto = True
                End Try
                Try
                    StartMode.SetValue(FormatStringToXML(ServiziIterator.StartMode))
                Catch ex As Exception
                    ServizioIncompleto = True
                End Try
                Try
                    StartName.SetValue(FormatStringToXML(ServiziIterator.StartName))
                Catch ex As Exception
                    ServizioIncompleto = True
                End Try

                If ServizioIncompleto = False Then
                    Servizi.Add(ServiceName)
                    Servizi.Add(DisplayName)
                    Servizi.Add(StartMode)
                    Servizi.Add(StartName)

                    NodoServizi.Add(Servizi)
                End If

            Next

            Return NodoServizi

        End Get

    End Property

    ''' <summary>
    ''' A profile has only NomeProfilo. If setting it fails, the profile is left out.
    ''' </summary>
    Public ReadOnly Property ProfiliLocaliXElement() As XElement

        Get

            Dim NodoProfiliLocali As New XElement(NodeName_XML_ListaProfiliLocali_internal)
            Dim ProfiloIncompleto As Boolean = False

            For Each ProfiliLocaliIterator As OggettoHardwareProfiloLocale In ListaProfiliLocali_internal

                Dim ProfiliLocali As New XElement(NodeName_XML_ListaProfiliLocali_ProfiloLocale_internal)

                Dim NomeProfilo As New XAttribute(ValueName_XML_ListaProfiliLocali_ProfiloLocale_NomeProfilo_internal, "")
                ProfiloIncompleto = False

                Try
                    NomeProfilo.SetValue(FormatStringToXML(ProfiliLocaliIterator.NomeProfilo))
                Catch ex As Exception
                    ProfiloIncompleto = True
                End Try

                If ProfiloIncompleto = False Then
                    ProfiliLocali.Add(NomeProfilo)

                    NodoProfiliLocali.Add(ProfiliLocali)
                End If

            Next

            Return NodoProfiliLocali

        End Get

    End Property

    ''' <summary>
    ''' All nine values must succeed for a disk to appear. Size begins as the number 0 and is
    ''' replaced by the disk's Long Size turned into a String.
    ''' </summary>
    Public ReadOnly Property DischiFisiciXElement() As XElement

        Get

            Dim NodoDischiFisici As New XElement(NodeName_XML_ListaDischiFisici_internal)
            Dim DiscoIncompleto As Boolean = False

            For Each DischiFisiciIterator As OggettoHardwareDiscoFisico In ListaDischiFisici_internal

                Dim DischiFisici As New XElement(NodeName_XML_ListaDischiFisici_DiscoFisico_internal)

                Dim DeviceID As New XAttribute(ValueName_XML_ListaDischiFisici_DiscoFisico_DeviceID_internal, "")
                Dim Caption As New XAttribute(ValueName_XML_ListaDischiFisici_DiscoFisico_Caption_internal, "")
                Dim InterfaceType As New XAttribute(ValueName_XML_ListaDischiFisici_DiscoFisico_InterfaceType_internal, "")
                Dim MediaType As New XAttribute(ValueName_XML_ListaDischiFisici_DiscoFisico_MediaType_internal, "")
                Dim FirmwareRevision As New XAttribute(ValueName_XML_ListaDischiFisici_DiscoFisico_FirmwareRevision_internal, "")
                Dim Manufacturer As New XAttribute(ValueName_XML_ListaDischiFisici_DiscoFisico_Manufacturer_internal, "")
                Dim Model As New XAttribute(ValueName_XML_ListaDischiFisici_DiscoFisico_Model_internal, "")
                Dim SerialNumber As New XAttribute(ValueName_XML_ListaDischiFisici_DiscoFisico_SerialNumber_internal, "")
                Dim Size As New XAttribute(ValueName_XML_ListaDischiFisici_DiscoFisico_Size_internal, 0)
                DiscoIncompleto = False

                Try
                    DeviceID.SetValue(FormatStringToXML(DischiFisiciIterator.DeviceID))
                Catch ex As Exception
                    DiscoIncompleto = True
                End Try
                Try
                    Caption.SetValue(FormatStringToXML(DischiFisiciIterator.Caption))
                Catch ex As Exception
                    DiscoIncompleto = True
                End Try

                Try
                    InterfaceType.SetValue(FormatStringToXML(DischiFisiciIterator.InterfaceType))
                Catch ex As Exception
                    DiscoIncompleto = True
                End Try
                Try
                    MediaType.SetValue(FormatStringToXML(DischiFisiciIterator.MediaType))
                Catch ex As Exception
                    DiscoIncompleto = True
                End Try
                Try
                    FirmwareRevision.SetValue(FormatStringToXML(DischiFisiciIterator.FirmwareRevision))
                Catch ex As Exception
                    DiscoIncompleto = True
                End Try
                Try
                    Manufacturer.SetValue(FormatStringToXML(DischiFisiciIterator.Manufacturer))
                Catch ex As Exception
                    DiscoIncompleto = True
                End Try
                Try
                    Model.SetValue(FormatStringToXML(DischiFisiciIterator.Model))
                Catch ex As Exception
                    DiscoIncompleto = True
                End Try
                Try
                    SerialNumber.SetValue(FormatStringToXML(DischiFisiciIterator.SerialNumber))
                Catch ex As Exception
                    DiscoIncompleto = True
                End Try
                Try
                    Size.SetValue(FormatStringToXML(CType(DischiFisiciIterator.Size, String)))
                Catch ex As Exception
                    DiscoIncompleto = True
                End Try


                If DiscoIncompleto = False Then
                    DischiFisici.Add(DeviceID)
                    DischiFisici.Add(Caption)
                    DischiFisici.Add(InterfaceType)
                    DischiFisici.Add(MediaType)
                    DischiFisici.Add(FirmwareRevision)
                    DischiFisici.Add(Manufacturer)
                    DischiFisici.Add(Model)
                    DischiFisici.Add(SerialNumber)
                    DischiFisici.Add(Size)
                    NodoDischiFisici.Add(DischiFisici)
                End If

            Next

            Return NodoDischiFisici

        End Get

    End Property

    ''' <summary>
    ''' The logical-disk counterpart has eight values. Size and FreeSpace are Long values turned
    ''' into strings, and a failure on any value drops the disk.
    ''' </summary>
    Public ReadOnly Property DischiLogiciXElement() As XElement

        Get

            Dim NodoDischiLogici As New XElement(NodeName_XML_ListaDischiLogici_internal)
            Dim DiscoIncompleto As Boolean = False

            For Each DischiLogiciIterator As OggettoHardwareDiscoLogico In ListaDischiLogici_internal

                Dim DischiLogici As New XElement(NodeName_XML_ListaDischiLogici_DiscoLogico_internal)

                Dim DeviceID As New XAttribute(ValueName_XML_ListaDischiLogici_DiscoLogico_DeviceID_internal, "")
                Dim Description As New XAttribute(ValueName_XML_ListaDischiLogici_DiscoLogico_Description_internal, "")
                Dim FileSystem As New XAttribute(ValueName_XML_ListaDischiLogici_DiscoLogico_FileSystem_internal, "")
                Dim Size As New XAttribute(ValueName_XML_ListaDischiLogici_DiscoLogico_Size_internal, 0)
                Dim FreeSpace As New XAttribute(ValueName_XML_ListaDischiLogici_DiscoLogico_FreeSpace_internal, 0)
                Dim ProviderName As New XAttribute(ValueName_XML_ListaDischiLogici_DiscoLogico_ProviderName_internal, "")
                Dim VolumeSerialNumber As New XAttribute(ValueName_XML_ListaDischiLogici_DiscoLogico_VolumeSerialNumber_internal, "")
                Dim VolumeName As New XAttribute(ValueName_XML_ListaDischiLogici_DiscoLogico_VolumeName_internal, "")
                DiscoIncompleto = False

                Try
                    DeviceID.SetValue(FormatStringToXML(DischiLogiciIterator.DeviceID))
                Catch ex As Exception
                    DiscoIncompleto = True
                End Try
                Try
                    Description.SetValue(FormatStringToXML(DischiLogiciIterator.Description))
                Catch ex As Exception
                    DiscoIncompleto = True
                End Try

                Try
                    FileSystem.SetValue(FormatStringToXML(DischiLogiciIterator.FileSystem))
                Catch ex As Exception
                    DiscoIncompleto = True
                End Try
                Try
                    Size.SetValue(FormatStringToXML(CType(DischiLogiciIterator.Size, String)))
                Catch ex As Exception
                    DiscoIncompleto = True
                End Try
                Try
                    FreeSpace.SetValue(FormatStringToXML(CType(DischiLogiciIterator.FreeSpace, String)))
                Catch ex As Exception
                    DiscoIncompleto = True
                End Try
                Try
                    ProviderName.SetValue(FormatStringToXML(DischiLogiciIterator.ProviderName))
                Catch ex As Exception
                    DiscoIncompleto = True
                End Try
                Try
                    VolumeSerialNumber.SetValue(FormatStringToXML(DischiLogiciIterator.VolumeSerialNumber))
                Catch ex As Exception
                    DiscoIncompleto = True
                End Try
                Try
                    VolumeName.SetValue(FormatStringToXML(DischiLogiciIterator.VolumeName))
                Catch ex As Exception
                    DiscoIncompleto = True
                End Try


                If DiscoIncompleto = False Then
                    DischiLogici.Add(DeviceID)
                    DischiLogici.Add(Description)
                    DischiLogici.Add(FileSystem)
                    DischiLogici.Add(Size)
                    DischiLogici.Add(FreeSpace)
                    DischiLogici.Add(ProviderName)
                    DischiLogici.Add(VolumeSerialNumber)
                    DischiLogici.Add(VolumeName)
                    NodoDischiLogici.Add(DischiLogici)
                End If

            Next

            Return NodoDischiLogici

        End Get

    End Property


    ''' <summary>
    ''' Maps CodiceNumericoLinguaSistemaOperativo_internal to an English language name. Several
    ''' codes share one name, so for example 1040 and 2064 both give "Italian", and 2057 gives
    ''' "English". Any code not listed, including the default 0, gives "Unknown". Adding a code
    ''' means adding it to the right Case list.
    ''' </summary>
    Public Function LinguaSistemaOperativoDaCodiceNumerico() As String


        Dim Retvar As String = ""

        Select Case CodiceNumericoLinguaSistemaOperativo_internal
            Case 1078 : Retvar = "Afrikaans"
            Case 1052 : Retvar = "Albanian"
            Case 1025, 2049, 3073, 4097, 5121, 6145, 7169, 8193, 9217, 10241, 11265, 12289, 13313, 14337, 15361, 16385 : Retvar = "Arabic"
            Case 1067 : Retvar = "Armenian"
            Case 1068, 2092 : Retvar = "Azeri"
            Case 1069 : Retvar = "Basque"
            Case 1059 : Retvar = "Belarusian"
            Case 1026 : Retvar = "Bulgarian"
            Case 1027 : Retvar = "Catalan"
            Case 1028, 2052, 3076, 4100, 5124 : Retvar = "Chinese"
            Case 1050 : Retvar = "Croatian"
            Case 1029 : Retvar = "Czech"
            Case 1030 : Retvar = "Danish"
            Case 1125 : Retvar = "Divehi"
            Case 1043, 2067 : Retvar = "Dutch"
            Case 1033, 2057, 3081, 4105, 5129, 6153, 7177, 8201, 9225, 10249, 11273, 12297, 13321 : Retvar = "English"
            Case 1061 : Retvar = "Estonian"
            Case 1080 : Retvar = "Faroese"
            Case 1065 : Retvar = "Farsi"
            Case 1035 : Retvar = "Finnish"
            Case 1036, 2060, 3084, 4108, 5132, 6156 : Retvar = "French"
            Case 1071 : Retvar = "Macedonian"
            Case 1110 : Retvar = "Galician"
            Case 1079 : Retvar = "Georgian"
            Case 1031, 2055, 3079, 4103, 5127 : Retvar = "German"
            Case 1032 : Retvar = "Greek"
            Case 1095 : Retvar = "Gujarati"
            Case 1037 : Retvar = "Hebrew"
            Case 1081 : Retvar = "Hindi"
            Case 1038 : Retvar = "Hungarian"
            Case 1039 : Retvar = "Icelandic"
            Case 1057 : Retvar = "Indonesian"
            Case 1040, 2064 : Retvar = "Italian"
            Case 1041 : Retvar = "Japanese"
            Case 1099 : Retvar = "Kannada"
            Case 1087 : Retvar = "Kazakh"
            Case 1111 : Retvar = "Konkani"
            Case 1042 : Retvar = "Korean"
            Case 1088 : Retvar = "Kyrgyz"
            Case 1062 : Retvar = "Latvian"
            Case 1063 : Retvar = "Lithuanian"
            Case 1086, 2110 : Retvar = "Malay"
            Case 1102 : Retvar = "Marathi"
            Case 1104 : Retvar = "Mongolian"
            Case 1044, 2068 : Retvar = "Norvegian"
            Case 1045 : Retvar = "Polish"
            Case 1046, 2070 : Retvar = "Portuguese"
            Case 1094 : Retvar = "Punjabi"
            Case 1048 : Retvar = "Romanian"
            Case 1049 : Retvar = "Russian"
            Case 1103 : Retvar = "Sanskrit"
            Case 2074, 3098 : Retvar = "Serbian"
            Case 1051 : Retvar = "Slovak"
            Case 1060 : Retvar = "Slovenian"
            Case 1034, 2058, 3082, 4106, 5130, 6154, 7178, 8202, 9226, 10250, 11274, 12298, 13322, 14346, 15370, 16394, 17418, 18442, 19466, 20490 : Retvar = "Spanish"
            Case 1089 : Retvar = "Swahili"
            Case 1053, 2077 : Retvar = "Swedish"
            Case 1114 : Retvar = "Syriac"
            Case 1097 : Retvar = "Tamil"
            Case 1092 : Retvar = "Tatar"
            Case 1098 : Retvar = "Telugu"
            Case 1054 : Retvar = "Thai"
            Case 1055 : Retvar = "Turkish"
            Case 1058 : Retvar = "Ukrainian"
            Case 1056 : Retvar = "Urdu"
            Case 1091, 2115 : Retvar = "Uzbek"
            Case 1066 : Retvar = "Vietnamese"
            Case Else : Retvar = "Unknown"

        End Select

        Return Retvar

    End Function

    ''' <summary>
    ''' Keeps every character except the plain space. For example, "00 1A 2B" becomes "001A2B",
    ''' while tabs and other whitespace stay. Len of Nothing is 0, so Nothing gives "".
    ''' </summary>
    Public Function SenzaSpazi(ByVal Stringa As String) As String

        Dim StringaFinale As String = ""
        Dim I As Integer

        For I = 1 To Len(Stringa)
            If (Mid(Stringa, I, 1) <> " ") Then StringaFinale += Mid(Stringa, I, 1)
        Next

        Return StringaFinale

    End Function

    ''' <summary>
    ''' Copies characters up to the first dot and upper-cases the result. For example, "sales.lan"
    ''' gives "SALES", a string without a dot is simply upper-cased, and ".lan" gives "".
    ''' </summary>
    Public Function ConvertiADominioNetBIOS(ByVal StringaDominio As String) As String

        Dim StringaFinale As String = ""
        Dim I As Integer

        For I = 1 To Len(StringaDominio)
            If Mid(StringaDominio, I, 1) = "." Then Exit For
            StringaFinale += Mid(StringaDominio, I, 1)
        Next

        Return UCase(StringaFinale)

    End Function


    ''' <summary>
    ''' Nothing is ignored and the old value kept. No presence flag is involved, because the MAC and
    ''' the two addresses below are not written to the header.
    ''' </summary>
    Public Property IndirizzoMAC() As String
        Get
            Return SenzaSpazi(IndirizzoMAC_internal)
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                IndirizzoMAC_internal = Value
            End If
        End Set
    End Property

    Public Property IndirizzoIPv4() As String
        Get
            Return SenzaSpazi(IndirizzoIPv4_internal)
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                IndirizzoIPv4_internal = Value
            End If
        End Set
    End Property

    Public Property IndirizzoIPv6() As String
        Get
            Return SenzaSpazi(IndirizzoIPv6_internal)
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                IndirizzoIPv6_internal = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the shortened NetBIOS-style name, never the stored text. A Nothing value
    ''' lowers only this attribute's flag, and the header node flag stays as it was.
    ''' </summary>
    Public Property DominioWorkgroup() As String
        Get
            Return ConvertiADominioNetBIOS(DominioWorkGroup_internal)
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                DominioWorkGroup_internal = Value
                IsPresent_XML_DominioWorkgroup_internal = True
                IsPresent_XML_NODE_ObjectHeader_internal = True
            Else
                DominioWorkGroup_internal = ""
                IsPresent_XML_DominioWorkgroup_internal = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Joins the three date parts with the time of OraRilevazione. For example, 2014, 3, 15 and a
    ''' time of 10:20:30 give 15 March 2014 at 10:20:30. Zero parts, as after ClearAll, or an
    ''' impossible date such as 30 February make the DateTime constructor throw
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public ReadOnly Property DataOraRilevazione() As DateTime
        Get
            Return New DateTime(AnnoRilevazione_internal, MeseRilevazione_internal, GiornoRilevazione_internal, _
                                OraRilevazione_internal.Hour, OraRilevazione_internal.Minute, OraRilevazione_internal.Second)
        End Get
    End Property

    ''' <summary>
    ''' Any DateTime is accepted and raises both flags. Only ParseObjectHeaderXElement lowers this
    ''' flag again, when the attribute is missing or unreadable.
    ''' </summary>
    Public Property DataUltimaLogin() As DateTime
        Get
            Return DataUltimaLogin_internal
        End Get
        Set(ByVal Value As DateTime)
            DataUltimaLogin_internal = Value
            IsPresent_XML_DataUltimaLogin_internal = True
            IsPresent_XML_NODE_ObjectHeader_internal = True
        End Set
    End Property

    ''' <summary>
    ''' This is the pattern of the string header properties: text raises this attribute's flag and
    ''' the header node flag, while Nothing stores "" and lowers only this attribute's flag. An
    ''' empty string still counts as a value and is written.
    ''' </summary>
    Public Property LoginUtente() As String
        Get
            Return LoginUtente_internal
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                LoginUtente_internal = Value
                IsPresent_XML_LoginUtente_internal = True
                IsPresent_XML_NODE_ObjectHeader_internal = True
            Else
                LoginUtente_internal = ""
                IsPresent_XML_LoginUtente_internal = False
            End If
        End Set
    End Property

    Public Property NomeUtente() As String
        Get
            Return NomeUtente_internal
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                NomeUtente_internal = Value
                IsPresent_XML_NomeUtente_internal = True
                IsPresent_XML_NODE_ObjectHeader_internal = True
            Else
                NomeUtente_internal = ""
                IsPresent_XML_NomeUtente_internal = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' The header writes this value as NomeNetBIOS. Giving Nothing removes the attribute from later
    ''' output, but the header element still appears if the node flag is raised.
    ''' </summary>
    Public Property NomeNetBIOS() As String
        Get
            Return NomeNetBIOS_internal
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                NomeNetBIOS_internal = Value
                IsPresent_XML_NomeNetBIOS_internal = True
                IsPresent_XML_NODE_ObjectHeader_internal = True
            Else
                NomeNetBIOS_internal = ""
                IsPresent_XML_NomeNetBIOS_internal = False
            End If
        End Set
    End Property

    Public Property NomeSistemaOperativo() As String
        Get
            Return NomeSistemaOperativo_internal
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                NomeSistemaOperativo_internal = Value
                IsPresent_XML_NomeSistemaOperativo_internal = True
                IsPresent_XML_NODE_ObjectHeader_internal = True
            Else
                NomeSistemaOperativo_internal = ""
                IsPresent_XML_NomeSistemaOperativo_internal = False
            End If
        End Set
    End Property

    Public Property VersioneSistemaOperativo() As String
        Get
            Return VersioneSistemaOperativo_internal
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                VersioneSistemaOperativo_internal = Value
                IsPresent_XML_VersioneSistemaOperativo_internal = True
                IsPresent_XML_NODE_ObjectHeader_internal = True
            Else
                VersioneSistemaOperativo_internal = ""
                IsPresent_XML_VersioneSistemaOperativo_internal = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raises the numeric-code flag, which stays raised, but not the header node flag. From then on
    ''' LinguaSistemaOperativo returns the mapped name. For example, after setting 1036 it returns
    ''' "French" even if the text "Italiano" was set earlier.
    ''' </summary>
    Public Property CodiceNumericoLinguaSistemaOperativo() As Integer
        Get
            Return CodiceNumericoLinguaSistemaOperativo_internal
        End Get
        Set(ByVal Value As Integer)

            CodiceNumericoLinguaSistemaOperativo_internal = Value
            IsPresent_XML_CodiceNumericoLinguasistemaOperativo_internal = True

        End Set
    End Property

    ''' <summary>
    ''' The getter prefers the numeric code once its flag is raised. The setter changes only the
    ''' text, so after the code has been set, text set here is not returned again.
    ''' </summary>
    Public Property LinguaSistemaOperativo() As String
        Get
            If IsPresent_XML_CodiceNumericoLinguasistemaOperativo_internal = True Then
                Return LinguaSistemaOperativoDaCodiceNumerico()
            Else
                Return LinguaSistemaOperativo_internal
            End If
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                LinguaSistemaOperativo_internal = Value
                IsPresent_XML_LinguaSistemaOperativo_internal = True
                IsPresent_XML_NODE_ObjectHeader_internal = True
            Else
                LinguaSistemaOperativo_internal = ""
                IsPresent_XML_LinguaSistemaOperativo_internal = False
            End If
        End Set
    End Property

    Public Property ServicePackSistemaOperativo() As String
        Get
            Return ServicePackSistemaOperativo_internal
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                ServicePackSistemaOperativo_internal = Value
                IsPresent_XML_ServicePackSistemaOperativo_internal = True
                IsPresent_XML_NODE_ObjectHeader_internal = True
            Else
                ServicePackSistemaOperativo_internal = ""
                IsPresent_XML_ServicePackSistemaOperativo_internal = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Any value, including 0 or a negative one, counts as present and will be written.
    ''' </summary>
    Public Property RAM() As Long

        Get
            Return RAM_internal
        End Get
        Set(ByVal Value As Long)
            RAM_internal = Value
            IsPresent_XML_RAM_internal = True
            IsPresent_XML_NODE_ObjectHeader_internal = True
        End Set
    End Property

    ''' <summary>
    ''' The three counts behave alike: setting raises both flags, and there is no way to lower a
    ''' count's flag except by parsing a header that lacks the attribute.
    ''' </summary>
    Public Property NumeroCPU() As Short
        Get
            Return NumeroCPU_internal
        End Get
        Set(ByVal Value As Short)
            NumeroCPU_internal = Value
            IsPresent_XML_NumeroCPU_internal = True
            IsPresent_XML_NODE_ObjectHeader_internal = True
        End Set
    End Property

    Public Property NumeroCore() As Short
        Get
            Return NumeroCore_internal
        End Get
        Set(ByVal Value As Short)
            NumeroCore_internal = Value
            IsPresent_XML_NumeroCore_internal = True
            IsPresent_XML_NODE_ObjectHeader_internal = True
        End Set
    End Property

    Public Property NumeroVCPU() As Short
        Get
            Return NumeroVCPU_internal
        End Get
        Set(ByVal Value As Short)
            NumeroVCPU_internal = Value
            IsPresent_XML_NumeroVCPU_internal = True
            IsPresent_XML_NODE_ObjectHeader_internal = True
        End Set
    End Property


    ''' <summary>
    ''' The setter writes only TipoCPU_internal. When a LanleRixCon type flag is raised, a value set
    ''' here is stored and flagged but not returned by the getter.
    ''' </summary>
    Public Property TipoCPU() As String
        Get

            ' LanleRixCon values win over the plain field as soon as either of their flags is
            ' raised. The second slot is used when it is not blank after trimming; otherwise the
            ' first is used, even if it is empty.
            If (IsPresent_XML_TipoCPU1_LanleRixCon_internal = True Or IsPresent_XML_TipoCPU2_LanleRixCon_internal = True) Then
                'LanleRixCon
                If (TipoCPU2_LanleRixCon_internal.Trim <> "") Then
                    Return TipoCPU2_LanleRixCon_internal
                Else
                    Return TipoCPU1_LanleRixCon_internal
                End If
            Else
                'WMI
                Return TipoCPU_internal
            End If

        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                TipoCPU_internal = Value
                IsPresent_XML_TipoCPU_internal = True
                IsPresent_XML_NODE_ObjectHeader_internal = True
            Else
                TipoCPU_internal = ""
                IsPresent_XML_TipoCPU_internal = False
            End If
        End Set
    End Property


    ''' <summary>
    ''' Once either LanleRixCon speed flag is raised, those slots win over VelocitàCPU_internal. The
    ''' slot is chosen by whether TipoCPU2_LanleRixCon is blank, not by the speeds themselves, so
    ''' the matching type slot decides which speed is returned.
    ''' </summary>
    Public Property VelocitàCPU() As Short
        Get
            'LanleRixCon
            If (IsPresent_XML_VelocitàCPU1_LanleRixCon_internal = True Or IsPresent_XML_VelocitàCPU2_LanleRixCon_internal = True) Then
                If (TipoCPU2_LanleRixCon_internal.Trim <> "") Then
                    Return VelocitàCPU2_LanleRixCon_internal
                Else
                    Return VelocitàCPU1_LanleRixCon_internal
                End If
            Else
                'WMI
                Return VelocitàCPU_internal
            End If
        End Get
        Set(ByVal Value As Short)
            VelocitàCPU_internal = Value
            IsPresent_XML_VelocitàCPU_internal = True
            IsPresent_XML_NODE_ObjectHeader_internal = True
        End Set
    End Property

    ''' <summary>
    ''' Nothing empties this slot and lowers its flag. If the second type flag is also lowered, the
    ''' TipoCPU getter goes back to TipoCPU_internal.
    ''' </summary>
    Public Property TipoCPU1_LanleRixCon() As String
        Get
            Return TipoCPU1_LanleRixCon_internal
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                TipoCPU1_LanleRixCon_internal = Value
                IsPresent_XML_TipoCPU1_LanleRixCon_internal = True
                IsPresent_XML_NODE_ObjectHeader_internal = True
            Else
                TipoCPU1_LanleRixCon_internal = ""
                IsPresent_XML_TipoCPU1_LanleRixCon_internal = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Non-blank text here makes both TipoCPU and VelocitàCPU use the second LanleRixCon slot, once
    ''' their respective flags are raised.
    ''' </summary>
    Public Property TipoCPU2_LanleRixCon() As String
        Get
            Return TipoCPU2_LanleRixCon_internal
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                TipoCPU2_LanleRixCon_internal = Value
                IsPresent_XML_TipoCPU2_LanleRixCon_internal = True
                IsPresent_XML_NODE_ObjectHeader_internal = True
            Else
                TipoCPU2_LanleRixCon_internal = ""
                IsPresent_XML_TipoCPU2_LanleRixCon_internal = False
            End If
        End Set
    End Property


    ''' <summary>
    ''' The speed slots accept any Short and raise their flags for good, because nothing in this
    ''' class lowers them.
    ''' </summary>
    Public Property VelocitàCPU1_LanleRixCon() As Short
        Get
            Return VelocitàCPU1_LanleRixCon_internal
        End Get
        Set(ByVal Value As Short)
            VelocitàCPU1_LanleRixCon_internal = Value
            IsPresent_XML_VelocitàCPU1_LanleRixCon_internal = True
            IsPresent_XML_NODE_ObjectHeader_internal = True
        End Set
    End Property

    Public Property VelocitàCPU2_LanleRixCon() As Short
        Get
            Return VelocitàCPU2_LanleRixCon_internal
        End Get
        Set(ByVal Value As Short)
            VelocitàCPU2_LanleRixCon_internal = Value
            IsPresent_XML_VelocitàCPU2_LanleRixCon_internal = True
            IsPresent_XML_NODE_ObjectHeader_internal = True
        End Set
    End Property

    Public Property VersioneBIOS() As String
        Get
            Return VersioneBIOS_internal
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                VersioneBIOS_internal = Value
                IsPresent_XML_VersioneBIOS_internal = True
                IsPresent_XML_NODE_ObjectHeader_internal = True
            Else
                VersioneBIOS_internal = ""
                IsPresent_XML_VersioneBIOS_internal = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Any DateTime counts as present. The writer keeps whole seconds only, so fractions of a
    ''' second are lost in a round trip.
    ''' </summary>
    Public Property DataBIOS() As DateTime
        Get
            Return DataBIOS_internal
        End Get
        Set(ByVal Value As DateTime)
            DataBIOS_internal = Value
            IsPresent_XML_DataBIOS_internal = True
            IsPresent_XML_NODE_ObjectHeader_internal = True
        End Set
    End Property

    ''' <summary>
    ''' Any Guid is accepted and raises both flags. It is written in the hyphenated form and parsed
    ''' back with New Guid.
    ''' </summary>
    Public Property UUID() As Guid
        Get
            Return UUID_internal
        End Get
        Set(ByVal Value As Guid)
            UUID_internal = Value
            IsPresent_XML_UUID_internal = True
            IsPresent_XML_NODE_ObjectHeader_internal = True
        End Set
    End Property

    Public Property SerialNumber() As String
        Get
            Return SerialNumber_internal
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                SerialNumber_internal = Value
                IsPresent_XML_SerialNumber_internal = True
                IsPresent_XML_NODE_ObjectHeader_internal = True
            Else
                SerialNumber_internal = ""
                IsPresent_XML_SerialNumber_internal = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' The second serial number has its own attribute, SerialNumber2, and its own flag, independent
    ''' of SerialNumber.
    ''' </summary>
    Public Property SerialNumber2() As String
        Get
            Return SerialNumber2_internal
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                SerialNumber2_internal = Value
                IsPresent_XML_SerialNumber2_internal = True
                IsPresent_XML_NODE_ObjectHeader_internal = True
            Else
                SerialNumber2_internal = ""
                IsPresent_XML_SerialNumber2_internal = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Matricola is handled like the other header strings. Nothing lowers its flag so it is no
    ''' longer written.
    ''' </summary>
    Public Property Matricola() As String
        Get
            Return Matricola_internal
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                Matricola_internal = Value
                IsPresent_XML_Matricola_internal = True
                IsPresent_XML_NODE_ObjectHeader_internal = True
            Else
                Matricola_internal = ""
                IsPresent_XML_Matricola_internal = False
            End If
        End Set
    End Property

    Public Property DescrizioneProduttore() As String
        Get
            Return DescrizioneProduttore_internal
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                DescrizioneProduttore_internal = Value
                IsPresent_XML_DescrizioneProduttoreRilevata_internal = True
                IsPresent_XML_NODE_ObjectHeader_internal = True
            Else
                DescrizioneProduttore_internal = ""
                IsPresent_XML_DescrizioneProduttoreRilevata_internal = False
            End If
        End Set
    End Property

    Public Property DescrizioneModello() As String
        Get
            Return DescrizioneModello_internal
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                DescrizioneModello_internal = Value
                IsPresent_XML_DescrizioneModelloRilevata_internal = True
                IsPresent_XML_NODE_ObjectHeader_internal = True
            Else
                DescrizioneModello_internal = ""
                IsPresent_XML_DescrizioneModelloRilevata_internal = False
            End If
        End Set
    End Property

    Public Property IMEI() As String
        Get
            Return IMEI_internal
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                IMEI_internal = Value
                IsPresent_XML_IMEI_internal = True
                IsPresent_XML_NODE_ObjectHeader_internal = True
            Else
                IMEI_internal = ""
                IsPresent_XML_IMEI_internal = False
            End If
        End Set
    End Property

    Public Property IMEI2() As String
        Get
            Return IMEI2_internal
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                IMEI2_internal = Value
                IsPresent_XML_IMEI2_internal = True
                IsPresent_XML_NODE_ObjectHeader_internal = True
            Else
                IMEI2_internal = ""
                IsPresent_XML_IMEI2_internal = False
            End If
        End Set
    End Property

    Public Property PUK() As String
        Get
            Return PUK_internal
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                PUK_internal = Value
                IsPresent_XML_PUK_internal = True
                IsPresent_XML_NODE_ObjectHeader_internal = True
            Else
                PUK_internal = ""
                IsPresent_XML_PUK_internal = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' PIN and PUK are stored and written like every other header string, as attribute text when
    ''' flagged.
    ''' </summary>
    Public Property PIN() As String
        Get
            Return PIN_internal
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                PIN_internal = Value
                IsPresent_XML_PIN_internal = True
                IsPresent_XML_NODE_ObjectHeader_internal = True
            Else
                PIN_internal = ""
                IsPresent_XML_PIN_internal = False
            End If
        End Set
    End Property

    Public Property MSISDN() As String
        Get
            Return MSISDN_internal
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                MSISDN_internal = Value
                IsPresent_XML_MSISDN_internal = True
                IsPresent_XML_NODE_ObjectHeader_internal = True
            Else
                MSISDN_internal = ""
                IsPresent_XML_MSISDN_internal = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text raises only the Note flag. If no other header value is set, MainXElement leaves the
    ''' header out and the note is not written.
    ''' </summary>
    Public Property Note() As String
        Get
            Return Note_internal
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                Note_internal = Value
                IsPresent_XML_Note_internal = True
            Else
                Note_internal = ""
                IsPresent_XML_Note_internal = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the caller's list itself, so the caller's later changes show up here.
    ''' Nothing is ignored. The getter also hands out the live list, and items added through it are
    ''' written just like items added through AggiungiComponenteSoftware.
    ''' </summary>
    Public Property ListaComponentiSoftware() As List(Of OggettoHardwareComponenteSoftware)
        Get
            Return ListaComponentiSoftware_internal
        End Get
        Set(ByVal Value As List(Of OggettoHardwareComponenteSoftware))
            If Value IsNot Nothing Then
                ListaComponentiSoftware_internal = Value
                IsPresent_XML_NODE_ListaComponentiSoftware_internal = True
            End If
        End Set
    End Property

    Public Property ListaComponentiHardware() As List(Of OggettoHardwareComponenteHardware)
        Get
            Return ListaComponentiHardware_internal
        End Get
        Set(ByVal Value As List(Of OggettoHardwareComponenteHardware))
            If Value IsNot Nothing Then
                ListaComponentiHardware_internal = Value
                IsPresent_XML_NODE_ListaComponentiHardware_internal = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Replacing the interface list raises its node flag. MainXElement still writes the branch only
    ''' when the new list has items.
    ''' </summary>
    Public Property ListaInterfacce() As List(Of OggettoHardwareInterfaccia)
        Get
            Return ListaInterfacce_internal
        End Get
        Set(ByVal Value As List(Of OggettoHardwareInterfaccia))
            If Value IsNot Nothing Then
                ListaInterfacce_internal = Value
                IsPresent_XML_NODE_ListaInterfacce_internal = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' As with the other list properties, Nothing leaves the current list in place, and the stored
    ''' list is shared with the caller.
    ''' </summary>
    Public Property ListaAmministratoriLocali() As List(Of OggettoHardwareAmministratoreLocale)
        Get
            Return ListaAmministratoriLocali_internal
        End Get
        Set(ByVal Value As List(Of OggettoHardwareAmministratoreLocale))
            If Value IsNot Nothing Then
                ListaAmministratoriLocali_internal = Value
                IsPresent_XML_NODE_ListaAmministratoriLocali_internal = True
            End If
        End Set
    End Property

    Public Property ListaServizi() As List(Of OggettoHardwareServizioDemone)
        Get
            Return ListaServiziDemoni_internal
        End Get
        Set(ByVal Value As List(Of OggettoHardwareServizioDemone))
            If Value IsNot Nothing Then
                ListaServiziDemoni_internal = Value
                IsPresent_XML_NODE_ListaServizi_internal = True
            End If
        End Set
    End Property

    Public Property ListaProfiliLocali() As List(Of OggettoHardwareProfiloLocale)
        Get
            Return ListaProfiliLocali_internal
        End Get
        Set(ByVal Value As List(Of OggettoHardwareProfiloLocale))
            If Value IsNot Nothing Then
                ListaProfiliLocali_internal = Value
                IsPresent_XML_NODE_ListaProfiliLocali_internal = True
            End If
        End Set
    End Property

    Public Property ListaDischiFisici() As List(Of OggettoHardwareDiscoFisico)
        Get
            Return ListaDischiFisici_internal
        End Get
        Set(ByVal Value As List(Of OggettoHardwareDiscoFisico))
            If Value IsNot Nothing Then
                ListaDischiFisici_internal = Value
                IsPresent_XML_NODE_ListaDischiFisici_internal = True
            End If
        End Set
    End Property

    Public Property ListaDischiLogici() As List(Of OggettoHardwareDiscoLogico)
        Get
            Return ListaDischiLogici_internal
        End Get
        Set(ByVal Value As List(Of OggettoHardwareDiscoLogico))
            If Value IsNot Nothing Then
                ListaDischiLogici_internal = Value
                IsPresent_XML_NODE_ListaDischiLogici_internal = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads a date from digits at fixed positions, chosen by length. For example, "20120315" gives
    ''' 15 March 2012 at midnight, "201203151230" gives 12:30:00, "20120315123045" gives 12:30:45,
    ''' and "2012-03-15 12:30:45" gives the same, reading around the separators.
    ''' </summary>
    Private Function StringToDateTime(ByVal ValoreStringa As String) As DateTime

        Dim AnnoR As Integer
        Dim MeseR As Integer
        Dim GiornoR As Integer
        Dim OraR As Integer
        Dim MinutiR As Integer
        Dim SecondiR As Integer
        Dim DateTimeAppoggio As DateTime = DATA_DUMMY_internal

        ' The conversions in the cases sit outside the Try. A non-digit at a digit position throws
        ' InvalidCastException to the caller; the header parser catches it.
        Select Case Len(ValoreStringa)
            Case 8
                AnnoR = CType(Left(ValoreStringa, 4), Integer)
                MeseR = CType(Mid(ValoreStringa, 5, 2), Integer)
                GiornoR = CType(Mid(ValoreStringa, 7, 2), Integer)
                OraR = 0
                MinutiR = 0
                SecondiR = 0
            Case 12
                AnnoR = CType(Left(ValoreStringa, 4), Integer)
                MeseR = CType(Mid(ValoreStringa, 5, 2), Integer)
                GiornoR = CType(Mid(ValoreStringa, 7, 2), Integer)
                OraR = CType(Mid(ValoreStringa, 9, 2), Integer)
                MinutiR = CType(Mid(ValoreStringa, 11, 2), Integer)
                SecondiR = 0
            Case 14
                AnnoR = CType(Left(ValoreStringa, 4), Integer)
                MeseR = CType(Mid(ValoreStringa, 5, 2), Integer)
                GiornoR = CType(Mid(ValoreStringa, 7, 2), Integer)
                OraR = CType(Mid(ValoreStringa, 9, 2), Integer)
                MinutiR = CType(Mid(ValoreStringa, 11, 2), Integer)
                SecondiR = CType(Mid(ValoreStringa, 13, 2), Integer)
            ' In the 19-character form, positions 5, 8, 11, 14 and 17 are skipped. Any separator
            ' character works there, since only the digit positions are converted.
            Case 19
                AnnoR = CType(Left(ValoreStringa, 4), Integer)
                MeseR = CType(Mid(ValoreStringa, 6, 2), Integer)
                GiornoR = CType(Mid(ValoreStringa, 9, 2), Integer)
                OraR = CType(Mid(ValoreStringa, 12, 2), Integer)
                MinutiR = CType(Mid(ValoreStringa, 15, 2), Integer)
                SecondiR = CType(Mid(ValoreStringa, 18, 2), Integer)
            ' Any other length, including an empty string, gives the DATA_DUMMY_internal date at
            ' midnight without throwing.
            Case Else
                AnnoR = DATA_DUMMY_internal.Year
                MeseR = DATA_DUMMY_internal.Month
                GiornoR = DATA_DUMMY_internal.Day
                OraR = 0
                MinutiR = 0
                SecondiR = 0
        End Select

        ' Digits that form no real date, such as month 13 or 31 April, make the constructor throw.
        ' The result is then DATA_DUMMY_internal.
        Try
            DateTimeAppoggio = New DateTime(AnnoR, MeseR, GiornoR, OraR, MinutiR, SecondiR)
        Catch ex As Exception
            DateTimeAppoggio = DATA_DUMMY_internal
        End Try

        Return DateTimeAppoggio

    End Function

    ''' <summary>
    ''' Nothing becomes version 0.0.0, so the getter does not return Nothing once ClearAll has run.
    ''' </summary>
    Public Property RALBETOVersion() As Version
        Get
            Return RALBETOVersion_internal
        End Get
        Set(ByVal Value As Version)
            If Value IsNot Nothing Then
                RALBETOVersion_internal = Value
            Else
                RALBETOVersion_internal = New Version(0, 0, 0)
            End If
        End Set
    End Property

    Public Property RALBETOMachineID() As Integer
        Get
            Return RALBETOMachineID_internal
        End Get
        Set(ByVal Value As Integer)
            RALBETOMachineID_internal = Value
        End Set
    End Property

    Public Property RALBETODomainRole() As Integer
        Get
            Return RALBETODomainRole_internal
        End Get
        Set(ByVal Value As Integer)
            RALBETODomainRole_internal = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing becomes "", so the getter always returns a string.
    ''' </summary>
    Public Property NomeFileTesto() As String
        Get
            Return NomeFileTesto_internal
        End Get
        Set(ByVal Value As String)
            If Value IsNot Nothing Then
                NomeFileTesto_internal = Value
            Else
                NomeFileTesto_internal = ""
            End If
        End Set
    End Property

    ''' <summary>
    ''' No validation is done here. The year, month and day are only checked when DataOraRilevazione
    ''' builds a DateTime from them.
    ''' </summary>
    Public Property AnnoRilevazione() As Integer
        Get
            Return AnnoRilevazione_internal
        End Get
        Set(ByVal Value As Integer)
            AnnoRilevazione_internal = Value
        End Set
    End Property

    Public Property MeseRilevazione() As Byte
        Get
            Return MeseRilevazione_internal
        End Get
        Set(ByVal Value As Byte)
            MeseRilevazione_internal = Value
        End Set
    End Property

    Public Property GiornoRilevazione() As Byte
        Get
            Return GiornoRilevazione_internal
        End Get
        Set(ByVal Value As Byte)
            GiornoRilevazione_internal = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the hour, minute and second of the value are used by DataOraRilevazione. Its date part
    ''' is kept but never combined.
    ''' </summary>
    Public Property OraRilevazione() As DateTime
        Get
            Return OraRilevazione_internal
        End Get
        Set(ByVal Value As DateTime)
            OraRilevazione_internal = Value
        End Set
    End Property

End Class
