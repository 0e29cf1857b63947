''' <summary>
''' Enumerations used as fixed numeric codes, most backed by Byte so that every value fits in one
''' byte. Four public query enums each have a Friend twin whose name ends in 35. Each twin repeats
''' the same member names between PRIMA_QUERY_UTILIZZABILE and ULTIMA_QUERY_UTILIZZABILE, so every
''' shared member sits one higher in the twin. Members with no explicit value are numbered from 0 in
''' declaration order, so inserting or reordering members changes numbers that are already in use.
''' </summary>
Public Enum TipoAggiornamento As Byte
    AGGIORNA_PER_DOMINIOWORKGROUP_E_NOME_NET_BIOS = 0
    AGGIORNA_PER_MAC_ADDRESS = 1
End Enum

''' <summary>
''' inesistente takes 0, so an unset field of this Byte enum reads as inesistente.
''' </summary>
Public Enum TipoArchitetturaSQLServer As Byte
    inesistente = 0
    x86 = 1
    x64 = 2
    ia64 = 3
    x86_su_x64 = 4
End Enum

Public Enum TipoAccount As Byte
    SystemUser = 0
    NormalUser = 1
End Enum

''' <summary>
''' There is no As clause, so the underlying type is Integer, unlike the Byte enums around it; the
''' values run from 0 to 3.
''' </summary>
Public Enum ConfigurazioneLanleRix
    DEMO = 0
    SMALLBUSINESS = 1
    STANDARD = 2
    ENTERPRISE = 3
End Enum

''' <summary>
''' Numbering starts at 1 with no member for 0, so an uninitialized value matches no named member;
''' the valid range is 1 to 7.
''' </summary>
Public Enum GiorniSettimana As Byte
    LUNEDI = 1
    MARTEDI = 2
    MERCOLEDI = 3
    GIOVEDI = 4
    VENERDI = 5
    SABATO = 6
    DOMENICA = 7
End Enum

''' <summary>
''' Sixteen Integer values, 0 to 15. From 8 upward they come in pairs: each even value is a
''' _RILEVATO member and the next odd value is its _NON_RILEVATO counterpart, as with 14 and 15.
''' </summary>
Public Enum TipoAmministratoreLocale As Integer
    AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_DISAPPROVATO_RILEVATO = 0
    AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_DISAPPROVATO_NON_RILEVATO = 1
    AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_RILEVATO = 2
    AMMINISTRATORE_GLOBALE_AUTORIZZATO = 3
    AMMINISTRATORE_GLOBALE_SCADUTO_E_LOCALE_AUTORIZZATO_RILEVATO = 4
    AMMINISTRATORE_GLOBALE_SCADUTO_E_LOCALE_AUTORIZZATO_NON_RILEVATO = 5
    AMMINISTRATORE_GLOBALE_SCADUTO_E_LOCALE_RILEVATO = 6
    AMMINISTRATORE_GLOBALE_SCADUTO = 7
    AMMINISTRATORE_LOCALE_DISAPPROVATO_RILEVATO = 8
    AMMINISTRATORE_LOCALE_DISAPPROVATO_NON_RILEVATO = 9
    AMMINISTRATORE_LOCALE_AUTORIZZATO_RILEVATO = 10
    AMMINISTRATORE_LOCALE_AUTORIZZATO_NON_RILEVATO = 11
    AMMINISTRATORE_LOCALE_SCADUTO_RILEVATO = 12
    AMMINISTRATORE_LOCALE_SCADUTO_NON_RILEVATO = 13
    AMMINISTRATORE_LOCALE_NON_AUTORIZZATO_RILEVATO = 14
    AMMINISTRATORE_LOCALE_NON_AUTORIZZATO_NON_RILEVATO = 15
End Enum

''' <summary>
''' Values 0 to 3 here match by name the values 1 to 4 in QueryPostazioniUtilizzabile35, so any
''' conversion between the two by number must add or subtract one.
''' </summary>
Public Enum QueryPostazioniUtilizzabile As Byte
    VWListOfAllWorkstations = 0
    VWListOfAllPublicWorkstations = 1
    VWListOfWorkstationsIAssist = 2
    VWListOfWorkstationsIOwn = 3
End Enum

''' <summary>
''' PRIMA_QUERY_UTILIZZABILE is 0 and ULTIMA_QUERY_UTILIZZABILE is 5, so the usable members are
''' exactly the values strictly between them, 1 to 4.
''' </summary>
Friend Enum QueryPostazioniUtilizzabile35 As Byte
    'FARE ATTENZIONE: fino alla "ULTIMA_QUERY_UTILIZZABILE" 
    PRIMA_QUERY_UTILIZZABILE

    VWListOfAllWorkstations
    VWListOfAllPublicWorkstations
    VWListOfWorkstationsIAssist
    VWListOfWorkstationsIOwn

    ''' <summary>
    ''' A member declared after this one would fall outside the span that the two sentinels enclose.
    ''' </summary>
    ULTIMA_QUERY_UTILIZZABILE
End Enum

''' <summary>
''' With no explicit values, the members are 0 to 4 in declaration order.
''' </summary>
Public Enum QueryOggettiHardwareUtilizzabile As Byte
    VWListOfAllHardwareObjects
    VWListOfHardwareObjectsIAssist
    VWListOfHardwareObjectsIOwn
    VWListOfHardwareObjectsInWorkstationsIAssist
    VWListOfHardwareObjectsInWorkstationsIOwn
End Enum

''' <summary>
''' With PRIMA_QUERY_UTILIZZABILE at 0, the five names take 1 to 5 and ULTIMA_QUERY_UTILIZZABILE is
''' 6. For example, VWListOfAllHardwareObjects is 0 in the public enum but 1 here.
''' </summary>
Friend Enum QueryOggettiHardwareUtilizzabile35 As Byte
    'FARE ATTENZIONE: fino alla "ULTIMA_QUERY_UTILIZZABILE" 
    PRIMA_QUERY_UTILIZZABILE

    VWListOfAllHardwareObjects
    VWListOfHardwareObjectsIAssist
    VWListOfHardwareObjectsIOwn
    VWListOfHardwareObjectsInWorkstationsIAssist
    VWListOfHardwareObjectsInWorkstationsIOwn

    ULTIMA_QUERY_UTILIZZABILE
End Enum

Public Enum QueryServiziEnterpriseUtilizzabile As Byte
    VWListOfAllEnterpriseServices = 0
    VWListOfEnterpriseServicesImConnectedWith = 1
    VWListOfEnterpriseServicesIOwn = 2
    VWListOfEnterpriseServicesSharedToThePublic = 3
End Enum

''' <summary>
''' Same layout: the sentinels are 0 and 5, and the four shared names are 1 to 4, each one above its
''' value in QueryServiziEnterpriseUtilizzabile.
''' </summary>
Friend Enum QueryServiziEnterpriseUtilizzabile35 As Byte
    'FARE ATTENZIONE: fino alla "ULTIMA_QUERY_UTILIZZABILE" 
    PRIMA_QUERY_UTILIZZABILE

    VWListOfAllEnterpriseServices
    VWListOfEnterpriseServicesImConnectedWith
    VWListOfEnterpriseServicesIOwn
    VWListOfEnterpriseServicesSharedToThePublic

    ULTIMA_QUERY_UTILIZZABILE
End Enum

''' <summary>
''' Fourteen members, numbered implicitly from 0 to 13.
''' </summary>
Public Enum QueryChiamateUtilizzabile As Byte

    VWListOfAllTickets
    VWListOfTicketsAssignedToMyGroups
    VWListOfTicketsAssignedToMe
    VWListOfTicketsCreatedByMe
    VWListOfTicketsWhereWelteRiaTheContact
    VWListOfTicketsSharedWithMe
    VWListOfTicketsOnEnterpriseServicesImConnectedWith
    VWListOfTicketsOnEnterpriseServicesIOwn
    VWListOfTicketsOnWorkstationsIAssist
    VWListOfTicketsOnWorkstationsIOwn
    VWListOfTicketsOnHardwareObjectsIAssist
    VWListOfTicketsOnHardwareObjectsIOwn
    VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist
    VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn

End Enum

''' <summary>
''' PRIMA_QUERY_UTILIZZABILE stands above the warning comment here but is still the first member, so
''' it is 0. The fourteen names take 1 to 14, and ULTIMA_QUERY_UTILIZZABILE is 15.
''' </summary>
Friend Enum QueryChiamateUtilizzabile35 As Byte
    PRIMA_QUERY_UTILIZZABILE
    'FARE ATTENZIONE: fino alla "ULTIMA_QUERY_UTILIZZABILE" 
    VWListOfAllTickets
    VWListOfTicketsAssignedToMyGroups
    VWListOfTicketsAssignedToMe
    VWListOfTicketsCreatedByMe
    VWListOfTicketsWhereWelteRiaTheContact
    VWListOfTicketsSharedWithMe
    VWListOfTicketsOnEnterpriseServicesImConnectedWith
    VWListOfTicketsOnEnterpriseServicesIOwn
    VWListOfTicketsOnWorkstationsIAssist
    VWListOfTicketsOnWorkstationsIOwn
    VWListOfTicketsOnHardwareObjectsIAssist
    VWListOfTicketsOnHardwareObjectsIOwn
    VWListOfTicketsOnHardwareObjectsInWorkstationsIAssist
    VWListOfTicketsOnHardwareObjectsInWorkstationsIOwn
    ULTIMA_QUERY_UTILIZZABILE

End Enum

''' <summary>
''' Implicit values 0, 1 and 2, so an unset value reads as SENZA_SCADENZA.
''' </summary>
Public Enum TipoContrattoAssistenza As Byte
    SENZA_SCADENZA
    A_SCADENZA
    A_CONSUMO
End Enum

''' <summary>
''' NESSUNO is 0, so it is what a default-initialized value reads as.
''' </summary>
Public Enum TipoContattoChiamata As Byte
    NESSUNO
    POSTAZIONE
    CONTATTO_ALTERNATIVO
End Enum

''' <summary>
''' Short-backed, with implicit values from 0 (LEGACY) to 6 (MSISDN). Members appended at the end
''' leave the existing numbers unchanged.
''' </summary>
Public Enum HardwareObjectUniquenessType As Short
    LEGACY 'ATTENZIONE: ON THE TABLE THIS IS NULLABLE
    '*********************************************************************************************************
    DOMAIN_AND_NETBIOS_NAME
    '*********************************************************************************************************
    HARDWARE_GUID
    '*********************************************************************************************************
    SERIAL_NUMBER
    '*********************************************************************************************************
    ASSET_TAG
    '*********************************************************************************************************
    IMEI
    '*********************************************************************************************************
    MSISDN

End Enum
