' Turns an integer result code into a readable name that T-SQL can use, as a SQL Server CLR scalar
' function in one part of the partial UserDefinedFunctions class. The argument arrives as SqlInt32
' and becomes a CodiciErrore value. One Select Case then picks a hand-written string literal,
' which is returned as SqlString. A value that hits no Case gets a fallback text built from the
' raw number, while a SQL NULL argument ends in an exception instead of a result. The function
' keeps only local variables, so separate calls share no state and may come in any order.
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Server
Imports System.Data.SqlTypes
Imports System.Security.Cryptography
Imports System.Net.Mail
Imports LanleRix.Database.INTFramework


Partial Public Class UserDefinedFunctions


#Region " FNError Functions "

    ''' <summary>
    ''' Returns the name of a CodiciErrore member as text, so a result code seen in T-SQL can be
    ''' read without looking up the enum. Success codes (CODICE_ prefix) and failure codes
    ''' (ERRORE_ prefix) go through the same function, so any outcome gets a name, not only
    ''' errors. SQL Server CLR integration requires the method to be Shared. DataAccessKind.Read
    ''' declares that the function may read data, although the body itself runs no query and
    ''' only converts its argument.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNErrorDebug(ByVal CodiceErrore As SqlInt32) As SqlString

        ' A default SqlString is SQL NULL. Every branch below, Case Else included, assigns
        ' Ris, so the function never returns NULL for a non-NULL argument. A new Case that
        ' forgot the assignment would silently return NULL instead of a name.
        Dim Ris As SqlString

        ' Typing the value as the enum makes each Case compare against a named member rather
        ' than a bare integer. The numbers inside the member names are only part of the text.
        ' The actual values come from the enum definition, so ERRORE_001 is not guaranteed to
        ' equal 1, and CODICE_001 and ERRORE_001 differ only if the enum gives them different
        ' values.
        Dim k As CodiciErrore

        ' This implicit SqlInt32-to-enum conversion is narrowing and compiles only with Option
        ' Strict Off. A SQL NULL argument has no integer value, so the conversion throws
        ' SqlNullValueException; NULL never reaches Case Else and produces an error instead of
        ' a message. Any non-NULL integer converts without a range check, including negative
        ' numbers and values that match no member, and those fall through to Case Else.
        k = CodiceErrore

        ' Cases are tested top to bottom and the first match wins. If two enum members ever
        ' share a value, only the earlier Case in this list is reachable for that value. Each
        ' returned string is typed by hand and is not derived from the enum, so renaming or
        ' adding a member in CodiciErrore needs a matching change here. Otherwise the old text
        ' is still returned, or the new member reaches Case Else.
        Select Case k
            ' The CODICE_ group holds outcomes that the member names describe as completed or
            ' allowed operations. Their text keeps the CODICE_ prefix, so a caller can
            ' separate them from the ERRORE_ group by prefix alone.
            Case CodiciErrore.CODICE_001_Oggetto_creato_correttamente
                ' Each literal in this run repeats its member identifier letter for letter, so the
                ' text can be pasted back into code after CodiciErrore. The compiler checks only
                ' the Case side against the enum. The quoted side is free text, so a typo there
                ' still builds and is returned exactly as typed. For example, CODICE_001 yields a
                ' 39-character string: CODICE_ is 7 characters, 001_ is 4, Oggetto_ is 8, creato_
                ' is 7 and correttamente is 13.
                Ris = "CODICE_001_Oggetto_creato_correttamente"
            ' CODICE_001 to CODICE_006 differ only in the verb: created, modified, deleted, moved,
            ' added, removed. A caller that searches the text for both Oggetto_ and correttamente
            ' gets these six, and also CODICE_019 and CODICE_022 further down, so it must read the
            ' verb or the number to tell them apart.
            Case CodiciErrore.CODICE_002_Oggetto_modificato_correttamente
                Ris = "CODICE_002_Oggetto_modificato_correttamente"
            Case CodiciErrore.CODICE_003_Oggetto_eliminato_correttamente
                Ris = "CODICE_003_Oggetto_eliminato_correttamente"
            Case CodiciErrore.CODICE_004_Oggetto_spostato_correttamente
                Ris = "CODICE_004_Oggetto_spostato_correttamente"
            Case CodiciErrore.CODICE_005_Oggetto_aggiunto_correttamente
                Ris = "CODICE_005_Oggetto_aggiunto_correttamente"
            Case CodiciErrore.CODICE_006_Oggetto_rimosso_correttamente
                Ris = "CODICE_006_Oggetto_rimosso_correttamente"
            ' CODICE_007 and CODICE_008 name a condition, updatable or creatable in the context,
            ' rather than a finished action. CODICE_017 and CODICE_018 below use the same two
            ' words for Postazione. The ERRORE_ group has matching context names for objects (145,
            ' 149, 152, 297) and for postazioni (162, 163, 166, 298). A new context message for
            ' one kind therefore does not cover the other kind; each needs its own member and its
            ' own Case.
            Case CodiciErrore.CODICE_007_Oggetto_aggiornabile_nel_contesto
                Ris = "CODICE_007_Oggetto_aggiornabile_nel_contesto"
            Case CodiciErrore.CODICE_008_Oggetto_creabile_nel_contesto
                Ris = "CODICE_008_Oggetto_creabile_nel_contesto"
            ' The text of CODICE_009 and CODICE_010 says that the support provider of the main or
            ' the dependent ticket does not exist, yet it carries the CODICE_ prefix. A caller
            ' that reads the prefix as the outcome puts these two with the successes. ERRORE_339
            ' has similar wording under the ERRORE_ prefix. It is a separate member with a
            ' separate Case, so the two prefixes never collide for one value unless the enum
            ' shares it.
            Case CodiciErrore.CODICE_009_Il_fornitore_di_supporto_del_ticket_principale_non_esiste
                Ris = "CODICE_009_Il_fornitore_di_supporto_del_ticket_principale_non_esiste"
            Case CodiciErrore.CODICE_010_Il_fornitore_di_supporto_del_ticket_dipendente_non_esiste
                Ris = "CODICE_010_Il_fornitore_di_supporto_del_ticket_dipendente_non_esiste"
            ' CODICE_011 to CODICE_016 are ticket outcomes in action and change pairs: closing
            ' changed, suspended and reactivated, suspension changed, assigned, assignment
            ' changed. CODICE_025 and CODICE_026 further down add closed and approved, so the
            ' ticket outcomes do not form one contiguous run here. Reordering these Cases does not
            ' change any result as long as no two members share a value.
            Case CodiciErrore.CODICE_011_Chiusura_ticket_modificata_correttamente
                Ris = "CODICE_011_Chiusura_ticket_modificata_correttamente"
            Case CodiciErrore.CODICE_012_Ticket_sospeso_correttamente
                Ris = "CODICE_012_Ticket_sospeso_correttamente"
            Case CodiciErrore.CODICE_013_Ticket_riattivato_correttamente
                Ris = "CODICE_013_Ticket_riattivato_correttamente"
            Case CodiciErrore.CODICE_014_Sospensione_ticket_modificata_correttamente
                Ris = "CODICE_014_Sospensione_ticket_modificata_correttamente"
            Case CodiciErrore.CODICE_015_Ticket_assegnato_correttamente
                Ris = "CODICE_015_Ticket_assegnato_correttamente"
            Case CodiciErrore.CODICE_016_Assegnazione_ticket_modificata_correttamente
                Ris = "CODICE_016_Assegnazione_ticket_modificata_correttamente"
            ' Same wording as CODICE_007 and CODICE_008, with Postazione in place of Oggetto. A
            ' caller that looks for aggiornabile_nel_contesto receives either CODICE_007 or
            ' CODICE_017 and needs the noun or the number to know which kind was checked.
            Case CodiciErrore.CODICE_017_Postazione_aggiornabile_nel_contesto
                Ris = "CODICE_017_Postazione_aggiornabile_nel_contesto"
            Case CodiciErrore.CODICE_018_Postazione_creabile_nel_contesto
                Ris = "CODICE_018_Postazione_creabile_nel_contesto"
            ' This code and CODICE_020 sit in the success group, although their names report a
            ' failed mail. A caller that treats every CODICE_ value as complete success will
            ' not notice the mail part.
            Case CodiciErrore.CODICE_019_Oggetto_creato_correttamente_ma_invio_mail_fallito
                Ris = "CODICE_019_Oggetto_creato_correttamente_ma_invio_mail_fallito"
            Case CodiciErrore.CODICE_020_Operazione_eseguita_correttamente_ma_almeno_un_invio_mail_fallito
                Ris = "CODICE_020_Operazione_eseguita_correttamente_ma_almeno_un_invio_mail_fallito"
            ' CODICE_021 and ERRORE_001 both speak of executing a command, one as done and one
            ' with errors. The shared word comando does not decide the outcome; the prefix or the
            ' number does.
            Case CodiciErrore.CODICE_021_Comando_eseguito_correttamente
                Ris = "CODICE_021_Comando_eseguito_correttamente"
            ' CODICE_022 to CODICE_024 finish the generic outcomes: object copied, execution
            ' rights verified, list deleted. CODICE_024 is the only success name here that speaks
            ' of an Elenco. It lines up with ERRORE_068 and ERRORE_069, which are about including
            ' an object in a list.
            Case CodiciErrore.CODICE_022_Oggetto_copiato_correttamente
                Ris = "CODICE_022_Oggetto_copiato_correttamente"
            Case CodiciErrore.CODICE_023_Diritti_esecuzione_verificati_correttamente
                Ris = "CODICE_023_Diritti_esecuzione_verificati_correttamente"
            Case CodiciErrore.CODICE_024_Elenco_eliminato_correttamente
                Ris = "CODICE_024_Elenco_eliminato_correttamente"
            ' CODICE_025 and CODICE_026 end the success group. Their counterparts by wording are
            ' ERRORE_384 and ERRORE_383, which say the user may not close or approve the ticket.
            ' The same closing or approving request can therefore come back under either prefix.
            Case CodiciErrore.CODICE_025_Ticket_chiuso_correttamente
                Ris = "CODICE_025_Ticket_chiuso_correttamente"
            Case CodiciErrore.CODICE_026_Ticket_approvato_correttamente
                Ris = "CODICE_026_Ticket_approvato_correttamente"

            ' The ERRORE_ group starts here. The numbers in the names are not contiguous, and
            ' any member or value without its own Case lands in Case Else rather than failing.
            Case CodiciErrore.ERRORE_001_Errori_durante_l_esecuzione_del_comando
                ' The digits in the names restart at 001 for the ERRORE_ group, so the number
                ' alone does not identify a returned text. 001 appears as both CODICE_001 and
                ' ERRORE_001, and only the prefix in the string separates them.
                Ris = "ERRORE_001_Errori_durante_l_esecuzione_del_comando"
            ' ERRORE_003 (demo expired) and ERRORE_153 (database not in demo version) are the two
            ' names that mention a demo. They describe opposite states, so a check for the word
            ' demo in the text matches both.
            Case CodiciErrore.ERRORE_003_La_demo_è_scaduta
                Ris = "ERRORE_003_La_demo_è_scaduta"
            ' ERRORE_004 says the database is being updated, while ERRORE_186 and ERRORE_300 both
            ' say it is not. The last two differ in wording only by Il_ and è, so anything keyed
            ' on the text must compare the full string or use the number to tell them apart.
            Case CodiciErrore.ERRORE_004_Database_in_fase_di_aggiornamento
                Ris = "ERRORE_004_Database_in_fase_di_aggiornamento"
            ' ERRORE_005 and ERRORE_006 open a family of organisation checks. The family continues
            ' with ERRORE_033 to ERRORE_035 (blocked, suspended, not suspended), ERRORE_147 and
            ' ERRORE_148 for the limit organisation, and ERRORE_295 and ERRORE_296 for the
            ' organisation of an object or a postazione. Read-only appears in 006, 148, 295 and
            ' 296, and each is a separate member with its own text.
            Case CodiciErrore.ERRORE_005_Organizzazione_inesistente
                Ris = "ERRORE_005_Organizzazione_inesistente"
            Case CodiciErrore.ERRORE_006_Organizzazione_di_sola_lettura
                Ris = "ERRORE_006_Organizzazione_di_sola_lettura"
            ' System objects appear in several names: ERRORE_007 (cannot modify or delete),
            ' ERRORE_011 and ERRORE_016 for manager postazioni, ERRORE_026 (cannot use),
            ' ERRORE_079 (parent is a system object) and ERRORE_237 (cannot add). They are
            ' distinct members, so a caller that wants every system-object case has to list each
            ' number.
            Case CodiciErrore.ERRORE_007_Impossibile_modificare_o_eliminare_un_oggetto_di_sistema
                Ris = "ERRORE_007_Impossibile_modificare_o_eliminare_un_oggetto_di_sistema"
            ' ERRORE_008 to ERRORE_010 are generic object states: not found, not empty, parent
            ' does not exist. ERRORE_154 is a narrower not-found that names the linked view. Both
            ' texts contain L_oggetto_non_è_stato_trovato, so only the suffix distinguishes them.
            Case CodiciErrore.ERRORE_008_L_oggetto_non_è_stato_trovato
                Ris = "ERRORE_008_L_oggetto_non_è_stato_trovato"
            Case CodiciErrore.ERRORE_009_L_oggetto_non_è_vuoto
                Ris = "ERRORE_009_L_oggetto_non_è_vuoto"
            Case CodiciErrore.ERRORE_010_L_oggetto_padre_non_esiste
                Ris = "ERRORE_010_L_oggetto_padre_non_esiste"
            ' Several names in this group contain accented letters (è, é, à, ù). SqlString
            ' carries them as Unicode, so they survive as long as the SQL-side return type
            ' stays nvarchar. A non-Unicode type could alter them depending on the collation.
            Case CodiciErrore.ERRORE_011_La_postazione_manager_e_o_assistente_è_una_postazione_di_sistema
                ' ERRORE_011 to ERRORE_017 all concern the manager and assistant pair of
                ' postazioni. They cover a system postazione, the two postazioni being the same,
                ' either side not existing, an assistant already added and an association that
                ' does not exist. ERRORE_015 (already added) and ERRORE_017 (association not
                ' there) are the two sides of the same link. ERRORE_192 later also names the
                ' manager, as not permitted.
                Ris = "ERRORE_011_La_postazione_manager_e_o_assistente_è_una_postazione_di_sistema"
            Case CodiciErrore.ERRORE_012_La_postazione_manager_e_la_postazione_assistente_non_possono_coincidere
                Ris = "ERRORE_012_La_postazione_manager_e_la_postazione_assistente_non_possono_coincidere"
            Case CodiciErrore.ERRORE_013_La_postazione_manager_non_esiste
                Ris = "ERRORE_013_La_postazione_manager_non_esiste"
            Case CodiciErrore.ERRORE_014_La_postazione_assistente_non_esiste
                Ris = "ERRORE_014_La_postazione_assistente_non_esiste"
            Case CodiciErrore.ERRORE_015_La_postazione_assistente_è_già_aggiunta_alla_postazione_manager
                Ris = "ERRORE_015_La_postazione_assistente_è_già_aggiunta_alla_postazione_manager"
            Case CodiciErrore.ERRORE_016_La_postazione_manager_è_un_oggetto_di_sistema
                Ris = "ERRORE_016_La_postazione_manager_è_un_oggetto_di_sistema"
            Case CodiciErrore.ERRORE_017_L_associazione_manager_assistente_specificata_non_esiste
                Ris = "ERRORE_017_L_associazione_manager_assistente_specificata_non_esiste"
            ' ERRORE_018 to ERRORE_021 speak of a posizione, start and arrival, while ERRORE_057
            ' to ERRORE_060 repeat the same four checks for a postazione. The two quartets match
            ' one to one: equal endpoints, start does not exist, arrival does not exist, start
            ' does not hold the item. Each member still returns its own text.
            Case CodiciErrore.ERRORE_018_Posizione_di_partenza_e_arrivo_non_possono_coincidere
                Ris = "ERRORE_018_Posizione_di_partenza_e_arrivo_non_possono_coincidere"
            Case CodiciErrore.ERRORE_019_La_posizione_di_partenza_non_esiste
                Ris = "ERRORE_019_La_posizione_di_partenza_non_esiste"
            Case CodiciErrore.ERRORE_020_La_posizione_di_arrivo_non_esiste
                Ris = "ERRORE_020_La_posizione_di_arrivo_non_esiste"
            Case CodiciErrore.ERRORE_021_La_posizione_di_partenza_non_contiene_l_oggetto_selezionato
                Ris = "ERRORE_021_La_posizione_di_partenza_non_contiene_l_oggetto_selezionato"
            ' ERRORE_022 to ERRORE_025 each name one kind of holder that the object is still
            ' assigned to: hardware object, ticket, postazione, enterprise service. The function
            ' takes one code and returns one name, so a single result names only one holder.
            Case CodiciErrore.ERRORE_022_L_oggetto_è_assegnato_ad_almeno_un_oggetto_hardware
                Ris = "ERRORE_022_L_oggetto_è_assegnato_ad_almeno_un_oggetto_hardware"
            Case CodiciErrore.ERRORE_023_L_oggetto_è_assegnato_ad_almeno_un_ticket
                Ris = "ERRORE_023_L_oggetto_è_assegnato_ad_almeno_un_ticket"
            Case CodiciErrore.ERRORE_024_L_oggetto_è_assegnato_ad_almeno_una_postazione
                Ris = "ERRORE_024_L_oggetto_è_assegnato_ad_almeno_una_postazione"
            Case CodiciErrore.ERRORE_025_L_oggetto_è_assegnato_ad_almeno_un_servizio_enterprise
                Ris = "ERRORE_025_L_oggetto_è_assegnato_ad_almeno_un_servizio_enterprise"
            Case CodiciErrore.ERRORE_026_Impossibile_utilizzare_oggetti_di_sistema
                Ris = "ERRORE_026_Impossibile_utilizzare_oggetti_di_sistema"
            ' ERRORE_027 to ERRORE_030 follow the shape of the manager and assistant set, applied
            ' to master and accessory hardware models: the two models are equal, either side does
            ' not exist, already associated. ERRORE_031 is the general association-not-found text.
            ' It is distinct from ERRORE_017, which names the manager and assistant association.
            Case CodiciErrore.ERRORE_027_Il_modello_hardware_master_coincide_con_il_modello_hardware_accessorio
                Ris = "ERRORE_027_Il_modello_hardware_master_coincide_con_il_modello_hardware_accessorio"
            Case CodiciErrore.ERRORE_028_Il_modello_hardware_master_non_esiste
                Ris = "ERRORE_028_Il_modello_hardware_master_non_esiste"
            Case CodiciErrore.ERRORE_029_Il_modello_hardware_accessorio_non_esiste
                Ris = "ERRORE_029_Il_modello_hardware_accessorio_non_esiste"
            Case CodiciErrore.ERRORE_030_Il_modello_hardware_accessorio_è_già_associato_al_modello_hardware_master
                Ris = "ERRORE_030_Il_modello_hardware_accessorio_è_già_associato_al_modello_hardware_master"
            Case CodiciErrore.ERRORE_031_L_associazione_non_esiste
                Ris = "ERRORE_031_L_associazione_non_esiste"
            ' ERRORE_032 (documents associated with the object) and ERRORE_139 (the object
            ' contains at least one document) have close meanings under different numbers and
            ' words. A text search for documenti finds the first but not the second, whose word is
            ' documento.
            Case CodiciErrore.ERRORE_032_Ci_sono_documenti_associati_all_oggetto
                Ris = "ERRORE_032_Ci_sono_documenti_associati_all_oggetto"
            Case CodiciErrore.ERRORE_033_L_Organizzazione_è_bloccata
                Ris = "ERRORE_033_L_Organizzazione_è_bloccata"
            Case CodiciErrore.ERRORE_034_L_Organizzazione_è_sospesa
                Ris = "ERRORE_034_L_Organizzazione_è_sospesa"
            Case CodiciErrore.ERRORE_035_L_Organizzazione_non_è_sospesa
                Ris = "ERRORE_035_L_Organizzazione_non_è_sospesa"
            ' ERRORE_036 and ERRORE_037 report a disabled provider and a disabled contract.
            ' ERRORE_047 and ERRORE_048 say the same two kinds of record are not present. Disabled
            ' and not present are therefore separate names for the same two records.
            Case CodiciErrore.ERRORE_036_Il_fornitore_è_disabilitato
                Ris = "ERRORE_036_Il_fornitore_è_disabilitato"
            Case CodiciErrore.ERRORE_037_Il_contratto_è_disabilitato
                Ris = "ERRORE_037_Il_contratto_è_disabilitato"
            ' ERRORE_038 to ERRORE_043 cover empty or absent fields for hardware modules and
            ' software applications. ERRORE_041 (not present) and ERRORE_043 (already present) are
            ' opposite results of the same application check.
            Case CodiciErrore.ERRORE_038_Driver_Class_vuota
                Ris = "ERRORE_038_Driver_Class_vuota"
            Case CodiciErrore.ERRORE_039_Descrizione_modulo_hardware_vuota
                Ris = "ERRORE_039_Descrizione_modulo_hardware_vuota"
            Case CodiciErrore.ERRORE_040_Modulo_hardware_non_presente
                Ris = "ERRORE_040_Modulo_hardware_non_presente"
            Case CodiciErrore.ERRORE_041_Applicazione_software_non_presente
                Ris = "ERRORE_041_Applicazione_software_non_presente"
            Case CodiciErrore.ERRORE_042_Descrizione_applicazione_software_vuota
                Ris = "ERRORE_042_Descrizione_applicazione_software_vuota"
            Case CodiciErrore.ERRORE_043_Applicazione_software_già_presente
                Ris = "ERRORE_043_Applicazione_software_già_presente"
            ' ERRORE_044 joins six location levels with _o_ in one name, so the text does not say
            ' which level failed. ERRORE_046 does the same for type, manufacturer or model.
            ' ERRORE_231 to ERRORE_233 give each of those three its own name.
            Case CodiciErrore.ERRORE_044_Area_o_sito_o_building_o_piano_o_room_o_postazione_non_presente
                Ris = "ERRORE_044_Area_o_sito_o_building_o_piano_o_room_o_postazione_non_presente"
            Case CodiciErrore.ERRORE_045_La_postazione_del_proprietario_non_esiste
                Ris = "ERRORE_045_La_postazione_del_proprietario_non_esiste"
            Case CodiciErrore.ERRORE_046_Tipo_o_produttore_o_modello_non_presente
                Ris = "ERRORE_046_Tipo_o_produttore_o_modello_non_presente"
            ' ERRORE_047 to ERRORE_051 are single lookups that found nothing: provider, support
            ' contract, priority, coverage, support group. ERRORE_049 is the only one of these
            ' five with an accented letter.
            Case CodiciErrore.ERRORE_047_Fornitore_non_presente
                Ris = "ERRORE_047_Fornitore_non_presente"
            Case CodiciErrore.ERRORE_048_Contratto_di_assistenza_non_presente
                Ris = "ERRORE_048_Contratto_di_assistenza_non_presente"
            Case CodiciErrore.ERRORE_049_Priorità_non_presente
                Ris = "ERRORE_049_Priorità_non_presente"
            Case CodiciErrore.ERRORE_050_Copertura_non_presente
                Ris = "ERRORE_050_Copertura_non_presente"
            Case CodiciErrore.ERRORE_051_Gruppo_di_supporto_non_presente
                Ris = "ERRORE_051_Gruppo_di_supporto_non_presente"
            ' ERRORE_052 names the three cost centre levels in one message, while ERRORE_065 to
            ' ERRORE_067 name each level on its own. Which form comes back depends only on the
            ' integer passed in.
            Case CodiciErrore.ERRORE_052_CentroCosto_o_CentroSubCosto_o_CentroSubSubCosto_non_presente
                Ris = "ERRORE_052_CentroCosto_o_CentroSubCosto_o_CentroSubSubCosto_non_presente"
            ' ERRORE_053 to ERRORE_055 form one of several triads named Flag1 to Flag3. This one
            ' is for hardware; ERRORE_062 to ERRORE_064 are for postazioni, ERRORE_136 to
            ' ERRORE_138 for enterprise services and ERRORE_109 to ERRORE_111 for flag types.
            ' TipoProblema1 to TipoProblema3 in ERRORE_179 to ERRORE_181 follow the same numbered
            ' pattern. A fourth level for any kind would need a new member and a new Case.
            Case CodiciErrore.ERRORE_053_Flag1Hardware_non_presente
                Ris = "ERRORE_053_Flag1Hardware_non_presente"
            Case CodiciErrore.ERRORE_054_Flag2Hardware_non_presente
                Ris = "ERRORE_054_Flag2Hardware_non_presente"
            Case CodiciErrore.ERRORE_055_Flag3Hardware_non_presente
                Ris = "ERRORE_055_Flag3Hardware_non_presente"
            ' ERRORE_056 and ERRORE_094 share one pattern, log activated but the changes server is
            ' different. The first is for change logging and the second for ticket logging.
            Case CodiciErrore.ERRORE_056_Log_modifiche_attivato_ma_server_modifiche_diverso
                Ris = "ERRORE_056_Log_modifiche_attivato_ma_server_modifiche_diverso"
            Case CodiciErrore.ERRORE_057_La_postazione_di_arrivo_è_uguale_a_quella_di_partenza
                Ris = "ERRORE_057_La_postazione_di_arrivo_è_uguale_a_quella_di_partenza"
            Case CodiciErrore.ERRORE_058_La_postazione_di_partenza_non_esiste
                Ris = "ERRORE_058_La_postazione_di_partenza_non_esiste"
            Case CodiciErrore.ERRORE_059_La_postazione_di_arrivo_non_esiste
                Ris = "ERRORE_059_La_postazione_di_arrivo_non_esiste"
            Case CodiciErrore.ERRORE_060_La_postazione_di_partenza_non_contiene_l_oggetto_da_spostare
                Ris = "ERRORE_060_La_postazione_di_partenza_non_contiene_l_oggetto_da_spostare"
            ' ERRORE_061, ERRORE_072 and ERRORE_282 involve a user tied to a postazione or
            ' operator: not valid for the postazione, not a valid Windows user, Windows user not
            ' specified. ERRORE_070 and ERRORE_230 instead concern a user and the database.
            Case CodiciErrore.ERRORE_061_L_utente_associato_alla_postazione_non_è_valido
                Ris = "ERRORE_061_L_utente_associato_alla_postazione_non_è_valido"
            Case CodiciErrore.ERRORE_062_Flag1Postazione_non_presente
                Ris = "ERRORE_062_Flag1Postazione_non_presente"
            Case CodiciErrore.ERRORE_063_Flag2Postazione_non_presente
                Ris = "ERRORE_063_Flag2Postazione_non_presente"
            Case CodiciErrore.ERRORE_064_Flag3Postazione_non_presente
                Ris = "ERRORE_064_Flag3Postazione_non_presente"
            Case CodiciErrore.ERRORE_065_CentroCosto_non_presente
                Ris = "ERRORE_065_CentroCosto_non_presente"
            Case CodiciErrore.ERRORE_066_CentroSubCosto_non_presente
                Ris = "ERRORE_066_CentroSubCosto_non_presente"
            Case CodiciErrore.ERRORE_067_CentroSubSubCosto_non_presente
                Ris = "ERRORE_067_CentroSubSubCosto_non_presente"
            ' ERRORE_068 and ERRORE_069 concern including an object: the object to include does
            ' not exist, or it is already in the list. ERRORE_134 and ERRORE_182 say already
            ' contained for a group and for a set. The already-present meaning is therefore split
            ' over several numbers by the kind of container.
            Case CodiciErrore.ERRORE_068_L_oggetto_da_includere_non_esiste
                Ris = "ERRORE_068_L_oggetto_da_includere_non_esiste"
            Case CodiciErrore.ERRORE_069_L_oggetto_è_già_incluso_nell_elenco
                Ris = "ERRORE_069_L_oggetto_è_già_incluso_nell_elenco"
            Case CodiciErrore.ERRORE_070_L_utente_non_è_presente_oppure_è_il_proprietario_del_database
                Ris = "ERRORE_070_L_utente_non_è_presente_oppure_è_il_proprietario_del_database"
            Case CodiciErrore.ERRORE_072_L_operatore_non_è_un_utente_Windows_valido
                Ris = "ERRORE_072_L_operatore_non_è_un_utente_Windows_valido"
            ' ERRORE_073 concerns a print module with no dimensions set. ERRORE_284 to ERRORE_286
            ' later add an unrecognised print module type, a print module that does not exist and
            ' a page that does not exist.
            Case CodiciErrore.ERRORE_073_Il_modulo_stampa_non_ha_le_dimensioni_impostate
                Ris = "ERRORE_073_Il_modulo_stampa_non_ha_le_dimensioni_impostate"
            ' ERRORE_074 joins two conditions in one name: the ticket does not exist or is already
            ' closed. ERRORE_086 and ERRORE_087 report the same two conditions separately.
            ' ERRORE_097 and ERRORE_126 combine not existing with not assigned, and with not
            ' assigned or closed. A text check for a closed ticket therefore has to consider the
            ' combined names as well as ERRORE_087.
            Case CodiciErrore.ERRORE_074_Il_ticket_non_esiste_oppure_è_già_chiuso
                Ris = "ERRORE_074_Il_ticket_non_esiste_oppure_è_già_chiuso"
            Case CodiciErrore.ERRORE_075_Il_servizio_accessorio_non_è_associato_al_ticket
                Ris = "ERRORE_075_Il_servizio_accessorio_non_è_associato_al_ticket"
            ' ERRORE_076 to ERRORE_078 cover document names and existence: empty name, unknown
            ' document, duplicate name. ERRORE_270 and ERRORE_271 are the failure names for
            ' inserting a document and a share.
            Case CodiciErrore.ERRORE_076_Nome_documento_vuoto
                Ris = "ERRORE_076_Nome_documento_vuoto"
            Case CodiciErrore.ERRORE_077_Il_documento_specificato_non_esiste
                Ris = "ERRORE_077_Il_documento_specificato_non_esiste"
            Case CodiciErrore.ERRORE_078_Esiste_già_un_documento_con_lo_stesso_nome
                Ris = "ERRORE_078_Esiste_già_un_documento_con_lo_stesso_nome"
            Case CodiciErrore.ERRORE_079_L_oggetto_padre_è_un_oggetto_di_sistema
                Ris = "ERRORE_079_L_oggetto_padre_è_un_oggetto_di_sistema"
            ' ERRORE_080 to ERRORE_085 are six parallel names for a file extension still in use
            ' through a document attached to a hardware object, ticket, hardware model,
            ' postazione, contract or enterprise service. The object kinds repeat the list in
            ' ERRORE_022 to ERRORE_025 and add hardware model and contract.
            Case CodiciErrore.ERRORE_080_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_oggetto_hardware
                Ris = "ERRORE_080_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_oggetto_hardware"
            Case CodiciErrore.ERRORE_081_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_ticket
                Ris = "ERRORE_081_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_ticket"
            Case CodiciErrore.ERRORE_082_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_modello_hardware
                Ris = "ERRORE_082_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_modello_hardware"
            Case CodiciErrore.ERRORE_083_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_una_postazione
                Ris = "ERRORE_083_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_una_postazione"
            Case CodiciErrore.ERRORE_084_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_contratto
                Ris = "ERRORE_084_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_contratto"
            Case CodiciErrore.ERRORE_085_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_servizio_enterprise
                Ris = "ERRORE_085_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_servizio_enterprise"

            ' ERRORE_086 to ERRORE_090 check the ticket and the operator: ticket does not exist,
            ' ticket closed, not assigned to the current operator, operator does not exist,
            ' operator does not match the current user. ERRORE_088 and ERRORE_359 share the words
            ' not assigned to the current operator, the second for a dependent ticket. ERRORE_386
            ' states the opposite, already assigned to the current operator.
            Case CodiciErrore.ERRORE_086_Il_ticket_non_esiste
                Ris = "ERRORE_086_Il_ticket_non_esiste"
            Case CodiciErrore.ERRORE_087_Il_ticket_è_chiuso
                Ris = "ERRORE_087_Il_ticket_è_chiuso"
            Case CodiciErrore.ERRORE_088_Il_ticket_non_è_assegnato_all_operatore_corrente
                Ris = "ERRORE_088_Il_ticket_non_è_assegnato_all_operatore_corrente"
            Case CodiciErrore.ERRORE_089_L_operatore_non_esiste
                Ris = "ERRORE_089_L_operatore_non_esiste"
            Case CodiciErrore.ERRORE_090_L_operatore_selezionato_non_corrisponde_all_utente_corrente
                Ris = "ERRORE_090_L_operatore_selezionato_non_corrisponde_all_utente_corrente"
            ' This name spells the verb é rather than the è used elsewhere in the list, and the
            ' literal copies that spelling. A T-SQL search for the text typed with è matches it
            ' only under a collation that ignores accents.
            Case CodiciErrore.ERRORE_092_L_ora_di_inizio_del_periodo_di_copertura_é_successiva_o_uguale_all_ora_di_fine
                Ris = "ERRORE_092_L_ora_di_inizio_del_periodo_di_copertura_é_successiva_o_uguale_all_ora_di_fine"
            ' ERRORE_093 reports that no change was requested. It sits in the ERRORE_ group, so a
            ' caller that treats every ERRORE_ name as a failure also treats an empty update as
            ' one.
            Case CodiciErrore.ERRORE_093_Nessuna_modifica_richiesta
                Ris = "ERRORE_093_Nessuna_modifica_richiesta"
            Case CodiciErrore.ERRORE_094_Log_ticket_attivato_ma_server_modifiche_diverso
                Ris = "ERRORE_094_Log_ticket_attivato_ma_server_modifiche_diverso"
            Case CodiciErrore.ERRORE_095_Il_ticket_ha_una_sospensione_di_sistema
                Ris = "ERRORE_095_Il_ticket_ha_una_sospensione_di_sistema"
            ' ERRORE_096, ERRORE_113 and ERRORE_127 all compare a date with the last modification:
            ' for an object, for a ticket, and the current date against the ticket's last change.
            ' ERRORE_316 to ERRORE_320 extend date-order checks to work periods.
            Case CodiciErrore.ERRORE_096_La_data_di_modifica_dell_oggetto_è_precedente_all_ultima_modifica
                Ris = "ERRORE_096_La_data_di_modifica_dell_oggetto_è_precedente_all_ultima_modifica"
            Case CodiciErrore.ERRORE_097_Il_ticket_non_esiste_oppure_non_è_assegnato
                Ris = "ERRORE_097_Il_ticket_non_esiste_oppure_non_è_assegnato"
            Case CodiciErrore.ERRORE_098_Tipo_di_problema_non_definito
                Ris = "ERRORE_098_Tipo_di_problema_non_definito"
            ' ERRORE_099 is named only Parametri_di_sistema, with no verb, so the text alone does
            ' not say what about the system parameters went wrong.
            Case CodiciErrore.ERRORE_099_Parametri_di_sistema
                Ris = "ERRORE_099_Parametri_di_sistema"
            Case CodiciErrore.ERRORE_101_Il_ticket_è_assegnato_ad_un_altro_operatore
                Ris = "ERRORE_101_Il_ticket_è_assegnato_ad_un_altro_operatore"
            ' ERRORE_102, ERRORE_129 and ERRORE_302 share one pattern: the server delegated to
            ' hand out a unique number is not the current server. They cover the ticket number,
            ' the suspension number and the work number. They are separate members, and their
            ' texts differ only in the middle words.
            Case CodiciErrore.ERRORE_102_Il_server_delegato_per_fornire_il_numero_univoco_del_ticket_non_è_il_server_corrente
                Ris = "ERRORE_102_Il_server_delegato_per_fornire_il_numero_univoco_del_ticket_non_è_il_server_corrente"
            ' ERRORE_105 to ERRORE_107 concern support on the object and the contract: support
            ' switched off, contract type not recognised or not valid, support contract expired.
            Case CodiciErrore.ERRORE_105_L_assistenza_sull_oggetto_è_disattivata
                Ris = "ERRORE_105_L_assistenza_sull_oggetto_è_disattivata"
            Case CodiciErrore.ERRORE_106_Il_tipo_contratto_non_è_riconosciuto_o_non_è_valido
                Ris = "ERRORE_106_Il_tipo_contratto_non_è_riconosciuto_o_non_è_valido"
            Case CodiciErrore.ERRORE_107_Il_contratto_di_assistenza_è_scaduto
                Ris = "ERRORE_107_Il_contratto_di_assistenza_è_scaduto"
            Case CodiciErrore.ERRORE_109_Tipo_Flag1_non_presente
                Ris = "ERRORE_109_Tipo_Flag1_non_presente"
            Case CodiciErrore.ERRORE_110_Tipo_Flag2_non_presente
                Ris = "ERRORE_110_Tipo_Flag2_non_presente"
            Case CodiciErrore.ERRORE_111_Tipo_Flag3_non_presente
                Ris = "ERRORE_111_Tipo_Flag3_non_presente"
            ' ERRORE_112 (ticket number not present) and ERRORE_115 (postazione does not exist)
            ' stand on their own. ERRORE_113 between them belongs with the date checks noted at
            ' ERRORE_096.
            Case CodiciErrore.ERRORE_112_Numero_ticket_non_presente
                Ris = "ERRORE_112_Numero_ticket_non_presente"
            Case CodiciErrore.ERRORE_113_La_data_di_modifica_del_ticket_è_precedente_all_ultima_modifica
                Ris = "ERRORE_113_La_data_di_modifica_del_ticket_è_precedente_all_ultima_modifica"
            Case CodiciErrore.ERRORE_115_La_postazione_non_esiste
                Ris = "ERRORE_115_La_postazione_non_esiste"
            ' ERRORE_120 and ERRORE_121 report a ticket held back by an active dependency or by a
            ' preset activity deadline. The dependency theme returns in ERRORE_326 to ERRORE_338
            ' and ERRORE_358 to ERRORE_361.
            Case CodiciErrore.ERRORE_120_Il_ticket_ha_almeno_una_dipendenza_ancora_attiva
                Ris = "ERRORE_120_Il_ticket_ha_almeno_una_dipendenza_ancora_attiva"
            Case CodiciErrore.ERRORE_121_Il_ticket_ha_una_data_di_scadenza_attività_predeterminata
                Ris = "ERRORE_121_Il_ticket_ha_una_data_di_scadenza_attività_predeterminata"
            ' ERRORE_123 to ERRORE_130 cover a user or group, suspension type, assignment, date
            ' order and suspension state. ERRORE_130 (not suspended) and ERRORE_258 (suspended)
            ' are opposite states of one check, and ERRORE_095 reports a system suspension.
            Case CodiciErrore.ERRORE_123_L_utente_o_il_gruppo_specificato_non_esiste
                Ris = "ERRORE_123_L_utente_o_il_gruppo_specificato_non_esiste"
            Case CodiciErrore.ERRORE_124_Tipo_sospensione_non_presente
                Ris = "ERRORE_124_Tipo_sospensione_non_presente"
            Case CodiciErrore.ERRORE_126_Il_ticket_non_esiste_oppure_non_è_stato_assegnato_oppure_è_già_stato_chiuso
                Ris = "ERRORE_126_Il_ticket_non_esiste_oppure_non_è_stato_assegnato_oppure_è_già_stato_chiuso"
            Case CodiciErrore.ERRORE_127_La_data_corrente_è_precedente_a_quella_dell_ultima_modifica_del_ticket
                Ris = "ERRORE_127_La_data_corrente_è_precedente_a_quella_dell_ultima_modifica_del_ticket"
            Case CodiciErrore.ERRORE_129_Il_server_delegato_per_fornire_il_numero_univoco_di_sospensione_del_ticket_non_è_il_server_corrente
                Ris = "ERRORE_129_Il_server_delegato_per_fornire_il_numero_univoco_di_sospensione_del_ticket_non_è_il_server_corrente"
            Case CodiciErrore.ERRORE_130_Il_ticket_non_è_sospeso
                Ris = "ERRORE_130_Il_ticket_non_è_sospeso"

            ' ERRORE_131 to ERRORE_135 concern enterprise service groups and object groups.
            ' ERRORE_134 and ERRORE_135 are the already-contained and not-contained pair for a
            ' group. ERRORE_182 and ERRORE_183 form the same pair for a set, and ERRORE_194 and
            ' ERRORE_195 for a technical role.
            Case CodiciErrore.ERRORE_131_Il_gruppo_di_servizi_enterprise_non_esiste
                Ris = "ERRORE_131_Il_gruppo_di_servizi_enterprise_non_esiste"
            Case CodiciErrore.ERRORE_132_Il_servizio_enterprise_non_esiste
                Ris = "ERRORE_132_Il_servizio_enterprise_non_esiste"
            Case CodiciErrore.ERRORE_133_Il_gruppo_di_oggetti_non_esiste
                Ris = "ERRORE_133_Il_gruppo_di_oggetti_non_esiste"
            Case CodiciErrore.ERRORE_134_L_oggetto_è_già_contenuto_nel_gruppo
                Ris = "ERRORE_134_L_oggetto_è_già_contenuto_nel_gruppo"
            Case CodiciErrore.ERRORE_135_L_oggetto_non_è_contenuto_nel_gruppo
                Ris = "ERRORE_135_L_oggetto_non_è_contenuto_nel_gruppo"
            Case CodiciErrore.ERRORE_136_Flag1ServizioEnterprise_non_presente
                Ris = "ERRORE_136_Flag1ServizioEnterprise_non_presente"
            Case CodiciErrore.ERRORE_137_Flag2ServizioEnterprise_non_presente
                Ris = "ERRORE_137_Flag2ServizioEnterprise_non_presente"
            Case CodiciErrore.ERRORE_138_Flag3ServizioEnterprise_non_presente
                Ris = "ERRORE_138_Flag3ServizioEnterprise_non_presente"
            Case CodiciErrore.ERRORE_139_L_oggetto_contiene_almeno_un_documento
                Ris = "ERRORE_139_L_oggetto_contiene_almeno_un_documento"
            ' ERRORE_140 to ERRORE_143 concern connectors and their TCP ports: bad port value,
            ' port already used by another connector, connector already registered, connector not
            ' registered. ERRORE_170 widens the not-registered case to no connector of a given
            ' type.
            Case CodiciErrore.ERRORE_140_Valore_della_porta_TCP_errato
                Ris = "ERRORE_140_Valore_della_porta_TCP_errato"
            Case CodiciErrore.ERRORE_141_Il_numero_della_porta_TCP_è_già_assegnato_ad_un_altro_connettore
                Ris = "ERRORE_141_Il_numero_della_porta_TCP_è_già_assegnato_ad_un_altro_connettore"
            Case CodiciErrore.ERRORE_142_Il_connettore_è_già_registrato_nel_database
                Ris = "ERRORE_142_Il_connettore_è_già_registrato_nel_database"
            Case CodiciErrore.ERRORE_143_Il_connettore_non_è_registrato_nel_database
                Ris = "ERRORE_143_Il_connettore_non_è_registrato_nel_database"
            ' ERRORE_145 to ERRORE_152 cover the automatic update context for objects: present but
            ' not enabled, minimum parameters absent, limit organisation does not exist or is
            ' read-only, not compatible, load postazione beyond limits, not unique. ERRORE_162,
            ' ERRORE_163 and ERRORE_166 repeat present but not enabled, not unique and not
            ' compatible for postazioni.
            Case CodiciErrore.ERRORE_145_Oggetto_presente_nel_contesto_ma_non_abilitato_all_aggiornamento_automatico
                Ris = "ERRORE_145_Oggetto_presente_nel_contesto_ma_non_abilitato_all_aggiornamento_automatico"
            Case CodiciErrore.ERRORE_146_Parametri_minimi_mancanti_per_eseguire_l_aggiornamento
                Ris = "ERRORE_146_Parametri_minimi_mancanti_per_eseguire_l_aggiornamento"
            Case CodiciErrore.ERRORE_147_L_organizzazione_limite_non_esiste
                Ris = "ERRORE_147_L_organizzazione_limite_non_esiste"
            Case CodiciErrore.ERRORE_148_L_organizzazione_limite_è_di_sola_lettura
                Ris = "ERRORE_148_L_organizzazione_limite_è_di_sola_lettura"
            Case CodiciErrore.ERRORE_149_Oggetto_non_compatibile_con_il_contesto_di_aggiornamento
                Ris = "ERRORE_149_Oggetto_non_compatibile_con_il_contesto_di_aggiornamento"
            Case CodiciErrore.ERRORE_151_Postazione_di_carico_oltre_i_limiti_di_aggiornamento_automatico
                Ris = "ERRORE_151_Postazione_di_carico_oltre_i_limiti_di_aggiornamento_automatico"
            Case CodiciErrore.ERRORE_152_Oggetto_non_unico_nel_contesto_di_aggiornamento
                Ris = "ERRORE_152_Oggetto_non_unico_nel_contesto_di_aggiornamento"
            Case CodiciErrore.ERRORE_153_Il_database_non_è_in_versione_demo
                Ris = "ERRORE_153_Il_database_non_è_in_versione_demo"
            Case CodiciErrore.ERRORE_154_L_oggetto_non_è_stato_trovato_nella_vista_collegata
                Ris = "ERRORE_154_L_oggetto_non_è_stato_trovato_nella_vista_collegata"
            ' ERRORE_155 to ERRORE_161 concern the local administrator, network interfaces and
            ' addresses. They cover an interface not found, an interface still holding an IP
            ' address, an IP address that already exists, is not valid or does not exist, and a
            ' MAC address that is not valid. No address is checked here, since the function
            ' receives only the code and names it.
            Case CodiciErrore.ERRORE_155_L_amministratore_locale_non_è_stato_trovato
                Ris = "ERRORE_155_L_amministratore_locale_non_è_stato_trovato"
            Case CodiciErrore.ERRORE_156_L_interfaccia_non_è_stata_trovata
                Ris = "ERRORE_156_L_interfaccia_non_è_stata_trovata"
            Case CodiciErrore.ERRORE_157_L_interfaccia_contiene_almeno_un_indirizzo_IP
                Ris = "ERRORE_157_L_interfaccia_contiene_almeno_un_indirizzo_IP"
            Case CodiciErrore.ERRORE_158_L_indirizzo_IP_esiste_già
                Ris = "ERRORE_158_L_indirizzo_IP_esiste_già"
            Case CodiciErrore.ERRORE_159_L_indirizzo_IP_non_è_valido
                Ris = "ERRORE_159_L_indirizzo_IP_non_è_valido"
            Case CodiciErrore.ERRORE_160_L_indirizzo_IP_non_esiste
                Ris = "ERRORE_160_L_indirizzo_IP_non_esiste"
            Case CodiciErrore.ERRORE_161_L_indirizzo_MAC_non_è_valido
                Ris = "ERRORE_161_L_indirizzo_MAC_non_è_valido"
            Case CodiciErrore.ERRORE_162_Postazione_presente_nel_contesto_ma_non_abilitata_all_aggiornamento_automatico
                Ris = "ERRORE_162_Postazione_presente_nel_contesto_ma_non_abilitata_all_aggiornamento_automatico"
            Case CodiciErrore.ERRORE_163_Postazione_non_unica_nel_contesto_di_aggiornamento
                Ris = "ERRORE_163_Postazione_non_unica_nel_contesto_di_aggiornamento"
            ' ERRORE_164, ERRORE_168 and ERRORE_169 name the entry and exit rooms used by
            ' automatic updates. ERRORE_167 reports a postazione still holding hardware objects,
            ' parallel to ERRORE_157 for an interface still holding an IP address.
            Case CodiciErrore.ERRORE_164_Room_di_ingresso_oltre_i_limiti_di_aggiornamento_automatico
                Ris = "ERRORE_164_Room_di_ingresso_oltre_i_limiti_di_aggiornamento_automatico"
            Case CodiciErrore.ERRORE_166_Postazione_non_compatibile_con_il_contesto_di_aggiornamento
                Ris = "ERRORE_166_Postazione_non_compatibile_con_il_contesto_di_aggiornamento"
            Case CodiciErrore.ERRORE_167_La_postazione_contiene_almeno_un_oggetto_hardware
                Ris = "ERRORE_167_La_postazione_contiene_almeno_un_oggetto_hardware"
            Case CodiciErrore.ERRORE_168_La_postazione_è_contenuta_nella_room_di_uscita
                Ris = "ERRORE_168_La_postazione_è_contenuta_nella_room_di_uscita"
            Case CodiciErrore.ERRORE_169_La_postazione_è_contenuta_nella_room_di_ingresso
                Ris = "ERRORE_169_La_postazione_è_contenuta_nella_room_di_ingresso"
            Case CodiciErrore.ERRORE_170_Nessun_connettore_di_questo_tipo_è_registrato_nel_database
                Ris = "ERRORE_170_Nessun_connettore_di_questo_tipo_è_registrato_nel_database"
            ' ERRORE_171 to ERRORE_175 form the approval set for connector objects: not approved,
            ' added to the pending list, connector needs no prior approval, not pending, and
            ' approval required but no unique GUID supplied.
            Case CodiciErrore.ERRORE_171_L_oggetto_non_è_approvato
                Ris = "ERRORE_171_L_oggetto_non_è_approvato"
            ' The text of ERRORE_172 reports that the object was put on the pending approval list,
            ' which describes something that was done, yet it carries the ERRORE_ prefix. A caller
            ' that goes by the prefix puts it with the failures.
            Case CodiciErrore.ERRORE_172_L_oggetto_è_stato_aggiunto_alla_lista_degli_oggetti_in_attesa_di_approvazione
                Ris = "ERRORE_172_L_oggetto_è_stato_aggiunto_alla_lista_degli_oggetti_in_attesa_di_approvazione"
            Case CodiciErrore.ERRORE_173_Il_connettore_non_richiede_l_approvazione_preventiva_degli_oggetti
                Ris = "ERRORE_173_Il_connettore_non_richiede_l_approvazione_preventiva_degli_oggetti"
            Case CodiciErrore.ERRORE_174_L_oggetto_non_è_in_attesa_di_approvazione
                Ris = "ERRORE_174_L_oggetto_non_è_in_attesa_di_approvazione"
            ' This is one of the longest names returned, well over 100 characters. The
            ' declared SQL return length must be wide enough to hold such names whole.
            Case CodiciErrore.ERRORE_175_Il_connettore_richiede_l_approvazione_preventiva_degli_oggetti_ma_l_oggetto_non_ha_fornito_un_GUID_univoco_per_l_aggiornamento
                Ris = "ERRORE_175_Il_connettore_richiede_l_approvazione_preventiva_degli_oggetti_ma_l_oggetto_non_ha_fornito_un_GUID_univoco_per_l_aggiornamento"
            ' ERRORE_176 and ERRORE_177 say a connector cannot handle hardware objects or
            ' postazioni. Together with ERRORE_299, about creating new objects or postazioni, they
            ' are the names for what a connector may do.
            Case CodiciErrore.ERRORE_176_Il_connettore_non_può_gestire_gli_oggetti_hardware
                Ris = "ERRORE_176_Il_connettore_non_può_gestire_gli_oggetti_hardware"
            Case CodiciErrore.ERRORE_177_Il_connettore_non_può_gestire_le_postazioni
                Ris = "ERRORE_177_Il_connettore_non_può_gestire_le_postazioni"
            Case CodiciErrore.ERRORE_179_TipoProblema1_non_presente
                Ris = "ERRORE_179_TipoProblema1_non_presente"
            Case CodiciErrore.ERRORE_180_TipoProblema2_non_presente
                Ris = "ERRORE_180_TipoProblema2_non_presente"
            Case CodiciErrore.ERRORE_181_TipoProblema3_non_presente
                Ris = "ERRORE_181_TipoProblema3_non_presente"
            Case CodiciErrore.ERRORE_182_L_oggetto_è_già_presente_nell_insieme
                Ris = "ERRORE_182_L_oggetto_è_già_presente_nell_insieme"
            Case CodiciErrore.ERRORE_183_L_oggetto_non_è_presente_nell_insieme
                Ris = "ERRORE_183_L_oggetto_non_è_presente_nell_insieme"
            ' ERRORE_184 to ERRORE_200 mix unrelated checks in numeric order. They cover an
            ' element not authorised for its parent, the database update state, support group
            ' types, postazione types and groups, the manager, technical roles, the mail server
            ' setup and sending, object authorisation for a problem type, and enterprise service
            ' state limits. The order follows the number in the name and has no effect on results.
            Case CodiciErrore.ERRORE_184_L_elemento_non_è_autorizzato_per_l_oggetto_genitore
                Ris = "ERRORE_184_L_elemento_non_è_autorizzato_per_l_oggetto_genitore"
            Case CodiciErrore.ERRORE_186_Database_non_in_fase_di_aggiornamento
                Ris = "ERRORE_186_Database_non_in_fase_di_aggiornamento"
            Case CodiciErrore.ERRORE_187_Il_tipo_di_gruppo_di_supporto_di_primo_livello_non_è_presente
                Ris = "ERRORE_187_Il_tipo_di_gruppo_di_supporto_di_primo_livello_non_è_presente"
            Case CodiciErrore.ERRORE_188_Il_tipo_di_gruppo_di_supporto_di_secondo_livello_non_è_presente
                Ris = "ERRORE_188_Il_tipo_di_gruppo_di_supporto_di_secondo_livello_non_è_presente"
            Case CodiciErrore.ERRORE_189_Il_tipo_di_postazione_specificato_non_esiste
                Ris = "ERRORE_189_Il_tipo_di_postazione_specificato_non_esiste"
            Case CodiciErrore.ERRORE_190_La_postazione_non_è_presente_nel_gruppo_specificato
                Ris = "ERRORE_190_La_postazione_non_è_presente_nel_gruppo_specificato"
            Case CodiciErrore.ERRORE_191_Il_tipo_della_postazione_non_è_ammesso
                Ris = "ERRORE_191_Il_tipo_della_postazione_non_è_ammesso"
            Case CodiciErrore.ERRORE_192_Il_manager_specificato_non_è_permesso
                Ris = "ERRORE_192_Il_manager_specificato_non_è_permesso"
            Case CodiciErrore.ERRORE_193_Il_ruolo_tecnico_non_esiste
                Ris = "ERRORE_193_Il_ruolo_tecnico_non_esiste"
            Case CodiciErrore.ERRORE_194_La_postazione_è_già_contenuta_nel_ruolo_tecnico
                Ris = "ERRORE_194_La_postazione_è_già_contenuta_nel_ruolo_tecnico"
            Case CodiciErrore.ERRORE_195_La_postazione_non_è_contenuta_nel_ruolo_tecnico
                Ris = "ERRORE_195_La_postazione_non_è_contenuta_nel_ruolo_tecnico"
            ' ERRORE_197 and ERRORE_198 are the mail failures in the ERRORE_ group: configuration
            ' not present, and errors while sending. CODICE_019 and CODICE_020 also mention a
            ' failed mail, so mail trouble can arrive under either prefix.
            Case CodiciErrore.ERRORE_197_La_configurazione_del_server_di_posta_non_è_presente
                Ris = "ERRORE_197_La_configurazione_del_server_di_posta_non_è_presente"
            Case CodiciErrore.ERRORE_198_Riscontrati_errori_durante_l_invio_di_una_mail
                Ris = "ERRORE_198_Riscontrati_errori_durante_l_invio_di_una_mail"
            Case CodiciErrore.ERRORE_199_Oggetto_non_autorizzato_per_il_tipo_di_problema
                Ris = "ERRORE_199_Oggetto_non_autorizzato_per_il_tipo_di_problema"
            Case CodiciErrore.ERRORE_200_Parametri_di_stato_del_servizio_enterprise_fuori_dai_limiti
                Ris = "ERRORE_200_Parametri_di_stato_del_servizio_enterprise_fuori_dai_limiti"
            ' ERRORE_204 to ERRORE_210 concern the operational plan: the plan, a plan version or a
            ' draft does not exist, or an object type is not recognised. ERRORE_236, ERRORE_238 to
            ' ERRORE_240 and ERRORE_256 add rules about the plan's default objects.
            Case CodiciErrore.ERRORE_204_Il_piano_operativo_non_esiste
                Ris = "ERRORE_204_Il_piano_operativo_non_esiste"
            Case CodiciErrore.ERRORE_205_La_versione_del_piano_operativo_non_esiste
                Ris = "ERRORE_205_La_versione_del_piano_operativo_non_esiste"
            Case CodiciErrore.ERRORE_209_Tipo_oggetto_non_riconosciuto
                Ris = "ERRORE_209_Tipo_oggetto_non_riconosciuto"
            Case CodiciErrore.ERRORE_210_La_bozza_del_piano_operativo_non_esiste
                Ris = "ERRORE_210_La_bozza_del_piano_operativo_non_esiste"
            ' ERRORE_221 to ERRORE_228 each test whether one element is authorised for the problem
            ' type: contract, priority type, coverage type, first and second level support group
            ' types, and support group. The same element-by-element pattern returns for the
            ' defaults used at ticket opening in ERRORE_368 to ERRORE_381.
            Case CodiciErrore.ERRORE_221_Il_tipo_di_problema_non_ammette_l_utilizzo_con_un_contratto
                Ris = "ERRORE_221_Il_tipo_di_problema_non_ammette_l_utilizzo_con_un_contratto"
            Case CodiciErrore.ERRORE_223_Il_contratto_non_è_autorizzato_per_il_tipo_di_problema
                Ris = "ERRORE_223_Il_contratto_non_è_autorizzato_per_il_tipo_di_problema"
            Case CodiciErrore.ERRORE_224_Il_tipo_priorità_non_è_autorizzato_per_il_tipo_di_problema
                Ris = "ERRORE_224_Il_tipo_priorità_non_è_autorizzato_per_il_tipo_di_problema"
            Case CodiciErrore.ERRORE_225_Il_tipo_copertura_non_è_autorizzato_per_il_tipo_di_problema
                Ris = "ERRORE_225_Il_tipo_copertura_non_è_autorizzato_per_il_tipo_di_problema"
            Case CodiciErrore.ERRORE_226_Il_tipo_di_gruppo_di_supporto_di_primo_livello_non_è_autorizzato_all_assegnazione_per_il_tipo_di_problema
                Ris = "ERRORE_226_Il_tipo_di_gruppo_di_supporto_di_primo_livello_non_è_autorizzato_all_assegnazione_per_il_tipo_di_problema"
            Case CodiciErrore.ERRORE_227_Il_tipo_di_gruppo_di_supporto_di_secondo_livello_non_è_autorizzato_all_assegnazione_per_il_tipo_di_problema
                Ris = "ERRORE_227_Il_tipo_di_gruppo_di_supporto_di_secondo_livello_non_è_autorizzato_all_assegnazione_per_il_tipo_di_problema"
            Case CodiciErrore.ERRORE_228_Il_gruppo_di_supporto_non_è_autorizzato_all_assegnazione_per_il_tipo_di_problema
                Ris = "ERRORE_228_Il_gruppo_di_supporto_non_è_autorizzato_all_assegnazione_per_il_tipo_di_problema"
            ' ERRORE_230 to ERRORE_235 cover a user already assigned to the database, hardware
            ' type, manufacturer and model each not present, and a postazione type or hardware
            ' type not authorised for the problem type.
            Case CodiciErrore.ERRORE_230_L_utente_è_già_assegnato_al_database
                Ris = "ERRORE_230_L_utente_è_già_assegnato_al_database"
            Case CodiciErrore.ERRORE_231_Tipo_hardware_non_presente
                Ris = "ERRORE_231_Tipo_hardware_non_presente"
            Case CodiciErrore.ERRORE_232_Produttore_hardware_non_presente
                Ris = "ERRORE_232_Produttore_hardware_non_presente"
            Case CodiciErrore.ERRORE_233_Modello_hardware_non_presente
                Ris = "ERRORE_233_Modello_hardware_non_presente"
            Case CodiciErrore.ERRORE_234_Il_tipo_postazione_non_è_autorizzato_per_il_tipo_problema
                Ris = "ERRORE_234_Il_tipo_postazione_non_è_autorizzato_per_il_tipo_problema"
            Case CodiciErrore.ERRORE_235_Il_tipo_hardware_non_è_autorizzato_per_il_tipo_problema
                Ris = "ERRORE_235_Il_tipo_hardware_non_è_autorizzato_per_il_tipo_problema"
            Case CodiciErrore.ERRORE_236_Il_tipo_di_oggetti_specificato_per_il_piano_operativo_non_è_ammesso
                Ris = "ERRORE_236_Il_tipo_di_oggetti_specificato_per_il_piano_operativo_non_è_ammesso"
            Case CodiciErrore.ERRORE_237_Impossibile_aggiungere_un_oggetto_di_sistema
                Ris = "ERRORE_237_Impossibile_aggiungere_un_oggetto_di_sistema"
            ' ERRORE_238 to ERRORE_240 state one rule three times, once for each default object
            ' type of the operational plan: enterprise service, postazione, hardware object.
            ' ERRORE_241 to ERRORE_243 follow with the same three types, for a problem type that
            ' cannot be used with them, in the same order.
            Case CodiciErrore.ERRORE_238_L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_piano_operativo_quando_il_tipo_degli_oggetti_predefiniti_è_servizio_enterprise
                Ris = "ERRORE_238_L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_piano_operativo_quando_il_tipo_degli_oggetti_predefiniti_è_servizio_enterprise"
            Case CodiciErrore.ERRORE_239_L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_piano_operativo_quando_il_tipo_degli_oggetti_predefiniti_è_postazione
                Ris = "ERRORE_239_L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_piano_operativo_quando_il_tipo_degli_oggetti_predefiniti_è_postazione"
            Case CodiciErrore.ERRORE_240_L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_piano_operativo_quando_il_tipo_degli_oggetti_predefiniti_è_oggetto_hardware
                Ris = "ERRORE_240_L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_piano_operativo_quando_il_tipo_degli_oggetti_predefiniti_è_oggetto_hardware"
            Case CodiciErrore.ERRORE_241_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_per_oggetti_di_tipo_servizio_enterprise
                Ris = "ERRORE_241_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_per_oggetti_di_tipo_servizio_enterprise"
            Case CodiciErrore.ERRORE_242_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_per_oggetti_di_tipo_postazione
                Ris = "ERRORE_242_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_per_oggetti_di_tipo_postazione"
            Case CodiciErrore.ERRORE_243_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_per_oggetti_di_tipo_oggetto_hardware
                Ris = "ERRORE_243_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_per_oggetti_di_tipo_oggetto_hardware"
            ' ERRORE_244 to ERRORE_247 say when a problem type cannot be used: without a contract,
            ' with the object's default contract, with any contract, or with the object's default
            ' support group. ERRORE_221 and ERRORE_246 both forbid a contract for the problem
            ' type, in different wording and under different numbers.
            Case CodiciErrore.ERRORE_244_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_senza_contratto
                Ris = "ERRORE_244_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_senza_contratto"
            Case CodiciErrore.ERRORE_245_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_con_il_contratto_predefinito_per_l_oggetto
                Ris = "ERRORE_245_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_con_il_contratto_predefinito_per_l_oggetto"
            Case CodiciErrore.ERRORE_246_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_con_un_contratto
                Ris = "ERRORE_246_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_con_un_contratto"
            Case CodiciErrore.ERRORE_247_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_con_il_gruppo_di_supporto_predefinito_per_l_oggetto
                Ris = "ERRORE_247_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_con_il_gruppo_di_supporto_predefinito_per_l_oggetto"
            ' ERRORE_248 to ERRORE_250 and ERRORE_251 to ERRORE_253 are two triads over first,
            ' second and third level solution types. The first triad is for not present and the
            ' second for not authorised for the problem type. The level named in the text rises
            ' with the number in both triads.
            Case CodiciErrore.ERRORE_248_Tipo_di_soluzione_di_primo_livello_non_presente
                Ris = "ERRORE_248_Tipo_di_soluzione_di_primo_livello_non_presente"
            Case CodiciErrore.ERRORE_249_Tipo_di_soluzione_di_secondo_livello_non_presente
                Ris = "ERRORE_249_Tipo_di_soluzione_di_secondo_livello_non_presente"
            Case CodiciErrore.ERRORE_250_Tipo_di_soluzione_di_terzo_livello_non_presente
                Ris = "ERRORE_250_Tipo_di_soluzione_di_terzo_livello_non_presente"
            Case CodiciErrore.ERRORE_251_Il_tipo_di_soluzione_di_primo_livello_non_è_autorizzato_per_il_tipo_di_problema
                Ris = "ERRORE_251_Il_tipo_di_soluzione_di_primo_livello_non_è_autorizzato_per_il_tipo_di_problema"
            Case CodiciErrore.ERRORE_252_Il_tipo_di_soluzione_di_secondo_livello_non_è_autorizzato_per_il_tipo_di_problema
                Ris = "ERRORE_252_Il_tipo_di_soluzione_di_secondo_livello_non_è_autorizzato_per_il_tipo_di_problema"
            Case CodiciErrore.ERRORE_253_Il_tipo_di_soluzione_di_terzo_livello_non_è_autorizzato_per_il_tipo_di_problema
                Ris = "ERRORE_253_Il_tipo_di_soluzione_di_terzo_livello_non_è_autorizzato_per_il_tipo_di_problema"
            ' ERRORE_254 and ERRORE_255 name a GoTo operation that does not exist and an
            ' ObjectHeader value absent from the function parameters. Both terms are kept exactly
            ' as written in the member names.
            Case CodiciErrore.ERRORE_254_L_operazione_GoTo_non_esiste
                Ris = "ERRORE_254_L_operazione_GoTo_non_esiste"
            Case CodiciErrore.ERRORE_255_Il_valore_ObjectHeader_non_è_presente_nei_parametri_della_funzione
                Ris = "ERRORE_255_Il_valore_ObjectHeader_non_è_presente_nei_parametri_della_funzione"
            Case CodiciErrore.ERRORE_256_L_operazione_non_può_utilizzare_l_oggetto_predefinito_perché_il_piano_operativo_non_possiede_un_gruppo_di_oggetti_predefiniti
                Ris = "ERRORE_256_L_operazione_non_può_utilizzare_l_oggetto_predefinito_perché_il_piano_operativo_non_possiede_un_gruppo_di_oggetti_predefiniti"
            ' ERRORE_257 (empty description) sits between plan and ticket-state messages.
            ' ERRORE_258 to ERRORE_260 and ERRORE_319 report ticket state: suspended, already
            ' being worked, not being worked, being worked. ERRORE_259 and ERRORE_319 differ only
            ' by già.
            Case CodiciErrore.ERRORE_257_La_descrizione_non_può_essere_vuota
                Ris = "ERRORE_257_La_descrizione_non_può_essere_vuota"
            Case CodiciErrore.ERRORE_258_Il_ticket_è_sospeso
                Ris = "ERRORE_258_Il_ticket_è_sospeso"
            Case CodiciErrore.ERRORE_259_Il_ticket_è_già_in_lavorazione
                Ris = "ERRORE_259_Il_ticket_è_già_in_lavorazione"
            Case CodiciErrore.ERRORE_260_Il_ticket_non_è_in_lavorazione
                Ris = "ERRORE_260_Il_ticket_non_è_in_lavorazione"
            ' ERRORE_261 and ERRORE_306 share one shape, no usable mode for the problem type, for
            ' contracts and for providers. ERRORE_262 and ERRORE_308 likewise pair contract and
            ' provider as not authorised and different from the object's default.
            Case CodiciErrore.ERRORE_261_Il_tipo_di_problema_non_ha_una_modalità_contrattuale_utilizzabile
                Ris = "ERRORE_261_Il_tipo_di_problema_non_ha_una_modalità_contrattuale_utilizzabile"
            Case CodiciErrore.ERRORE_262_Il_contratto_non_è_autorizzato_per_il_tipo_di_problema_specificato_ed_è_differente_dal_contratto_predefinito_per_l_oggetto
                Ris = "ERRORE_262_Il_contratto_non_è_autorizzato_per_il_tipo_di_problema_specificato_ed_è_differente_dal_contratto_predefinito_per_l_oggetto"
            ' ERRORE_265 is the closing counterpart of ERRORE_228. It is the same support group
            ' authorisation for the problem type, applied to closure instead of assignment.
            Case CodiciErrore.ERRORE_265_Il_gruppo_di_supporto_non_è_autorizzato_alla_chiusura_per_il_tipo_di_problema
                Ris = "ERRORE_265_Il_gruppo_di_supporto_non_è_autorizzato_alla_chiusura_per_il_tipo_di_problema"
            Case CodiciErrore.ERRORE_270_L_inserimento_di_un_documento_ha_generato_un_errore
                Ris = "ERRORE_270_L_inserimento_di_un_documento_ha_generato_un_errore"
            Case CodiciErrore.ERRORE_271_L_inserimento_di_una_condivisione_ha_generato_un_errore
                Ris = "ERRORE_271_L_inserimento_di_una_condivisione_ha_generato_un_errore"
            ' ERRORE_272 to ERRORE_278 cover the ticket contact's postazione, the weekday range,
            ' operator assignment and group membership, and a postazione already in a group.
            ' ERRORE_276 checks the operator who assigns the ticket, and ERRORE_277 the operator
            ' being assigned.
            Case CodiciErrore.ERRORE_272_La_postazione_del_contatto_del_ticket_non_esiste
                Ris = "ERRORE_272_La_postazione_del_contatto_del_ticket_non_esiste"
            Case CodiciErrore.ERRORE_273_Il_giorno_della_settimana_non_è_compreso_nell_intervallo_consentito
                Ris = "ERRORE_273_Il_giorno_della_settimana_non_è_compreso_nell_intervallo_consentito"
            Case CodiciErrore.ERRORE_275_L_operatore_assegnato_è_diverso_dall_operatore_corrente
                Ris = "ERRORE_275_L_operatore_assegnato_è_diverso_dall_operatore_corrente"
            Case CodiciErrore.ERRORE_276_L_operatore_che_assegna_il_ticket_non_è_membro_del_gruppo_di_supporto_assegnato_al_ticket
                Ris = "ERRORE_276_L_operatore_che_assegna_il_ticket_non_è_membro_del_gruppo_di_supporto_assegnato_al_ticket"
            Case CodiciErrore.ERRORE_277_L_operatore_assegnato_non_è_membro_del_gruppo_di_supporto_assegnato_al_ticket
                Ris = "ERRORE_277_L_operatore_assegnato_non_è_membro_del_gruppo_di_supporto_assegnato_al_ticket"
            Case CodiciErrore.ERRORE_278_La_postazione_è_già_presente_nel_gruppo
                Ris = "ERRORE_278_La_postazione_è_già_presente_nel_gruppo"
            ' ERRORE_281 to ERRORE_293 cover an operator or Windows user not specified, print
            ' modules and pages, a ticket contact not specified, range checks for event, object
            ' and sending types, message model types, an empty field A and an empty object key.
            ' ERRORE_273 and ERRORE_288 to ERRORE_290 share the words
            ' non_è_compreso_nell_intervallo_consentito.
            Case CodiciErrore.ERRORE_281_L_operatore_non_è_stato_specificato
                Ris = "ERRORE_281_L_operatore_non_è_stato_specificato"
            Case CodiciErrore.ERRORE_282_L_utente_Windows_associato_all_operatore_non_è_stato_specificato
                Ris = "ERRORE_282_L_utente_Windows_associato_all_operatore_non_è_stato_specificato"
            Case CodiciErrore.ERRORE_284_Tipo_di_modulo_di_stampa_non_riconosciuto
                Ris = "ERRORE_284_Tipo_di_modulo_di_stampa_non_riconosciuto"
            Case CodiciErrore.ERRORE_285_Il_modulo_di_stampa_specificato_non_esiste
                Ris = "ERRORE_285_Il_modulo_di_stampa_specificato_non_esiste"
            Case CodiciErrore.ERRORE_286_La_pagina_specificata_non_esiste
                Ris = "ERRORE_286_La_pagina_specificata_non_esiste"
            Case CodiciErrore.ERRORE_287_Il_contatto_del_ticket_non_è_stato_specificato
                Ris = "ERRORE_287_Il_contatto_del_ticket_non_è_stato_specificato"
            Case CodiciErrore.ERRORE_288_Il_tipo_di_evento_non_è_compreso_nell_intervallo_consentito
                Ris = "ERRORE_288_Il_tipo_di_evento_non_è_compreso_nell_intervallo_consentito"
            Case CodiciErrore.ERRORE_289_Il_tipo_di_oggetto_non_è_compreso_nell_intervallo_consentito
                Ris = "ERRORE_289_Il_tipo_di_oggetto_non_è_compreso_nell_intervallo_consentito"
            Case CodiciErrore.ERRORE_290_Il_tipo_di_invio_non_è_compreso_nell_intervallo_consentito
                Ris = "ERRORE_290_Il_tipo_di_invio_non_è_compreso_nell_intervallo_consentito"
            Case CodiciErrore.ERRORE_291_Il_tipo_di_modello_di_messaggio_specificato_non_è_disponibile_per_questa_versione_di_LanleRix
                Ris = "ERRORE_291_Il_tipo_di_modello_di_messaggio_specificato_non_è_disponibile_per_questa_versione_di_LanleRix"
            Case CodiciErrore.ERRORE_292_Il_campo_A_non_può_essere_vuoto_per_questo_tipo_di_modello
                Ris = "ERRORE_292_Il_campo_A_non_può_essere_vuoto_per_questo_tipo_di_modello"
            Case CodiciErrore.ERRORE_293_La_chiave_dell_oggetto_è_vuota
                Ris = "ERRORE_293_La_chiave_dell_oggetto_è_vuota"
            Case CodiciErrore.ERRORE_295_L_organizzazione_dell_oggetto_è_di_sola_lettura
                Ris = "ERRORE_295_L_organizzazione_dell_oggetto_è_di_sola_lettura"
            Case CodiciErrore.ERRORE_296_L_organizzazione_della_postazione_è_di_sola_lettura
                Ris = "ERRORE_296_L_organizzazione_della_postazione_è_di_sola_lettura"
            ' ERRORE_297 and ERRORE_298 are the object and postazione forms of one rule: creation
            ' in the context is blocked because no limit organisation was given. This ties the
            ' context names to the limit organisation of ERRORE_147.
            Case CodiciErrore.ERRORE_297_L_oggetto_non_può_essere_creato_nel_contesto_perché_l_organizzazione_limite_non_è_stata_specificata
                Ris = "ERRORE_297_L_oggetto_non_può_essere_creato_nel_contesto_perché_l_organizzazione_limite_non_è_stata_specificata"
            Case CodiciErrore.ERRORE_298_La_postazione_non_può_essere_creata_nel_contesto_perché_l_organizzazione_limite_non_è_stata_specificata
                Ris = "ERRORE_298_La_postazione_non_può_essere_creata_nel_contesto_perché_l_organizzazione_limite_non_è_stata_specificata"
            Case CodiciErrore.ERRORE_299_Il_connettore_non_è_autorizzato_alla_creazione_di_nuovi_oggetti_o_postazioni
                Ris = "ERRORE_299_Il_connettore_non_è_autorizzato_alla_creazione_di_nuovi_oggetti_o_postazioni"
            Case CodiciErrore.ERRORE_300_Il_database_non_è_in_fase_di_aggiornamento
                Ris = "ERRORE_300_Il_database_non_è_in_fase_di_aggiornamento"
            ' ERRORE_301 (ticket not assigned) and ERRORE_366 (ticket never assigned) differ only
            ' by mai. ERRORE_367 (never worked) is the matching name for ERRORE_260.
            Case CodiciErrore.ERRORE_301_Il_ticket_non_è_assegnato
                Ris = "ERRORE_301_Il_ticket_non_è_assegnato"
            Case CodiciErrore.ERRORE_302_Il_server_delegato_per_fornire_il_numero_univoco_di_lavorazione_del_ticket_non_è_il_server_corrente
                Ris = "ERRORE_302_Il_server_delegato_per_fornire_il_numero_univoco_di_lavorazione_del_ticket_non_è_il_server_corrente"
            ' ERRORE_305 reports an attachment larger than allowed. The function receives only the
            ' code, so no size value appears in the returned text.
            Case CodiciErrore.ERRORE_305_La_dimensione_dell_allegato_supera_il_massimo_consentito
                Ris = "ERRORE_305_La_dimensione_dell_allegato_supera_il_massimo_consentito"
            Case CodiciErrore.ERRORE_306_Il_tipo_di_problema_non_ha_una_modalità_di_utilizzo_del_fornitore_accettabile
                Ris = "ERRORE_306_Il_tipo_di_problema_non_ha_una_modalità_di_utilizzo_del_fornitore_accettabile"
            Case CodiciErrore.ERRORE_307_Il_fornitore_non_è_autorizzato_per_il_tipo_di_problema
                Ris = "ERRORE_307_Il_fornitore_non_è_autorizzato_per_il_tipo_di_problema"
            Case CodiciErrore.ERRORE_308_Il_fornitore_non_è_autorizzato_per_il_tipo_di_problema_specificato_ed_è_differente_dal_fornitore_predefinito_per_l_oggetto
                Ris = "ERRORE_308_Il_fornitore_non_è_autorizzato_per_il_tipo_di_problema_specificato_ed_è_differente_dal_fornitore_predefinito_per_l_oggetto"
            Case CodiciErrore.ERRORE_309_Il_tipo_di_problema_non_ammette_l_utilizzo_con_un_fornitore
                Ris = "ERRORE_309_Il_tipo_di_problema_non_ammette_l_utilizzo_con_un_fornitore"
            ' ERRORE_310 and ERRORE_311 are the present and not-present pair for a ticket share.
            ' ERRORE_271 is the failed insert of a share.
            Case CodiciErrore.ERRORE_310_La_condivisione_del_ticket_è_già_presente
                Ris = "ERRORE_310_La_condivisione_del_ticket_è_già_presente"
            Case CodiciErrore.ERRORE_311_La_condivisione_del_ticket_non_è_presente
                Ris = "ERRORE_311_La_condivisione_del_ticket_non_è_presente"
            ' ERRORE_312 to ERRORE_315 pair contract rules with organisation rules, first for
            ' suspending tickets and then for manually entering worked minutes. Each of the four
            ' rules is a separate member with its own Case.
            Case CodiciErrore.ERRORE_312_Il_contratto_non_consente_la_sospensione_dei_ticket
                Ris = "ERRORE_312_Il_contratto_non_consente_la_sospensione_dei_ticket"
            Case CodiciErrore.ERRORE_313_L_organizzazione_non_consente_la_sospensione_dei_ticket_senza_contratto
                Ris = "ERRORE_313_L_organizzazione_non_consente_la_sospensione_dei_ticket_senza_contratto "
            Case CodiciErrore.ERRORE_314_Il_contratto_non_consente_l_inserimento_manuale_di_minuti_lavorati
                Ris = "ERRORE_314_Il_contratto_non_consente_l_inserimento_manuale_di_minuti_lavorati"
            Case CodiciErrore.ERRORE_315_L_organizzazione_non_consente_l_inserimento_manuale_di_minuti_lavorati
                Ris = "ERRORE_315_L_organizzazione_non_consente_l_inserimento_manuale_di_minuti_lavorati "
            ' ERRORE_316 to ERRORE_325 validate work periods. A period fails if its start and end
            ' are not consecutive, it lies before the ticket opened, it ends in the future, it
            ' does not follow the last recorded period, it overlaps another ticket, or it is
            ' longer than the contract or the organisation allows.
            Case CodiciErrore.ERRORE_316_I_tempi_di_inizio_e_fine_della_lavorazione_non_sono_consecutivi
                Ris = "ERRORE_316_I_tempi_di_inizio_e_fine_della_lavorazione_non_sono_consecutivi "
            Case CodiciErrore.ERRORE_317_Il_periodo_di_lavorazione_del_ticket_non_può_essere_precedente_alla_sua_data_di_apertura
                Ris = "ERRORE_317_Il_periodo_di_lavorazione_del_ticket_non_può_essere_precedente_alla_sua_data_di_apertura "
            Case CodiciErrore.ERRORE_318_Il_periodo_di_lavorazione_del_ticket_non_può_terminare_nel_futuro
                Ris = "ERRORE_318_Il_periodo_di_lavorazione_del_ticket_non_può_terminare_nel_futuro "
            Case CodiciErrore.ERRORE_319_Il_ticket_è_in_lavorazione
                Ris = "ERRORE_319_Il_ticket_è_in_lavorazione"
            Case CodiciErrore.ERRORE_320_Il_periodo_di_lavorazione_deve_essere_successivo_all_ultimo_periodo_di_lavorazione_inserito_per_il_ticket
                Ris = "ERRORE_320_Il_periodo_di_lavorazione_deve_essere_successivo_all_ultimo_periodo_di_lavorazione_inserito_per_il_ticket"
            Case CodiciErrore.ERRORE_323_Almeno_un_altro_ticket_ha_un_periodo_di_lavorazione_sovrapposto_e_l_organizzazione_o_il_contratto_non_consentono_lavorazioni_multiple
                Ris = "ERRORE_323_Almeno_un_altro_ticket_ha_un_periodo_di_lavorazione_sovrapposto_e_l_organizzazione_o_il_contratto_non_consentono_lavorazioni_multiple"
            Case CodiciErrore.ERRORE_324_Il_periodo_di_lavorazione_eccede_la_durata_massima_consentita_dal_contratto
                Ris = "ERRORE_324_Il_periodo_di_lavorazione_eccede_la_durata_massima_consentita_dal_contratto"
            Case CodiciErrore.ERRORE_325_Il_periodo_di_lavorazione_eccede_la_durata_massima_consentita_dall_organizzazione
                Ris = "ERRORE_325_Il_periodo_di_lavorazione_eccede_la_durata_massima_consentita_dall_organizzazione"
            ' ERRORE_326 to ERRORE_338 cover dependencies between a main and a dependent ticket.
            ' Most come in main and dependent pairs: ticket does not exist (326, 328), contract
            ' does not exist (327, 329), dependency not allowed (330, 331), state does not allow
            ' it (332, 333). ERRORE_337 names a dependency that would close a cycle, and
            ' ERRORE_338 the case where main and dependent are the same ticket.
            Case CodiciErrore.ERRORE_326_Il_ticket_principale_non_esiste
                Ris = "ERRORE_326_Il_ticket_principale_non_esiste"
            Case CodiciErrore.ERRORE_327_Il_contratto_del_ticket_principale_non_esiste
                Ris = "ERRORE_327_Il_contratto_del_ticket_principale_non_esiste"
            Case CodiciErrore.ERRORE_328_Il_ticket_dipendente_non_esiste
                Ris = "ERRORE_328_Il_ticket_dipendente_non_esiste"
            Case CodiciErrore.ERRORE_329_Il_contratto_del_ticket_dipendente_non_esiste
                Ris = "ERRORE_329_Il_contratto_del_ticket_dipendente_non_esiste"
            Case CodiciErrore.ERRORE_330_Il_ticket_principale_non_consente_la_dipendenza_fra_ticket
                Ris = "ERRORE_330_Il_ticket_principale_non_consente_la_dipendenza_fra_ticket"
            Case CodiciErrore.ERRORE_331_Il_ticket_dipendente_non_consente_la_dipendenza_fra_ticket
                Ris = "ERRORE_331_Il_ticket_dipendente_non_consente_la_dipendenza_fra_ticket"
            Case CodiciErrore.ERRORE_332_Il_ticket_principale_ha_uno_stato_che_non_consente_la_dipendenza_fra_ticket
                Ris = "ERRORE_332_Il_ticket_principale_ha_uno_stato_che_non_consente_la_dipendenza_fra_ticket"
            Case CodiciErrore.ERRORE_333_Il_ticket_dipendente_ha_uno_stato_che_non_consente_la_dipendenza_fra_ticket
                Ris = "ERRORE_333_Il_ticket_dipendente_ha_uno_stato_che_non_consente_la_dipendenza_fra_ticket"
            ' ERRORE_334 and ERRORE_335 concern changing the problem type of a suspended ticket
            ' and a suspension type not authorised for the problem type. ERRORE_336 reports a
            ' dependency that already exists.
            Case CodiciErrore.ERRORE_334_Impossibile_modificare_il_tipo_di_problema_ad_un_ticket_sospeso
                Ris = "ERRORE_334_Impossibile_modificare_il_tipo_di_problema_ad_un_ticket_sospeso"
            Case CodiciErrore.ERRORE_335_Il_tipo_di_sospensione_non_è_autorizzato_per_il_tipo_di_problema
                Ris = "ERRORE_335_Il_tipo_di_sospensione_non_è_autorizzato_per_il_tipo_di_problema"
            Case CodiciErrore.ERRORE_336_La_relazione_di_dipendenza_è_già_presente
                Ris = "ERRORE_336_La_relazione_di_dipendenza_è_già_presente"
            Case CodiciErrore.ERRORE_337_La_dipendenza_richiesta_non_può_essere_creata_perché_creerebbe_un_circolo_chiuso_di_dipendenze
                Ris = "ERRORE_337_La_dipendenza_richiesta_non_può_essere_creata_perché_creerebbe_un_circolo_chiuso_di_dipendenze"
            Case CodiciErrore.ERRORE_338_Il_ticket_principale_coincide_con_il_ticket_dipendente
                Ris = "ERRORE_338_Il_ticket_principale_coincide_con_il_ticket_dipendente"
            ' ERRORE_339 and ERRORE_340 separate the support service provider from the provider
            ' the object was bought from. CODICE_009 and CODICE_010 speak of the support provider
            ' of the main and the dependent ticket.
            Case CodiciErrore.ERRORE_339_Il_fornitore_del_servizio_di_supporto_non_esiste
                Ris = "ERRORE_339_Il_fornitore_del_servizio_di_supporto_non_esiste"
            Case CodiciErrore.ERRORE_340_Il_fornitore_di_acquisto_dell_oggetto_non_esiste
                Ris = "ERRORE_340_Il_fornitore_di_acquisto_dell_oggetto_non_esiste"
            ' ERRORE_342 to ERRORE_352 cover evaluating, reopening and cancelling tickets. Each of
            ' the three has an organisation rule for tickets without contract and a contract rule
            ' (343 and 344, 345 and 346, 349 and 350). ERRORE_348 gives the time limit for
            ' reopening, and ERRORE_364 and ERRORE_392 add the time limits for evaluating and
            ' cancelling.
            Case CodiciErrore.ERRORE_342_Il_ticket_è_già_stato_valutato
                Ris = "ERRORE_342_Il_ticket_è_già_stato_valutato"
            Case CodiciErrore.ERRORE_343_L_organizzazione_non_consente_la_valutazione_dei_ticket_senza_fornitore_e_contratto
                Ris = "ERRORE_343_L_organizzazione_non_consente_la_valutazione_dei_ticket_senza_fornitore_e_contratto"
            Case CodiciErrore.ERRORE_344_Il_contratto_di_supporto_non_consente_la_valutazione_dei_ticket
                Ris = "ERRORE_344_Il_contratto_di_supporto_non_consente_la_valutazione_dei_ticket"
            Case CodiciErrore.ERRORE_345_L_organizzazione_non_consente_la_riapertura_dei_ticket_senza_fornitore_e_contratto
                Ris = "ERRORE_345_L_organizzazione_non_consente_la_riapertura_dei_ticket_senza_fornitore_e_contratto"
            Case CodiciErrore.ERRORE_346_Il_contratto_di_supporto_non_consente_la_riapertura_dei_ticket
                Ris = "ERRORE_346_Il_contratto_di_supporto_non_consente_la_riapertura_dei_ticket"
            Case CodiciErrore.ERRORE_348_Il_tempo_disponibile_per_riaprire_il_ticket_è_terminato
                Ris = "ERRORE_348_Il_tempo_disponibile_per_riaprire_il_ticket_è_terminato"
            Case CodiciErrore.ERRORE_349_L_organizzazione_non_consente_l_annullamento_dei_ticket_senza_contratto
                Ris = "ERRORE_349_L_organizzazione_non_consente_l_annullamento_dei_ticket_senza_contratto"
            Case CodiciErrore.ERRORE_350_Il_contratto_non_consente_l_annullamento_dei_ticket
                Ris = "ERRORE_350_Il_contratto_non_consente_l_annullamento_dei_ticket"
            ' ERRORE_351 (already cancelled), ERRORE_352 (not cancelled) and ERRORE_362
            ' (cancelled) describe the same cancellation state from three sides.
            Case CodiciErrore.ERRORE_351_Il_ticket_è_già_annullato
                Ris = "ERRORE_351_Il_ticket_è_già_annullato"
            Case CodiciErrore.ERRORE_352_Il_ticket_non_è_annullato
                Ris = "ERRORE_352_Il_ticket_non_è_annullato"
            ' ERRORE_354 to ERRORE_357 concern ticket types: type not present, problem type not
            ' authorised for the type, type still in use, code already used by another type.
            Case CodiciErrore.ERRORE_354_Tipo_di_ticket_non_presente
                Ris = "ERRORE_354_Tipo_di_ticket_non_presente"
            Case CodiciErrore.ERRORE_355_Tipo_di_problema_non_autorizzato_per_il_tipo_di_ticket
                Ris = "ERRORE_355_Tipo_di_problema_non_autorizzato_per_il_tipo_di_ticket"
            Case CodiciErrore.ERRORE_356_Il_tipo_di_ticket_è_ancora_in_uso
                Ris = "ERRORE_356_Il_tipo_di_ticket_è_ancora_in_uso"
            Case CodiciErrore.ERRORE_357_Il_codice_è_già_utilizzato_per_un_altro_tipo_di_ticket
                Ris = "ERRORE_357_Il_codice_è_già_utilizzato_per_un_altro_tipo_di_ticket"
            ' ERRORE_358 to ERRORE_361 extend the dependency checks. They cover no direct
            ' dependency between the two tickets, a dependent ticket not assigned to the current
            ' operator, a ticket with direct dependents, and a ticket with a direct main ticket.
            Case CodiciErrore.ERRORE_358_Il_ticket_dipendente_non_ha_una_dipendenza_diretta_con_il_ticket_principale
                Ris = "ERRORE_358_Il_ticket_dipendente_non_ha_una_dipendenza_diretta_con_il_ticket_principale"
            Case CodiciErrore.ERRORE_359_Il_ticket_dipendente_non_è_assegnato_all_operatore_corrente
                Ris = "ERRORE_359_Il_ticket_dipendente_non_è_assegnato_all_operatore_corrente"
            Case CodiciErrore.ERRORE_360_Il_ticket_ha_almeno_un_ticket_dipendente_in_modo_diretto
                Ris = "ERRORE_360_Il_ticket_ha_almeno_un_ticket_dipendente_in_modo_diretto"
            Case CodiciErrore.ERRORE_361_Il_ticket_ha_almeno_un_ticket_principale_da_cui_dipende_direttamente
                Ris = "ERRORE_361_Il_ticket_ha_almeno_un_ticket_principale_da_cui_dipende_direttamente"
            Case CodiciErrore.ERRORE_362_Il_ticket_è_annullato
                Ris = "ERRORE_362_Il_ticket_è_annullato"
            ' ERRORE_363 is the general refusal based on ticket state. Its text names no
            ' particular operation, unlike the specific state names around it.
            Case CodiciErrore.ERRORE_363_Lo_stato_corrente_del_ticket_non_consente_l_operazione_richiesta
                Ris = "ERRORE_363_Lo_stato_corrente_del_ticket_non_consente_l_operazione_richiesta"
            Case CodiciErrore.ERRORE_364_Il_tempo_disponibile_per_valutare_il_ticket_è_terminato
                Ris = "ERRORE_364_Il_tempo_disponibile_per_valutare_il_ticket_è_terminato"
            Case CodiciErrore.ERRORE_366_Il_ticket_non_è_mai_stato_assegnato
                Ris = "ERRORE_366_Il_ticket_non_è_mai_stato_assegnato"
            Case CodiciErrore.ERRORE_367_Il_ticket_non_è_mai_stato_lavorato
                Ris = "ERRORE_367_Il_ticket_non_è_mai_stato_lavorato"
            ' ERRORE_368 to ERRORE_381 are seven pairs in a fixed order, one pair per default used
            ' at ticket opening: support provider, contract, priority type, coverage type, first
            ' and second level support group types, support group. In each pair the first name
            ' says the default does not exist and the second that it is not authorised for the
            ' problem type. Within this range an even number therefore means existence and an odd
            ' one authorisation, for example 372 and 373 for the priority type.
            Case CodiciErrore.ERRORE_368_Il_fornitore_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste
                Ris = "ERRORE_368_Il_fornitore_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste"
            Case CodiciErrore.ERRORE_369_Il_fornitore_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema
                Ris = "ERRORE_369_Il_fornitore_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema"
            Case CodiciErrore.ERRORE_370_Il_contratto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste
                Ris = "ERRORE_370_Il_contratto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste"
            Case CodiciErrore.ERRORE_371_Il_contratto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema
                Ris = "ERRORE_371_Il_contratto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema"
            Case CodiciErrore.ERRORE_372_Il_tipo_di_priorità_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste
                Ris = "ERRORE_372_Il_tipo_di_priorità_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste"
            Case CodiciErrore.ERRORE_373_Il_tipo_di_priorità_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema
                Ris = "ERRORE_373_Il_tipo_di_priorità_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema"
            Case CodiciErrore.ERRORE_374_Il_tipo_di_copertura_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste
                Ris = "ERRORE_374_Il_tipo_di_copertura_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste"
            Case CodiciErrore.ERRORE_375_Il_tipo_di_copertura_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema
                Ris = "ERRORE_375_Il_tipo_di_copertura_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema"
            Case CodiciErrore.ERRORE_376_Il_tipo_di_gruppo_di_supporto_di_primo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste
                Ris = "ERRORE_376_Il_tipo_di_gruppo_di_supporto_di_primo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste"
            Case CodiciErrore.ERRORE_377_Il_tipo_di_gruppo_di_supporto_di_primo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema
                Ris = "ERRORE_377_Il_tipo_di_gruppo_di_supporto_di_primo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema"
            Case CodiciErrore.ERRORE_378_Il_tipo_di_gruppo_di_supporto_di_secondo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste
                Ris = "ERRORE_378_Il_tipo_di_gruppo_di_supporto_di_secondo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste"
            Case CodiciErrore.ERRORE_379_Il_tipo_di_gruppo_di_supporto_di_secondo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema
                Ris = "ERRORE_379_Il_tipo_di_gruppo_di_supporto_di_secondo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema"
            Case CodiciErrore.ERRORE_380_Il_gruppo_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste
                Ris = "ERRORE_380_Il_gruppo_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste"
            Case CodiciErrore.ERRORE_381_Il_gruppo_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema
                Ris = "ERRORE_381_Il_gruppo_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema"
            ' ERRORE_383 and ERRORE_384 refuse approval and closure by the user. ERRORE_385
            ' reports that some problem type uses this object as a default for ticket opening,
            ' which links it to the defaults in ERRORE_368 to ERRORE_381.
            Case CodiciErrore.ERRORE_383_L_utente_non_è_autorizzato_ad_approvare_il_ticket
                Ris = "ERRORE_383_L_utente_non_è_autorizzato_ad_approvare_il_ticket"
            Case CodiciErrore.ERRORE_384_L_utente_non_è_autorizzato_a_chiudere_il_ticket
                Ris = "ERRORE_384_L_utente_non_è_autorizzato_a_chiudere_il_ticket"
            Case CodiciErrore.ERRORE_385_Esiste_almeno_un_tipo_di_problema_che_ha_questo_oggetto_configurato_come_predefinito_per_l_apertura_dei_ticket
                Ris = "ERRORE_385_Esiste_almeno_un_tipo_di_problema_che_ha_questo_oggetto_configurato_come_predefinito_per_l_apertura_dei_ticket"
            Case CodiciErrore.ERRORE_386_Il_ticket_è_già_assegnato_all_operatore_corrente
                Ris = "ERRORE_386_Il_ticket_è_già_assegnato_all_operatore_corrente"
            ' ERRORE_387 to ERRORE_392 cover a reason required to reopen, a problem type not
            ' allowed for the opening type, and a default that would lose authorisation after the
            ' change. They also cover a solution type not authorised for disapproval or closure,
            ' and time run out for cancelling.
            Case CodiciErrore.ERRORE_387_Per_riaprire_il_ticket_è_necessario_specificare_il_motivo_della_riapertura
                Ris = "ERRORE_387_Per_riaprire_il_ticket_è_necessario_specificare_il_motivo_della_riapertura"
            Case CodiciErrore.ERRORE_388_Il_tipo_di_problema_non_è_ammesso_per_il_tipo_di_apertura_del_ticket
                Ris = "ERRORE_388_Il_tipo_di_problema_non_è_ammesso_per_il_tipo_di_apertura_del_ticket"
            Case CodiciErrore.ERRORE_389_Almeno_un_elemento_predefinito_per_l_apertura_del_ticket_non_sarebbe_più_autorizzato_dopo_questa_modifica
                Ris = "ERRORE_389_Almeno_un_elemento_predefinito_per_l_apertura_del_ticket_non_sarebbe_più_autorizzato_dopo_questa_modifica"
            Case CodiciErrore.ERRORE_390_Il_tipo_di_soluzione_non_è_autorizzato_per_la_disapprovazione_del_ticket
                Ris = "ERRORE_390_Il_tipo_di_soluzione_non_è_autorizzato_per_la_disapprovazione_del_ticket"
            Case CodiciErrore.ERRORE_391_Il_tipo_di_soluzione_non_è_autorizzato_per_la_chiusura_del_ticket
                Ris = "ERRORE_391_Il_tipo_di_soluzione_non_è_autorizzato_per_la_chiusura_del_ticket"
            Case CodiciErrore.ERRORE_392_Il_tempo_disponibile_per_annullare_il_ticket_è_terminato
                Ris = "ERRORE_392_Il_tempo_disponibile_per_annullare_il_ticket_è_terminato"
            ' Case Else catches both enum members with no Case above and integers that match
            ' no member at all. The message uses the raw SqlInt32 argument rather than k, so
            ' it shows the decimal number. For example, if 12345 matched no Case, the result
            ' would be "Errore non specificato: 12345". Its prefix differs from both CODICE_
            ' and ERRORE_, so callers can detect an unmapped code by prefix.
            Case Else
                ' Negative inputs keep their sign in the text, so -7 gives "Errore non
                ' specificato: -7". Values at the ends of the Int32 range, such as -2147483648,
                ' pass through the same way, because no arithmetic is done on the value.
                Ris = "Errore non specificato: " & CodiceErrore.ToString
        End Select

        ' The String assigned in every branch converts to a non-null SqlString here, so the
        ' only way to get no name back is the exception raised for a NULL argument.
        Return Ris

    End Function

#End Region

End Class
