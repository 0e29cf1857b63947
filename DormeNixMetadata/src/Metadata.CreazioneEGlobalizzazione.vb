' Builds a Metadata instance from the connector's settings and loads the user-facing message texts
' for the default culture. The constructor first records the upgrade code and then calls
' GlobalizzaControlli. That routine picks one Globalizza routine by two-letter language, and that
' routine fills the GB_ message fields. MetadataInitialization then runs, and each setting is kept
' in a private _internal field and written through WriteMetadataElement with a matching registry
' value kind. Enum arrays become string arrays, and connector tasks are stored with a registry
' subkey ensured for each one. Read and write access are switched on only as the very last step.
Option Explicit On          'richiede dichiarazione di tutte le variabili prima dell'uso
Option Strict On           'blocca cast impliciti
Option Infer Off           'blocca infer

Imports LanleRix.StoredProcedures
Imports Microsoft.Win32

''' <summary>
''' Classe base del sistema di gestione dei metadati
''' </summary>
''' <remarks>La classe base gestisce i metadati come proprietà readonly</remarks>
Partial Public Class Metadata

    ''' <summary>
    ''' Costante che rappresenta il numero di Build della classe Metadata
    ''' </summary>
    Private ReadOnly CLASS_VERSION_INTERNAL As Version = New Version(3, 5, 1)

    ''' <summary>
    ''' Guid nullo per LanleRix 
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly GUID_NULLO As Guid = Guid.Parse("00000000-0000-0000-0000-000000000000")

    ''' <summary>
    ''' Data dummy 
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly DATA_DUMMY As Date = New Date(1800, 1, 1)

    ''' <summary>
    ''' Starts as the enum member whose underlying value is 1, which Option Strict lets through only
    ''' with the explicit CType. The constructor overwrites it with its MinimumDBConfiguration
    ''' argument.
    ''' </summary>
    Private MinimumDBConfiguration_internal As ConfigurazioneLanleRix = CType(1, ConfigurazioneLanleRix)

#Region "SQL Server connection parameters"

#End Region

#Region "LanleRix Server working settings"

    ''' <summary>
    ''' La chiave nel registro indica ogni quanto devono essere cancellati gli elementi nella lista di approvazione più vecchi di X minuti 
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly REGISTRY_VALUE_ApprovalListDeletionMinutes As String = "ApprovalListDeletionMinutes"

#End Region

#Region "LanleRixAutoAgent execution times"



#End Region

#Region "Testi messaggio"

#End Region

#Region "Creazione"


    ''' <summary>
    ''' Costruttore di default della classe Metadata
    ''' </summary>
    ''' <remarks>Gestisce l'inizializzazione dei metadati</remarks>
    Sub New(
            UpgradeCode As Guid,
            Beta As Boolean,
            ConnectorType As ConnectorType,
            IsGlobalized As Boolean,
            ManufacturerSite As String,
            ManufacturerSiteShowAs As String,
            MinimumDBVersion As Version,
            MinimumDBConfiguration As ConfigurazioneLanleRix,
            MinimumDBConfigurationIsMandatory As Boolean,
            AvailableCultures() As String,
            AvailableLanguages() As String,
            ServiceName As String,
            CanUpdateCompletely As Boolean,
            CanUpdateIncrementally As Boolean,
            PreferredTCPPort As Integer,
            HasSpecificCustomization As Boolean,
            CanUpdateHardwareObjects As Boolean,
            CanUpdateWorkstationObjects As Boolean,
            HardwareObjectAvailableUniquenessTypes As HardwareObjectUniquenessType(),
            WorkstationObjectAvailableUniquenessTypes As WorkstationObjectUniquenessType(),
            CanManageRequireClientsPreApprovation As Boolean,
            PreferredValueForRequiresClientsPreApprovation As Boolean,
            HasFolders As Boolean,
            NumberOfFolders As Integer,
            HasSites As Boolean,
            SiteHasFolders As Boolean,
            NumberOfFoldersInSite As Integer,
            SiteHasIPv4Networks As Boolean,
            NumberOfIPv4NetworksInSite As Integer,
            SiteHasIPv6Networks As Boolean,
            NumberOfIPv6NetworksInSite As Integer,
            NumberOfConnectorTasks As Integer,
            ConnectorTasks As OpenConnectorTask()
        )

        ' Stored before any other step, so the upgrade code is already in place when
        ' GlobalizzaControlli, MetadataInitialization and the registry writes below run.
        UpgradeCode_internal = UpgradeCode
        ' Message texts are chosen before MetadataInitialization, so any GB_ text used from that
        ' point on is already in the default culture's language.
        GlobalizzaControlli()


        'inizializza i valori della classe
        MetadataInitialization()

        ' Every parameter is copied into its _internal field before the registry writes. Once the
        ' constructor finishes, the in-memory values and the registry hold the same settings.
        Me.Beta_internal = Beta
        Me.ConnectorType_internal = ConnectorType
        Me.ManufacturerSite_internal = ManufacturerSite
        Me.ManufacturerSiteShowAs_internal = ManufacturerSiteShowAs
        Me.MinimumDBVersion_internal = MinimumDBVersion
        ' Replaces the value given to this field at its declaration.
        Me.MinimumDBConfiguration_internal = MinimumDBConfiguration
        Me.MinimumDBConfigurationIsMandatory_internal = MinimumDBConfigurationIsMandatory
        ' IsGlobalized and the two arrays below go into fields with a Globalization prefix, unlike
        ' the other settings, whose field names match their parameters.
        Me.GlobalizationIsGlobalized_internal = IsGlobalized
        ' Arrays are reference types, so these fields share the caller's arrays rather than
        ' copies. Later changes the caller makes to those arrays show through here.
        Me.GlobalizationAvailableCultures_internal = AvailableCultures
        Me.GlobalizationAvailableLanguages_internal = AvailableLanguages
        Me.ServiceName_internal = ServiceName
        Me.CanUpdateCompletely_internal = CanUpdateCompletely
        Me.CanUpdateIncrementally_internal = CanUpdateIncrementally
        Me.CanUpdateHardwareObjects_internal = CanUpdateHardwareObjects
        Me.CanUpdateWorkstationObjects_internal = CanUpdateWorkstationObjects
        Me.PreferredTCPPort_internal = PreferredTCPPort
        Me.HasSpecificCustomization_internal = HasSpecificCustomization
        Me.CanManageRequireClientsPreApprovation_internal = CanManageRequireClientsPreApprovation
        Me.PreferredValueForRequiresClientsPreApprovation_internal = PreferredValueForRequiresClientsPreApprovation
        Me.HasFolders_internal = HasFolders
        ' Each flag and its count are stored separately, the count exactly as passed, whatever the
        ' flag's value.
        Me.NumberOfFolders_internal = NumberOfFolders

        ' The site settings follow the same flag-and-count pattern for folders, IPv4 networks and
        ' IPv6 networks within a site.
        Me.HasSites_internal = HasSites
        Me.SiteHasFolders_internal = SiteHasFolders
        Me.NumberOfFoldersInSite_internal = NumberOfFoldersInSite
        Me.SiteHasIPv4Networks_internal = SiteHasIPv4Networks
        Me.NumberOfIPv4NetworksInSite_internal = NumberOfIPv4NetworksInSite
        Me.SiteHasIPv6Networks_internal = SiteHasIPv6Networks
        Me.NumberOfIPv6NetworksInSite_internal = NumberOfIPv6NetworksInSite

        ' Each call pairs a registry value name with the parameter and the kind it is stored as.
        ' DWord is used for Boolean, Integer and enum settings, String for text, and MultiString
        ' for string arrays.
        WriteMetadataElement(REGISTRY_VALUE_ConnectorType, "", ConnectorType, RegistryValueKind.DWord)
        WriteMetadataElement(REGISTRY_VALUE_GlobalizationIsGlobalized, "", IsGlobalized, RegistryValueKind.DWord)
        WriteMetadataElement(REGISTRY_VALUE_GlobalizationAvailableCultures, "", AvailableCultures, RegistryValueKind.MultiString)
        WriteMetadataElement(REGISTRY_VALUE_GlobalizationAvailableLanguages, "", AvailableLanguages, RegistryValueKind.MultiString)
        WriteMetadataElement(REGISTRY_VALUE_ServiceName, "", ServiceName, RegistryValueKind.String)
        WriteMetadataElement(REGISTRY_VALUE_CanUpdateCompletely, "", CanUpdateCompletely, RegistryValueKind.DWord)
        WriteMetadataElement(REGISTRY_VALUE_CanUpdateIncrementally, "", CanUpdateIncrementally, RegistryValueKind.DWord)
        WriteMetadataElement(REGISTRY_VALUE_CanUpdateHardwareObjects, "", CanUpdateHardwareObjects, RegistryValueKind.DWord)
        WriteMetadataElement(REGISTRY_VALUE_CanUpdateWorkstationObjects, "", CanUpdateWorkstationObjects, RegistryValueKind.DWord)
        WriteMetadataElement(REGISTRY_VALUE_PreferredTCPPort, "", PreferredTCPPort, RegistryValueKind.DWord)
        WriteMetadataElement(REGISTRY_VALUE_HasSpecificCustomization, "", HasSpecificCustomization, RegistryValueKind.DWord)
        WriteMetadataElement(REGISTRY_VALUE_CanManageRequireClientsPreApprovation, "", CanManageRequireClientsPreApprovation, RegistryValueKind.DWord)
        WriteMetadataElement(REGISTRY_VALUE_PreferredValueForRequiresClientsPreApprovation, "", PreferredValueForRequiresClientsPreApprovation, RegistryValueKind.DWord)
        WriteMetadataElement(REGISTRY_VALUE_ManufacturerSite, "", ManufacturerSite, RegistryValueKind.String)
        WriteMetadataElement(REGISTRY_VALUE_ManufacturerSiteShowAs, "", ManufacturerSiteShowAs, RegistryValueKind.String)
        ' Version.ToString joins the defined components with dots, so New Version(3, 5, 1) is
        ' stored as "3.5.1". A Nothing MinimumDBVersion makes this line throw before the remaining
        ' settings are written.
        WriteMetadataElement(REGISTRY_VALUE_MinimumDBVersion, "", MinimumDBVersion.ToString, RegistryValueKind.String)
        ' CInt turns the enum into its underlying number for the DWord, whereas ConnectorType
        ' above is passed as the enum itself.
        WriteMetadataElement(REGISTRY_VALUE_MinimumDBConfiguration, "", CInt(MinimumDBConfiguration), RegistryValueKind.DWord)
        WriteMetadataElement(REGISTRY_VALUE_MinimumDBConfigurationIsMandatory, "", MinimumDBConfigurationIsMandatory, RegistryValueKind.DWord)
        WriteMetadataElement(REGISTRY_VALUE_HasFolders, "", HasFolders, RegistryValueKind.DWord)
        ' Counts reach the registry exactly as passed, each written right after its flag.
        WriteMetadataElement(REGISTRY_VALUE_NumberOfFolders, "", NumberOfFolders, RegistryValueKind.DWord)
        WriteMetadataElement(REGISTRY_VALUE_HasSites, "", HasSites, RegistryValueKind.DWord)
        WriteMetadataElement(REGISTRY_VALUE_SiteHasFolders, "", SiteHasFolders, RegistryValueKind.DWord)
        WriteMetadataElement(REGISTRY_VALUE_NumberOfFoldersInSite, "", NumberOfFoldersInSite, RegistryValueKind.DWord)
        WriteMetadataElement(REGISTRY_VALUE_SiteHasIPv4Networks, "", SiteHasIPv4Networks, RegistryValueKind.DWord)
        WriteMetadataElement(REGISTRY_VALUE_NumberOfIPv4NetworksInSite, "", NumberOfIPv4NetworksInSite, RegistryValueKind.DWord)
        WriteMetadataElement(REGISTRY_VALUE_SiteHasIPv6Networks, "", SiteHasIPv6Networks, RegistryValueKind.DWord)
        WriteMetadataElement(REGISTRY_VALUE_NumberOfIPv6NetworksInSite, "", NumberOfIPv6NetworksInSite, RegistryValueKind.DWord)

        'mantiene in memoria i tipi di calcolo abilitati
        ReDim HardwareObjectAvailableUniquenessTypesString_internal(0 To HardwareObjectAvailableUniquenessTypes.Count - 1)
        ' The ReDim above sizes the array from Count, so an empty input gives a zero-length array
        ' and the loop does nothing. The index walks the array in input order.
        Dim i As Integer = 0
        For Each UniquenessType As HardwareObjectUniquenessType In HardwareObjectAvailableUniquenessTypes
            ' CShort then CStr stores each enum value as its decimal number, so a member whose
            ' value is 2 becomes "2". A value outside the Short range raises an OverflowException
            ' here.
            HardwareObjectAvailableUniquenessTypesString_internal(i) = CStr(CShort(UniquenessType))
            i = i + 1
        Next

        'salva nel registro
        WriteMetadataElement(REGISTRY_VALUE_HardwareObjectAvailableUniquenessTypes, "", HardwareObjectAvailableUniquenessTypesString_internal, RegistryValueKind.MultiString)

        'mantiene in memoria i tipi di calcolo abilitati
        ReDim WorkstationObjectAvailableUniquenessTypesString_internal(0 To WorkstationObjectAvailableUniquenessTypes.Count - 1)
        ' The index is reset so the workstation array is also filled from position 0.
        i = 0
        For Each UniquenessType As WorkstationObjectUniquenessType In WorkstationObjectAvailableUniquenessTypes
            ' Same conversion as for hardware types, e.g. a value of 1 becomes "1", so both
            ' uniqueness lists are saved as MultiString lists of numbers.
            WorkstationObjectAvailableUniquenessTypesString_internal(i) = CStr(CShort(UniquenessType))
            i = i + 1
        Next

        'salva nel registro
        WriteMetadataElement(REGISTRY_VALUE_WorkstationObjectAvailableUniquenessTypes, "", WorkstationObjectAvailableUniquenessTypesString_internal, RegistryValueKind.MultiString)

        'inizializza le task
        NumberOfConnectorTasks_internal = NumberOfConnectorTasks
        ' The registry receives the declared count, not the length of ConnectorTasks, and the two
        ' can differ.
        WriteMetadataElement(REGISTRY_VALUE_NumberOfTasks, "", NumberOfConnectorTasks, RegistryValueKind.DWord)

        ' The task array is sized from the declared count, so a count of 0 gives an empty array
        ' and every supplied task is skipped by the guard below.
        ReDim ConnectorTasks_internal(0 To NumberOfConnectorTasks - 1)
        i = 0
        For Each Task As OpenConnectorTask In ConnectorTasks
            ' Tasks past the declared count are ignored, and if fewer tasks than the count are
            ' supplied, the trailing slots stay Nothing. With a count of 3 and two tasks, slots 0
            ' and 1 are filled and slot 2 stays Nothing. With a count of 1 and two tasks, only the
            ' first is kept.
            If i < NumberOfConnectorTasks Then
                ConnectorTasks_internal(i) = Task
                ' A registry subkey is ensured only for tasks actually stored, keyed by each
                ' task's TASK_UNIQUE_KEY.
                EnsureTaskSubKeyExists(Task.TASK_UNIQUE_KEY)
            End If
            ' The index advances for every supplied task, ignored ones included, so once the count
            ' is reached the guard keeps rejecting the rest.
            i = i + 1
        Next

        'abilita le funzionalità di lettura e scrittura
        IsMetadataWritable_internal = True
        ' Readable is set together with writable after every earlier step, so neither assignment
        ' is reached if a previous step throws.
        IsMetadataReadable_internal = True

    End Sub

    ''' <summary>
    ''' Globalizza le costanti di default della classe Metadata per la cultura corrente
    ''' </summary>
    ''' <remarks></remarks>
    Sub GlobalizzaControlli()

        'verifica la cultura di default del Metadata plugin
        Select Case UCase(DefaultCulture.TwoLetterISOLanguageName)

            ' The language name is upper-cased first, so "de" and "DE" both select the German
            ' texts.
            Case "DE"
                'carica il profilo DE
                GlobalizzaDE()

            Case "EN"
                'carica il profilo EN
                GlobalizzaEN()

            Case "ES"
                'carica il profilo ES
                GlobalizzaES()
            Case "FR"
                'carica il profilo FR
                GlobalizzaFR()
            Case "IT"
                'carica il profilo IT
                GlobalizzaIT()
            Case "PT"
                'carica il profilo PT
                GlobalizzaPT()

            ' Any language without its own case gets the English texts, for example "NL", or "IV"
            ' from the invariant culture.
            Case Else
                'qualunque altra cultura carica lo standard EN di default
                GlobalizzaEN()

        End Select

    End Sub

    ''' <summary>
    ''' Sets every GB_ message field to its German text, each field name carrying the Italian source
    ''' wording. The English, Spanish and French routines assign the same set of fields, so a later
    ''' call replaces all of them.
    ''' </summary>
    Sub GlobalizzaDE()

        GB_è_già_presente = "bereits vorhanden ist"
        GB_I_metadati_del_connettore_sono_stati_inizializzati = "Die Metadaten des Steckers initialisiert wurde"
        GB_I_metadati_sono_accessibili_in_modalità_di_lettura_e_scrittura = "Metadaten sind zugänglich im Lese-/Schreibmodus"
        GB_I_metadati_sono_accessibili_in_modalità_di_sola_lettura = "Metadaten sind erreichbar in nur-Lese Modus"
        GB_Il_connettore_è_in_fase_di_installazione = "Der Connector installiert ist, wird"
        GB_Il_connettore_non_è_installato = "Der Stecker ist nicht installiert"
        GB_Il_sistema_ha_restituito_l_errore = "Das System hat den Fehler zurückgegeben"
        GB_Il_sistema_ha_restituito_un_errore_durante_l_associazione_con_il_connettore = "Das System kehrte ein Fehler beim Binden mit dem connector"
        GB_Impossibile_leggere_il_valore_ConnectorName_I_metadati_del_connettore_non_possono_essere_caricati = "Nicht in der Lage, den ConnectorName Wert zu lesen. Die Metadaten des Steckers kann nicht geladen werden."
        ' The doubled quotes are Visual Basic escapes, so the stored text shows Administratoren
        ' inside quotation marks.
        GB_L_utente_non_fa_parte_del_gruppo_Administrators = "Der Benutzer ist nicht Teil der Gruppe ""Administratoren"""
        GB_La_chiave_del_connettore_non_è_stata_trovata = "Der Schlüssel des Steckers konnte nicht gefunden werden"
        GB_La_chiave_del_ticket_non_è_stata_trovata = "Der Ticketschlüssel wurde nicht gefunden"
        GB_La_chiave_di_registro = "Registry-Schlüssel"
        GB_Nome_connettore = "Name des Connectors"
        GB_Non_è_stato_possibile_associare_il_sistema_di_gestione_dei_metadati_ad_un_connettore_Il_sistema_verrà_contrassegnato_come_non_disponibile = "Es war nicht möglich, das Metadaten-Management-System an einem Anschluss zuordnen. Das System wird als nicht verfügbar gekennzeichnet werden."
        GB_Questo_è_un_comportamento_atteso_quando_il_componente_Metadata_viene_eseguito_senza_i_diritti_amministrativi = "Dies ist die erwartete Verhalten, wenn die Komponente Metadaten ohne Administratorrechte ausgeführt wird"
        GB_Una_istanza_generica_del_sistema_di_gestione_dei_metadati_è_stata_inizializzata_correttamente = "Eine generische Variante von Metadaten-Management-System wurde korrekt initialisiert"
        GB_La_chiave_di_registro_non_esiste = "Der Registrierungsschlüssel ist nicht vorhanden"

    End Sub

    ''' <summary>
    ''' English texts for the same GB_ fields, which GlobalizzaControlli also loads for every
    ''' language without its own routine.
    ''' </summary>
    Sub GlobalizzaEN()
        GB_è_già_presente = "already exists"
        GB_I_metadati_del_connettore_sono_stati_inizializzati = "The metadata of the connector have been initialized"
        GB_I_metadati_sono_accessibili_in_modalità_di_lettura_e_scrittura = "Metadata is accessible in read/write mode"
        GB_I_metadati_sono_accessibili_in_modalità_di_sola_lettura = "Metadata is accessible in read-only mode"
        GB_Il_connettore_è_in_fase_di_installazione = "The connector is being installed"
        GB_Il_connettore_non_è_installato = "The connector is not installed"
        GB_Il_sistema_ha_restituito_l_errore = "The system returned the error"
        GB_Il_sistema_ha_restituito_un_errore_durante_l_associazione_con_il_connettore = "The system returned an error binding with the connector"
        GB_Impossibile_leggere_il_valore_ConnectorName_I_metadati_del_connettore_non_possono_essere_caricati = "Unable to read the ConnectorName value. The metadata of the connector cannot be loaded."
        GB_L_utente_non_fa_parte_del_gruppo_Administrators = "The user is not part of the Administrators group"
        GB_La_chiave_del_connettore_non_è_stata_trovata = "The key of the connector could not be found"
        GB_La_chiave_del_ticket_non_è_stata_trovata = "The ticket key was not found"
        GB_La_chiave_di_registro = "Registry key"
        GB_Nome_connettore = "Connector name"
        GB_Non_è_stato_possibile_associare_il_sistema_di_gestione_dei_metadati_ad_un_connettore_Il_sistema_verrà_contrassegnato_come_non_disponibile = "It was not possible to associate the metadata management system to a connector. The system will be marked as unavailable."
        GB_Questo_è_un_comportamento_atteso_quando_il_componente_Metadata_viene_eseguito_senza_i_diritti_amministrativi = "This is expected behavior when the component Metadata is run without administrative rights"
        GB_Una_istanza_generica_del_sistema_di_gestione_dei_metadati_è_stata_inizializzata_correttamente = "A generic instance of metadata management system was initialized correctly"
        GB_La_chiave_di_registro_non_esiste = "The registry key does not exist"
    End Sub

    ''' <summary>
    ''' Spanish texts for the same GB_ fields, selected when the upper-cased language code is "ES".
    ''' </summary>
    Sub GlobalizzaES()
        GB_è_già_presente = ""
        GB_I_metadati_del_connettore_sono_stati_inizializzati = "Los metadatos del conector ha sido inicializado"
        GB_I_metadati_sono_accessibili_in_modalità_di_lettura_e_scrittura = "Metadatos están accesible en modo lectura y escritura"
        GB_I_metadati_sono_accessibili_in_modalità_di_sola_lettura = "Metadatos están accesible en modo de sólo lectura"
        GB_Il_connettore_è_in_fase_di_installazione = "Se instala el conector"
        GB_Il_connettore_non_è_installato = "El conector no está instalado"
        GB_Il_sistema_ha_restituito_l_errore = "El sistema devuelve el error"
        GB_Il_sistema_ha_restituito_un_errore_durante_l_associazione_con_il_connettore = "El sistema devuelve un error de unión con el conector"
        GB_Impossibile_leggere_il_valore_ConnectorName_I_metadati_del_connettore_non_possono_essere_caricati = "No se puede leer el valor de ConnectorName. No se puede cargar los metadatos del conector."
        GB_L_utente_non_fa_parte_del_gruppo_Administrators = "El usuario no es parte del grupo de administradores"
        GB_La_chiave_del_connettore_non_è_stata_trovata = "No se pudo encontrar la llave del conector"
        GB_La_chiave_del_ticket_non_è_stata_trovata = "No se encontró la clave del boleto"
        GB_La_chiave_di_registro = "Clave de registro"
        GB_Nome_connettore = "Nombre del conector"
        GB_Non_è_stato_possibile_associare_il_sistema_di_gestione_dei_metadati_ad_un_connettore_Il_sistema_verrà_contrassegnato_come_non_disponibile = "No fue posible asociar el sistema de gestión de metadatos en un conector. El sistema se marcará como de carácter."
        GB_Questo_è_un_comportamento_atteso_quando_il_componente_Metadata_viene_eseguito_senza_i_diritti_amministrativi = "Esto es comportamiento esperado cuando el componente de metadatos se ejecutan sin derechos administrativos"
        GB_Una_istanza_generica_del_sistema_di_gestione_dei_metadati_è_stata_inizializzata_correttamente = "Un ejemplo genérico de sistema de gestión de metadatos se inicializó correctamente"
        GB_La_chiave_di_registro_non_esiste = "La clave del Registro no existe"
    End Sub

    ''' <summary>
    ''' French texts for the same GB_ fields, selected for "FR". Several strings use the typographic
    ''' apostrophe ’ rather than the ASCII one, which matters when searching or comparing these
    ''' texts.
    ''' </summary>
    Sub GlobalizzaFR()
        GB_è_già_presente = "existe déjà"
        GB_I_metadati_del_connettore_sono_stati_inizializzati = "Les métadonnées du connecteur ont été initialisés"
        GB_I_metadati_sono_accessibili_in_modalità_di_lettura_e_scrittura = "Les métadonnées sont accessibles en mode lecture/écriture"
        GB_I_metadati_sono_accessibili_in_modalità_di_sola_lettura = "Les métadonnées sont accessibles en mode lecture seule"
        GB_Il_connettore_è_in_fase_di_installazione = "Le connecteur est installé"
        GB_Il_connettore_non_è_installato = "Le connecteur n’est pas installé"
        GB_Il_sistema_ha_restituito_l_errore = "Le système a renvoyé l’erreur"
        GB_Il_sistema_ha_restituito_un_errore_durante_l_associazione_con_il_connettore = "Le système a renvoyé une erreur de liaison avec le connecteur"
        GB_Impossibile_leggere_il_valore_ConnectorName_I_metadati_del_connettore_non_possono_essere_caricati = "Impossible de lire la valeur de Nom_connecteur. Les métadonnées du connecteur ne peut pas être chargée."
        GB_L_utente_non_fa_parte_del_gruppo_Administrators = "L’utilisateur ne fait pas partie du groupe administrateurs"
        GB_La_chiave_del_connettore_non_è_stata_trovata = "La clé du connecteur est introuvable"
        GB_La_chiave_del_ticket_non_è_stata_trovata = "La clé du billet n’a pas été retrouvée"
        GB_La_chiave_di_registro = "Clé de Registre"
        GB_Nome_connettore = "Nom du connecteur"
        GB_Non_è_stato_possibile_associare_il_sistema_di_gestione_dei_metadati_ad_un_connettore_Il_sistema_verrà_contrassegnato_come_non_disponibile = "Il n’était pas possible d’associer le système de gestion de métadonnées à un connecteur. Le système sera marqué comme non disponible."
        GB_Questo_è_un_comportamento_atteso_quando_il_componente_Metadata_viene_eseguito_senza_i_diritti_amministrativi = "Ce comportement est attendu en actionnant le volet métadonnées sans droits d’administration"
        GB_Una_istanza_generica_del_sistema_di_gestione_dei_metadati_è_stata_inizializzata_correttamente = "Une instance générique du système de gestion de métadonnées a été initialisée correctement"
        GB_La_chiave_di_registro_non_esiste = "La clé de registre n’existe pas"
    End Sub

#End Region

End Class
