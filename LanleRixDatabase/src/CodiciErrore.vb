' Gives each outcome of an operation a fixed Integer value, so a status can be compared, stored or
' passed on as a plain number and still be referred to by name. Values 1 through 26 cover the
' outcomes whose names report success, and values from -1 down to -392 cover the failures. The
' type holds no logic of its own; its only behaviour is the name-to-Integer mapping every Enum
' gets. Members are listed in order of growing magnitude, and the three-digit number in each name
' equals the magnitude of its value, so a raw number from a log maps straight to a member.
Imports System

''' <summary>
''' The underlying type is Integer, so any Integer converts to CodiciErrore through CType or
''' DirectCast without an exception, even one with no member here. No member has the value 0, yet 0
''' is the default of an unassigned CodiciErrore field or variable; such a value has no name,
''' Enum.IsDefined returns False for it, and ToString gives "0". Code that needs a "no outcome yet"
''' state has to test for 0 explicitly.
''' </summary>
Public Enum CodiciErrore As Integer
    'TUTTI I CODICI DI ERRORE CON VALORI NEGATIVI VENGONO GENERATI DAL SERVER LANLERIX
    'TUTTI I CODICI DI ERRORE DA (-1000) A (-9999) VENGONO GENERATI DAI CONNETTORI LANLERIX E DEVONO ESSERE TRADOTTI MANUALMENTE IN ITALIANO
    CODICE_001_Oggetto_creato_correttamente = 1
    ''' <summary>
    ''' The positive block has no gaps from 1 to 26, so the test value &gt;= 1 AndAlso value &lt;=
    ''' 26 matches exactly the positive members; a new positive member numbered 27 keeps that
    ''' property, while any other number leaves a hole that the range test would wrongly include.
    ''' </summary>
    CODICE_002_Oggetto_modificato_correttamente = 2
    CODICE_003_Oggetto_eliminato_correttamente = 3
    CODICE_004_Oggetto_spostato_correttamente = 4
    CODICE_005_Oggetto_aggiunto_correttamente = 5
    CODICE_006_Oggetto_rimosso_correttamente = 6
    ''' <summary>
    ''' 7 and 8, like 17 and 18 below, are positive, so a check that treats every value above zero
    ''' as success also accepts them; their names describe what can be done in a context rather than
    ''' a completed change, so code that acts on that difference must compare the exact value, not
    ''' the sign.
    ''' </summary>
    CODICE_007_Oggetto_aggiornabile_nel_contesto = 7
    CODICE_008_Oggetto_creabile_nel_contesto = 8
    ''' <summary>
    ''' 9 and 10 are positive even though their names say a supplier does not exist; a sign test
    ''' groups them with the successful outcomes, not with the negative ticket-dependency members
    ''' from -326 down.
    ''' </summary>
    CODICE_009_Il_fornitore_di_supporto_del_ticket_principale_non_esiste = 9
    CODICE_010_Il_fornitore_di_supporto_del_ticket_dipendente_non_esiste = 10
    CODICE_011_Chiusura_ticket_modificata_correttamente = 11
    CODICE_012_Ticket_sospeso_correttamente = 12
    CODICE_013_Ticket_riattivato_correttamente = 13
    CODICE_014_Sospensione_ticket_modificata_correttamente = 14
    CODICE_015_Ticket_assegnato_correttamente = 15
    CODICE_016_Assegnazione_ticket_modificata_correttamente = 16
    CODICE_017_Postazione_aggiornabile_nel_contesto = 17
    CODICE_018_Postazione_creabile_nel_contesto = 18
    ''' <summary>
    ''' 19 and 20 are positive although their names mention a failed mail send, so a sign-only check
    ''' reports them as success while the mail-related -198 lands on the failure side; code that
    ''' must show the mail problem has to test 19 and 20 by value.
    ''' </summary>
    CODICE_019_Oggetto_creato_correttamente_ma_invio_mail_fallito = 19
    CODICE_020_Operazione_eseguita_correttamente_ma_almeno_un_invio_mail_fallito = 20
    CODICE_021_Comando_eseguito_correttamente = 21
    CODICE_022_Oggetto_copiato_correttamente = 22
    CODICE_023_Diritti_esecuzione_verificati_correttamente = 23
    CODICE_024_Elenco_eliminato_correttamente = 24
    CODICE_025_Ticket_chiuso_correttamente = 25
    CODICE_026_Ticket_approvato_correttamente = 26

    ''' <summary>
    ''' The negative block is sparse: -2 has no member, nor do -71, -91, -100, -103 or -104, and
    ''' more gaps follow. A number that falls in a gap converts to this type without error, but
    ''' Enum.GetName returns Nothing for it and a Select Case listing only members never matches it,
    ''' so such code needs a Case Else.
    ''' </summary>
    ERRORE_001_Errori_durante_l_esecuzione_del_comando = -1
    ''' <summary>
    ''' -3 and -153 both have names about the demo but answer opposite situations, so handling one
    ''' does not cover the other.
    ''' </summary>
    ERRORE_003_La_demo_è_scaduta = -3
    ''' <summary>
    ''' -4, -186 and -300 all have names about the database update phase; -186 and -300 read almost
    ''' the same yet differ in value, so code that reacts to "not being updated" has to compare
    ''' against both to catch either one.
    ''' </summary>
    ERRORE_004_Database_in_fase_di_aggiornamento = -4
    ''' <summary>
    ''' Members about the organization are spread across the range (-5, -6, -33 to -35, -147, -148,
    ''' -295, -296 and others), so no numeric range selects that group; code that needs it must list
    ''' the members.
    ''' </summary>
    ERRORE_005_Organizzazione_inesistente = -5
    ERRORE_006_Organizzazione_di_sola_lettura = -6
    ERRORE_007_Impossibile_modificare_o_eliminare_un_oggetto_di_sistema = -7
    ''' <summary>
    ''' -8 is the generic not-found value, but many more specific not-found members exist further
    ''' down, such as -77, -86, -89 and -154; a check against -8 alone misses all of them.
    ''' </summary>
    ERRORE_008_L_oggetto_non_è_stato_trovato = -8
    ERRORE_009_L_oggetto_non_è_vuoto = -9
    ERRORE_010_L_oggetto_padre_non_esiste = -10
    ERRORE_011_La_postazione_manager_e_o_assistente_è_una_postazione_di_sistema = -11
    ERRORE_012_La_postazione_manager_e_la_postazione_assistente_non_possono_coincidere = -12
    ERRORE_013_La_postazione_manager_non_esiste = -13
    ERRORE_014_La_postazione_assistente_non_esiste = -14
    ERRORE_015_La_postazione_assistente_è_già_aggiunta_alla_postazione_manager = -15
    ERRORE_016_La_postazione_manager_è_un_oggetto_di_sistema = -16
    ERRORE_017_L_associazione_manager_assistente_specificata_non_esiste = -17
    ''' <summary>
    ''' -18 to -21 and -57 to -60 form two parallel sets whose names differ only in position versus
    ''' workstation; the values are distinct, so a handler written for one set does not match the
    ''' other.
    ''' </summary>
    ERRORE_018_Posizione_di_partenza_e_arrivo_non_possono_coincidere = -18
    ERRORE_019_La_posizione_di_partenza_non_esiste = -19
    ERRORE_020_La_posizione_di_arrivo_non_esiste = -20
    ERRORE_021_La_posizione_di_partenza_non_contiene_l_oggetto_selezionato = -21
    ERRORE_022_L_oggetto_è_assegnato_ad_almeno_un_oggetto_hardware = -22
    ERRORE_023_L_oggetto_è_assegnato_ad_almeno_un_ticket = -23
    ERRORE_024_L_oggetto_è_assegnato_ad_almeno_una_postazione = -24
    ERRORE_025_L_oggetto_è_assegnato_ad_almeno_un_servizio_enterprise = -25
    ERRORE_026_Impossibile_utilizzare_oggetti_di_sistema = -26
    ERRORE_027_Il_modello_hardware_master_coincide_con_il_modello_hardware_accessorio = -27
    ERRORE_028_Il_modello_hardware_master_non_esiste = -28
    ERRORE_029_Il_modello_hardware_accessorio_non_esiste = -29
    ERRORE_030_Il_modello_hardware_accessorio_è_già_associato_al_modello_hardware_master = -30
    ERRORE_031_L_associazione_non_esiste = -31
    ERRORE_032_Ci_sono_documenti_associati_all_oggetto = -32
    ERRORE_033_L_Organizzazione_è_bloccata = -33
    ERRORE_034_L_Organizzazione_è_sospesa = -34
    ERRORE_035_L_Organizzazione_non_è_sospesa = -35
    ERRORE_036_Il_fornitore_è_disabilitato = -36
    ERRORE_037_Il_contratto_è_disabilitato = -37
    ERRORE_038_Driver_Class_vuota = -38
    ERRORE_039_Descrizione_modulo_hardware_vuota = -39
    ERRORE_040_Modulo_hardware_non_presente = -40
    ERRORE_041_Applicazione_software_non_presente = -41
    ERRORE_042_Descrizione_applicazione_software_vuota = -42
    ERRORE_043_Applicazione_software_già_presente = -43
    ERRORE_044_Area_o_sito_o_building_o_piano_o_room_o_postazione_non_presente = -44
    ERRORE_045_La_postazione_del_proprietario_non_esiste = -45
    ERRORE_046_Tipo_o_produttore_o_modello_non_presente = -46
    ERRORE_047_Fornitore_non_presente = -47
    ERRORE_048_Contratto_di_assistenza_non_presente = -48
    ERRORE_049_Priorità_non_presente = -49
    ERRORE_050_Copertura_non_presente = -50
    ERRORE_051_Gruppo_di_supporto_non_presente = -51
    ''' <summary>
    ''' -52 covers the three cost-centre levels together while -65, -66 and -67 cover one level
    ''' each, so a caller may receive either the combined value or a specific one and has to handle
    ''' both forms.
    ''' </summary>
    ERRORE_052_CentroCosto_o_CentroSubCosto_o_CentroSubSubCosto_non_presente = -52
    ''' <summary>
    ''' The flag members come in consecutive triples where flag n maps to base minus n: hardware
    ''' uses base -52 (Flag2 gives -52 - 2 = -54), workstation -61, flag type -108, enterprise
    ''' service -135, and problem type -178 (TipoProblema3 gives -181). This holds only inside each
    ''' triple.
    ''' </summary>
    ERRORE_053_Flag1Hardware_non_presente = -53
    ERRORE_054_Flag2Hardware_non_presente = -54
    ERRORE_055_Flag3Hardware_non_presente = -55
    ERRORE_056_Log_modifiche_attivato_ma_server_modifiche_diverso = -56
    ERRORE_057_La_postazione_di_arrivo_è_uguale_a_quella_di_partenza = -57
    ERRORE_058_La_postazione_di_partenza_non_esiste = -58
    ERRORE_059_La_postazione_di_arrivo_non_esiste = -59
    ERRORE_060_La_postazione_di_partenza_non_contiene_l_oggetto_da_spostare = -60
    ERRORE_061_L_utente_associato_alla_postazione_non_è_valido = -61
    ERRORE_062_Flag1Postazione_non_presente = -62
    ERRORE_063_Flag2Postazione_non_presente = -63
    ERRORE_064_Flag3Postazione_non_presente = -64
    ERRORE_065_CentroCosto_non_presente = -65
    ERRORE_066_CentroSubCosto_non_presente = -66
    ERRORE_067_CentroSubSubCosto_non_presente = -67
    ERRORE_068_L_oggetto_da_includere_non_esiste = -68
    ERRORE_069_L_oggetto_è_già_incluso_nell_elenco = -69
    ERRORE_070_L_utente_non_è_presente_oppure_è_il_proprietario_del_database = -70
    ERRORE_072_L_operatore_non_è_un_utente_Windows_valido = -72
    ERRORE_073_Il_modulo_stampa_non_ha_le_dimensioni_impostate = -73
    ''' <summary>
    ''' -74 combines "does not exist" and "already closed" in one value, while -86 and -87 report
    ''' those two cases separately, and -97 and -126 combine still other conditions; code that asks
    ''' whether a ticket is missing has to accept each of these values.
    ''' </summary>
    ERRORE_074_Il_ticket_non_esiste_oppure_è_già_chiuso = -74
    ERRORE_075_Il_servizio_accessorio_non_è_associato_al_ticket = -75
    ERRORE_076_Nome_documento_vuoto = -76
    ERRORE_077_Il_documento_specificato_non_esiste = -77
    ERRORE_078_Esiste_già_un_documento_con_lo_stesso_nome = -78
    ERRORE_079_L_oggetto_padre_è_un_oggetto_di_sistema = -79
    ERRORE_080_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_oggetto_hardware = -80
    ERRORE_081_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_ticket = -81
    ERRORE_082_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_modello_hardware = -82
    ERRORE_083_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_una_postazione = -83
    ERRORE_084_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_contratto = -84
    ERRORE_085_L_estensione_è_associata_ad_almeno_un_documento_associato_ad_un_servizio_enterprise = -85
    ERRORE_086_Il_ticket_non_esiste = -86
    ERRORE_087_Il_ticket_è_chiuso = -87
    ERRORE_088_Il_ticket_non_è_assegnato_all_operatore_corrente = -88
    ERRORE_089_L_operatore_non_esiste = -89
    ERRORE_090_L_operatore_selezionato_non_corrisponde_all_utente_corrente = -90
    ''' <summary>
    ''' This member's name contains é with an acute accent, while the others use è; Enum.Parse and
    ''' Enum.TryParse compare names character by character, so parsing this name needs the exact
    ''' accented letter.
    ''' </summary>
    ERRORE_092_L_ora_di_inizio_del_periodo_di_copertura_é_successiva_o_uguale_all_ora_di_fine = -92
    ERRORE_093_Nessuna_modifica_richiesta = -93
    ERRORE_094_Log_ticket_attivato_ma_server_modifiche_diverso = -94
    ERRORE_095_Il_ticket_ha_una_sospensione_di_sistema = -95
    ''' <summary>
    ''' -96, -113 and -127 all have names about a modification date earlier than the last change,
    ''' with -113 and -127 specific to tickets; they are separate values, so a check for stale-data
    ''' conflicts must include all three.
    ''' </summary>
    ERRORE_096_La_data_di_modifica_dell_oggetto_è_precedente_all_ultima_modifica = -96
    ERRORE_097_Il_ticket_non_esiste_oppure_non_è_assegnato = -97
    ERRORE_098_Tipo_di_problema_non_definito = -98
    ERRORE_099_Parametri_di_sistema = -99
    ERRORE_101_Il_ticket_è_assegnato_ad_un_altro_operatore = -101
    ''' <summary>
    ''' -102, -129 and -302 share the pattern of a delegated server for unique numbers and differ
    ''' only in which number is meant (ticket, suspension, work period); their values are far apart,
    ''' so they cannot be caught with a range.
    ''' </summary>
    ERRORE_102_Il_server_delegato_per_fornire_il_numero_univoco_del_ticket_non_è_il_server_corrente = -102
    ERRORE_105_L_assistenza_sull_oggetto_è_disattivata = -105
    ERRORE_106_Il_tipo_contratto_non_è_riconosciuto_o_non_è_valido = -106
    ERRORE_107_Il_contratto_di_assistenza_è_scaduto = -107
    ERRORE_109_Tipo_Flag1_non_presente = -109
    ERRORE_110_Tipo_Flag2_non_presente = -110
    ERRORE_111_Tipo_Flag3_non_presente = -111
    ERRORE_112_Numero_ticket_non_presente = -112
    ERRORE_113_La_data_di_modifica_del_ticket_è_precedente_all_ultima_modifica = -113
    ERRORE_115_La_postazione_non_esiste = -115
    ERRORE_120_Il_ticket_ha_almeno_una_dipendenza_ancora_attiva = -120
    ERRORE_121_Il_ticket_ha_una_data_di_scadenza_attività_predeterminata = -121
    ERRORE_123_L_utente_o_il_gruppo_specificato_non_esiste = -123
    ERRORE_124_Tipo_sospensione_non_presente = -124
    ERRORE_126_Il_ticket_non_esiste_oppure_non_è_stato_assegnato_oppure_è_già_stato_chiuso = -126
    ERRORE_127_La_data_corrente_è_precedente_a_quella_dell_ultima_modifica_del_ticket = -127
    ERRORE_129_Il_server_delegato_per_fornire_il_numero_univoco_di_sospensione_del_ticket_non_è_il_server_corrente = -129
    ERRORE_130_Il_ticket_non_è_sospeso = -130
    ERRORE_131_Il_gruppo_di_servizi_enterprise_non_esiste = -131
    ERRORE_132_Il_servizio_enterprise_non_esiste = -132
    ERRORE_133_Il_gruppo_di_oggetti_non_esiste = -133
    ERRORE_134_L_oggetto_è_già_contenuto_nel_gruppo = -134
    ERRORE_135_L_oggetto_non_è_contenuto_nel_gruppo = -135
    ERRORE_136_Flag1ServizioEnterprise_non_presente = -136
    ERRORE_137_Flag2ServizioEnterprise_non_presente = -137
    ERRORE_138_Flag3ServizioEnterprise_non_presente = -138
    ERRORE_139_L_oggetto_contiene_almeno_un_documento = -139
    ERRORE_140_Valore_della_porta_TCP_errato = -140
    ERRORE_141_Il_numero_della_porta_TCP_è_già_assegnato_ad_un_altro_connettore = -141
    ERRORE_142_Il_connettore_è_già_registrato_nel_database = -142
    ERRORE_143_Il_connettore_non_è_registrato_nel_database = -143
    ''' <summary>
    ''' The automatic-update members come in object/workstation pairs with different gaps between
    ''' them: -145 and -162, -149 and -166, -152 and -163, -151 and -164, and later -297 and -298.
    ''' Mapping one to the other needs an explicit table, not arithmetic.
    ''' </summary>
    ERRORE_145_Oggetto_presente_nel_contesto_ma_non_abilitato_all_aggiornamento_automatico = -145
    ERRORE_146_Parametri_minimi_mancanti_per_eseguire_l_aggiornamento = -146
    ERRORE_147_L_organizzazione_limite_non_esiste = -147
    ERRORE_148_L_organizzazione_limite_è_di_sola_lettura = -148
    ERRORE_149_Oggetto_non_compatibile_con_il_contesto_di_aggiornamento = -149
    ERRORE_151_Postazione_di_carico_oltre_i_limiti_di_aggiornamento_automatico = -151
    ERRORE_152_Oggetto_non_unico_nel_contesto_di_aggiornamento = -152
    ERRORE_153_Il_database_non_è_in_versione_demo = -153
    ERRORE_154_L_oggetto_non_è_stato_trovato_nella_vista_collegata = -154
    ERRORE_155_L_amministratore_locale_non_è_stato_trovato = -155
    ERRORE_156_L_interfaccia_non_è_stata_trovata = -156
    ERRORE_157_L_interfaccia_contiene_almeno_un_indirizzo_IP = -157
    ERRORE_158_L_indirizzo_IP_esiste_già = -158
    ERRORE_159_L_indirizzo_IP_non_è_valido = -159
    ERRORE_160_L_indirizzo_IP_non_esiste = -160
    ERRORE_161_L_indirizzo_MAC_non_è_valido = -161
    ERRORE_162_Postazione_presente_nel_contesto_ma_non_abilitata_all_aggiornamento_automatico = -162
    ERRORE_163_Postazione_non_unica_nel_contesto_di_aggiornamento = -163
    ERRORE_164_Room_di_ingresso_oltre_i_limiti_di_aggiornamento_automatico = -164
    ERRORE_166_Postazione_non_compatibile_con_il_contesto_di_aggiornamento = -166
    ERRORE_167_La_postazione_contiene_almeno_un_oggetto_hardware = -167
    ERRORE_168_La_postazione_è_contenuta_nella_room_di_uscita = -168
    ERRORE_169_La_postazione_è_contenuta_nella_room_di_ingresso = -169
    ''' <summary>
    ''' -170 to -177 all have names about connectors and object approval; -172 is negative although
    ''' its name says the object was added to a waiting list, so a sign test files it as a failure
    ''' together with the rest of this run.
    ''' </summary>
    ERRORE_170_Nessun_connettore_di_questo_tipo_è_registrato_nel_database = -170
    ERRORE_171_L_oggetto_non_è_approvato = -171
    ERRORE_172_L_oggetto_è_stato_aggiunto_alla_lista_degli_oggetti_in_attesa_di_approvazione = -172
    ERRORE_173_Il_connettore_non_richiede_l_approvazione_preventiva_degli_oggetti = -173
    ERRORE_174_L_oggetto_non_è_in_attesa_di_approvazione = -174
    ERRORE_175_Il_connettore_richiede_l_approvazione_preventiva_degli_oggetti_ma_l_oggetto_non_ha_fornito_un_GUID_univoco_per_l_aggiornamento = -175
    ERRORE_176_Il_connettore_non_può_gestire_gli_oggetti_hardware = -176
    ERRORE_177_Il_connettore_non_può_gestire_le_postazioni = -177
    ERRORE_179_TipoProblema1_non_presente = -179
    ERRORE_180_TipoProblema2_non_presente = -180
    ERRORE_181_TipoProblema3_non_presente = -181
    ERRORE_182_L_oggetto_è_già_presente_nell_insieme = -182
    ERRORE_183_L_oggetto_non_è_presente_nell_insieme = -183
    ERRORE_184_L_elemento_non_è_autorizzato_per_l_oggetto_genitore = -184
    ERRORE_186_Database_non_in_fase_di_aggiornamento = -186
    ERRORE_187_Il_tipo_di_gruppo_di_supporto_di_primo_livello_non_è_presente = -187
    ERRORE_188_Il_tipo_di_gruppo_di_supporto_di_secondo_livello_non_è_presente = -188
    ERRORE_189_Il_tipo_di_postazione_specificato_non_esiste = -189
    ERRORE_190_La_postazione_non_è_presente_nel_gruppo_specificato = -190
    ERRORE_191_Il_tipo_della_postazione_non_è_ammesso = -191
    ERRORE_192_Il_manager_specificato_non_è_permesso = -192
    ERRORE_193_Il_ruolo_tecnico_non_esiste = -193
    ERRORE_194_La_postazione_è_già_contenuta_nel_ruolo_tecnico = -194
    ERRORE_195_La_postazione_non_è_contenuta_nel_ruolo_tecnico = -195
    ERRORE_197_La_configurazione_del_server_di_posta_non_è_presente = -197
    ERRORE_198_Riscontrati_errori_durante_l_invio_di_una_mail = -198
    ERRORE_199_Oggetto_non_autorizzato_per_il_tipo_di_problema = -199
    ERRORE_200_Parametri_di_stato_del_servizio_enterprise_fuori_dai_limiti = -200
    ''' <summary>
    ''' The operational-plan members -204, -205 and -210 leave -206 to -209 partly unassigned, and
    ''' -209 names an unrecognized object type rather than the plan, so the run is not a closed
    ''' block that a range check could rely on.
    ''' </summary>
    ERRORE_204_Il_piano_operativo_non_esiste = -204
    ERRORE_205_La_versione_del_piano_operativo_non_esiste = -205
    ERRORE_209_Tipo_oggetto_non_riconosciuto = -209
    ERRORE_210_La_bozza_del_piano_operativo_non_esiste = -210
    ''' <summary>
    ''' -221 and -246 have names that say nearly the same thing about a problem type and a contract,
    ''' and -223 and -262 likewise, yet each pair has two values; code handling one must also list
    ''' its twin.
    ''' </summary>
    ERRORE_221_Il_tipo_di_problema_non_ammette_l_utilizzo_con_un_contratto = -221
    ERRORE_223_Il_contratto_non_è_autorizzato_per_il_tipo_di_problema = -223
    ERRORE_224_Il_tipo_priorità_non_è_autorizzato_per_il_tipo_di_problema = -224
    ERRORE_225_Il_tipo_copertura_non_è_autorizzato_per_il_tipo_di_problema = -225
    ERRORE_226_Il_tipo_di_gruppo_di_supporto_di_primo_livello_non_è_autorizzato_all_assegnazione_per_il_tipo_di_problema = -226
    ERRORE_227_Il_tipo_di_gruppo_di_supporto_di_secondo_livello_non_è_autorizzato_all_assegnazione_per_il_tipo_di_problema = -227
    ERRORE_228_Il_gruppo_di_supporto_non_è_autorizzato_all_assegnazione_per_il_tipo_di_problema = -228
    ERRORE_230_L_utente_è_già_assegnato_al_database = -230
    ERRORE_231_Tipo_hardware_non_presente = -231
    ERRORE_232_Produttore_hardware_non_presente = -232
    ERRORE_233_Modello_hardware_non_presente = -233
    ERRORE_234_Il_tipo_postazione_non_è_autorizzato_per_il_tipo_problema = -234
    ERRORE_235_Il_tipo_hardware_non_è_autorizzato_per_il_tipo_problema = -235
    ERRORE_236_Il_tipo_di_oggetti_specificato_per_il_piano_operativo_non_è_ammesso = -236
    ERRORE_237_Impossibile_aggiungere_un_oggetto_di_sistema = -237
    ''' <summary>
    ''' -238 to -240 and -241 to -243 are two triples in the same order (enterprise service,
    ''' workstation, hardware object), so the member for a given kind in the second triple is the
    ''' first-triple value minus 3; for example, workstation -239 pairs with -242.
    ''' </summary>
    ERRORE_238_L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_piano_operativo_quando_il_tipo_degli_oggetti_predefiniti_è_servizio_enterprise = -238
    ERRORE_239_L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_piano_operativo_quando_il_tipo_degli_oggetti_predefiniti_è_postazione = -239
    ERRORE_240_L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_piano_operativo_quando_il_tipo_degli_oggetti_predefiniti_è_oggetto_hardware = -240
    ERRORE_241_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_per_oggetti_di_tipo_servizio_enterprise = -241
    ERRORE_242_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_per_oggetti_di_tipo_postazione = -242
    ERRORE_243_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_per_oggetti_di_tipo_oggetto_hardware = -243
    ERRORE_244_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_senza_contratto = -244
    ERRORE_245_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_con_il_contratto_predefinito_per_l_oggetto = -245
    ERRORE_246_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_con_un_contratto = -246
    ERRORE_247_Il_tipo_di_problema_selezionato_non_può_essere_utilizzato_con_il_gruppo_di_supporto_predefinito_per_l_oggetto = -247
    ''' <summary>
    ''' Solution-level members follow two formulas for level n from 1 to 3: -247 - n when the level
    ''' is missing and -250 - n when it is not authorized, so level 2 gives -249 and -252.
    ''' </summary>
    ERRORE_248_Tipo_di_soluzione_di_primo_livello_non_presente = -248
    ERRORE_249_Tipo_di_soluzione_di_secondo_livello_non_presente = -249
    ERRORE_250_Tipo_di_soluzione_di_terzo_livello_non_presente = -250
    ERRORE_251_Il_tipo_di_soluzione_di_primo_livello_non_è_autorizzato_per_il_tipo_di_problema = -251
    ERRORE_252_Il_tipo_di_soluzione_di_secondo_livello_non_è_autorizzato_per_il_tipo_di_problema = -252
    ERRORE_253_Il_tipo_di_soluzione_di_terzo_livello_non_è_autorizzato_per_il_tipo_di_problema = -253
    ERRORE_254_L_operazione_GoTo_non_esiste = -254
    ERRORE_255_Il_valore_ObjectHeader_non_è_presente_nei_parametri_della_funzione = -255
    ERRORE_256_L_operazione_non_può_utilizzare_l_oggetto_predefinito_perché_il_piano_operativo_non_possiede_un_gruppo_di_oggetti_predefiniti = -256
    ERRORE_257_La_descrizione_non_può_essere_vuota = -257
    ERRORE_258_Il_ticket_è_sospeso = -258
    ''' <summary>
    ''' -258 for a suspended ticket sits apart from -95 and -130, and -259, -260 and -319 cover the
    ''' in-progress states; the state-related ticket values are interleaved with others across the
    ''' range rather than grouped.
    ''' </summary>
    ERRORE_259_Il_ticket_è_già_in_lavorazione = -259
    ERRORE_260_Il_ticket_non_è_in_lavorazione = -260
    ERRORE_261_Il_tipo_di_problema_non_ha_una_modalità_contrattuale_utilizzabile = -261
    ERRORE_262_Il_contratto_non_è_autorizzato_per_il_tipo_di_problema_specificato_ed_è_differente_dal_contratto_predefinito_per_l_oggetto = -262
    ERRORE_265_Il_gruppo_di_supporto_non_è_autorizzato_alla_chiusura_per_il_tipo_di_problema = -265
    ERRORE_270_L_inserimento_di_un_documento_ha_generato_un_errore = -270
    ERRORE_271_L_inserimento_di_una_condivisione_ha_generato_un_errore = -271
    ERRORE_272_La_postazione_del_contatto_del_ticket_non_esiste = -272
    ERRORE_273_Il_giorno_della_settimana_non_è_compreso_nell_intervallo_consentito = -273
    ERRORE_275_L_operatore_assegnato_è_diverso_dall_operatore_corrente = -275
    ERRORE_276_L_operatore_che_assegna_il_ticket_non_è_membro_del_gruppo_di_supporto_assegnato_al_ticket = -276
    ERRORE_277_L_operatore_assegnato_non_è_membro_del_gruppo_di_supporto_assegnato_al_ticket = -277
    ERRORE_278_La_postazione_è_già_presente_nel_gruppo = -278
    ERRORE_281_L_operatore_non_è_stato_specificato = -281
    ERRORE_282_L_utente_Windows_associato_all_operatore_non_è_stato_specificato = -282
    ERRORE_284_Tipo_di_modulo_di_stampa_non_riconosciuto = -284
    ERRORE_285_Il_modulo_di_stampa_specificato_non_esiste = -285
    ERRORE_286_La_pagina_specificata_non_esiste = -286
    ERRORE_287_Il_contatto_del_ticket_non_è_stato_specificato = -287
    ''' <summary>
    ''' -273 and -288 to -290 are the range-check failures for day of week, event type, object type
    ''' and send type; they are the only members whose names speak of an allowed interval, and -289
    ''' is distinct from -209, which names an unrecognized object type.
    ''' </summary>
    ERRORE_288_Il_tipo_di_evento_non_è_compreso_nell_intervallo_consentito = -288
    ERRORE_289_Il_tipo_di_oggetto_non_è_compreso_nell_intervallo_consentito = -289
    ERRORE_290_Il_tipo_di_invio_non_è_compreso_nell_intervallo_consentito = -290
    ERRORE_291_Il_tipo_di_modello_di_messaggio_specificato_non_è_disponibile_per_questa_versione_di_LanleRix = -291
    ERRORE_292_Il_campo_A_non_può_essere_vuoto_per_questo_tipo_di_modello = -292
    ERRORE_293_La_chiave_dell_oggetto_è_vuota = -293
    ERRORE_295_L_organizzazione_dell_oggetto_è_di_sola_lettura = -295
    ERRORE_296_L_organizzazione_della_postazione_è_di_sola_lettura = -296
    ERRORE_297_L_oggetto_non_può_essere_creato_nel_contesto_perché_l_organizzazione_limite_non_è_stata_specificata = -297
    ERRORE_298_La_postazione_non_può_essere_creata_nel_contesto_perché_l_organizzazione_limite_non_è_stata_specificata = -298
    ERRORE_299_Il_connettore_non_è_autorizzato_alla_creazione_di_nuovi_oggetti_o_postazioni = -299
    ERRORE_300_Il_database_non_è_in_fase_di_aggiornamento = -300
    ERRORE_301_Il_ticket_non_è_assegnato = -301
    ERRORE_302_Il_server_delegato_per_fornire_il_numero_univoco_di_lavorazione_del_ticket_non_è_il_server_corrente = -302
    ERRORE_305_La_dimensione_dell_allegato_supera_il_massimo_consentito = -305
    ERRORE_306_Il_tipo_di_problema_non_ha_una_modalità_di_utilizzo_del_fornitore_accettabile = -306
    ERRORE_307_Il_fornitore_non_è_autorizzato_per_il_tipo_di_problema = -307
    ERRORE_308_Il_fornitore_non_è_autorizzato_per_il_tipo_di_problema_specificato_ed_è_differente_dal_fornitore_predefinito_per_l_oggetto = -308
    ERRORE_309_Il_tipo_di_problema_non_ammette_l_utilizzo_con_un_fornitore = -309
    ERRORE_310_La_condivisione_del_ticket_è_già_presente = -310
    ERRORE_311_La_condivisione_del_ticket_non_è_presente = -311
    ERRORE_312_Il_contratto_non_consente_la_sospensione_dei_ticket = -312
    ERRORE_313_L_organizzazione_non_consente_la_sospensione_dei_ticket_senza_contratto = -313
    ERRORE_314_Il_contratto_non_consente_l_inserimento_manuale_di_minuti_lavorati = -314
    ERRORE_315_L_organizzazione_non_consente_l_inserimento_manuale_di_minuti_lavorati = -315
    ''' <summary>
    ''' The contract/organization pairs are not ordered the same way: -312, -314 and -324 name the
    ''' contract before -313, -315 and -325 for the organization, while -343 and -345 name the
    ''' organization before -344 and -346, and -349 then -350 follow the latter order; map them by
    ''' member, not by offset.
    ''' </summary>
    ERRORE_316_I_tempi_di_inizio_e_fine_della_lavorazione_non_sono_consecutivi = -316
    ERRORE_317_Il_periodo_di_lavorazione_del_ticket_non_può_essere_precedente_alla_sua_data_di_apertura = -317
    ERRORE_318_Il_periodo_di_lavorazione_del_ticket_non_può_terminare_nel_futuro = -318
    ERRORE_319_Il_ticket_è_in_lavorazione = -319
    ERRORE_320_Il_periodo_di_lavorazione_deve_essere_successivo_all_ultimo_periodo_di_lavorazione_inserito_per_il_ticket = -320
    ERRORE_323_Almeno_un_altro_ticket_ha_un_periodo_di_lavorazione_sovrapposto_e_l_organizzazione_o_il_contratto_non_consentono_lavorazioni_multiple = -323
    ERRORE_324_Il_periodo_di_lavorazione_eccede_la_durata_massima_consentita_dal_contratto = -324
    ERRORE_325_Il_periodo_di_lavorazione_eccede_la_durata_massima_consentita_dall_organizzazione = -325
    ''' <summary>
    ''' From -326 to -333 the names alternate between the principal and the dependent ticket: -326
    ''' and -327 principal, -328 and -329 dependent, then -330 principal, -331 dependent, -332
    ''' principal, -333 dependent. -338 and -337 cover the self-reference and circular cases on
    ''' their own.
    ''' </summary>
    ERRORE_326_Il_ticket_principale_non_esiste = -326
    ERRORE_327_Il_contratto_del_ticket_principale_non_esiste = -327
    ERRORE_328_Il_ticket_dipendente_non_esiste = -328
    ERRORE_329_Il_contratto_del_ticket_dipendente_non_esiste = -329
    ERRORE_330_Il_ticket_principale_non_consente_la_dipendenza_fra_ticket = -330
    ERRORE_331_Il_ticket_dipendente_non_consente_la_dipendenza_fra_ticket = -331
    ERRORE_332_Il_ticket_principale_ha_uno_stato_che_non_consente_la_dipendenza_fra_ticket = -332
    ERRORE_333_Il_ticket_dipendente_ha_uno_stato_che_non_consente_la_dipendenza_fra_ticket = -333
    ERRORE_334_Impossibile_modificare_il_tipo_di_problema_ad_un_ticket_sospeso = -334
    ERRORE_335_Il_tipo_di_sospensione_non_è_autorizzato_per_il_tipo_di_problema = -335
    ERRORE_336_La_relazione_di_dipendenza_è_già_presente = -336
    ERRORE_337_La_dipendenza_richiesta_non_può_essere_creata_perché_creerebbe_un_circolo_chiuso_di_dipendenze = -337
    ERRORE_338_Il_ticket_principale_coincide_con_il_ticket_dipendente = -338
    ERRORE_339_Il_fornitore_del_servizio_di_supporto_non_esiste = -339
    ERRORE_340_Il_fornitore_di_acquisto_dell_oggetto_non_esiste = -340
    ''' <summary>
    ''' -342 and -364 concern evaluation and -348, -392 the expiry of the time allowed to reopen or
    ''' cancel; each stands alone, so every time-limit case needs its own comparison.
    ''' </summary>
    ERRORE_342_Il_ticket_è_già_stato_valutato = -342
    ERRORE_343_L_organizzazione_non_consente_la_valutazione_dei_ticket_senza_fornitore_e_contratto = -343
    ERRORE_344_Il_contratto_di_supporto_non_consente_la_valutazione_dei_ticket = -344
    ERRORE_345_L_organizzazione_non_consente_la_riapertura_dei_ticket_senza_fornitore_e_contratto = -345
    ERRORE_346_Il_contratto_di_supporto_non_consente_la_riapertura_dei_ticket = -346
    ERRORE_348_Il_tempo_disponibile_per_riaprire_il_ticket_è_terminato = -348
    ERRORE_349_L_organizzazione_non_consente_l_annullamento_dei_ticket_senza_contratto = -349
    ERRORE_350_Il_contratto_non_consente_l_annullamento_dei_ticket = -350
    ERRORE_351_Il_ticket_è_già_annullato = -351
    ERRORE_352_Il_ticket_non_è_annullato = -352
    ERRORE_354_Tipo_di_ticket_non_presente = -354
    ERRORE_355_Tipo_di_problema_non_autorizzato_per_il_tipo_di_ticket = -355
    ERRORE_356_Il_tipo_di_ticket_è_ancora_in_uso = -356
    ERRORE_357_Il_codice_è_già_utilizzato_per_un_altro_tipo_di_ticket = -357
    ERRORE_358_Il_ticket_dipendente_non_ha_una_dipendenza_diretta_con_il_ticket_principale = -358
    ERRORE_359_Il_ticket_dipendente_non_è_assegnato_all_operatore_corrente = -359
    ERRORE_360_Il_ticket_ha_almeno_un_ticket_dipendente_in_modo_diretto = -360
    ERRORE_361_Il_ticket_ha_almeno_un_ticket_principale_da_cui_dipende_direttamente = -361
    ERRORE_362_Il_ticket_è_annullato = -362
    ERRORE_363_Lo_stato_corrente_del_ticket_non_consente_l_operazione_richiesta = -363
    ERRORE_364_Il_tempo_disponibile_per_valutare_il_ticket_è_terminato = -364
    ERRORE_366_Il_ticket_non_è_mai_stato_assegnato = -366
    ERRORE_367_Il_ticket_non_è_mai_stato_lavorato = -367
    ''' <summary>
    ''' From -368 to -381 each default element for opening a ticket has two consecutive values: the
    ''' even one when it does not exist and the next odd one when it is not authorized for the
    ''' problem type, so the default contract gives -370 and -371.
    ''' </summary>
    ERRORE_368_Il_fornitore_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste = -368
    ERRORE_369_Il_fornitore_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema = -369
    ERRORE_370_Il_contratto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste = -370
    ERRORE_371_Il_contratto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema = -371
    ERRORE_372_Il_tipo_di_priorità_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste = -372
    ERRORE_373_Il_tipo_di_priorità_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema = -373
    ERRORE_374_Il_tipo_di_copertura_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste = -374
    ERRORE_375_Il_tipo_di_copertura_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema = -375
    ERRORE_376_Il_tipo_di_gruppo_di_supporto_di_primo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste = -376
    ERRORE_377_Il_tipo_di_gruppo_di_supporto_di_primo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema = -377
    ERRORE_378_Il_tipo_di_gruppo_di_supporto_di_secondo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste = -378
    ERRORE_379_Il_tipo_di_gruppo_di_supporto_di_secondo_livello_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema = -379
    ERRORE_380_Il_gruppo_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_esiste = -380
    ERRORE_381_Il_gruppo_di_supporto_selezionato_come_predefinito_per_l_apertura_di_un_ticket_non_è_autorizzato_per_il_tipo_di_problema = -381
    ''' <summary>
    ''' -383 and -384 are the only values whose names say the user lacks authorization to approve or
    ''' to close, and they pair with the positive success values 26 and 25 for those same actions.
    ''' </summary>
    ERRORE_383_L_utente_non_è_autorizzato_ad_approvare_il_ticket = -383
    ERRORE_384_L_utente_non_è_autorizzato_a_chiudere_il_ticket = -384
    ERRORE_385_Esiste_almeno_un_tipo_di_problema_che_ha_questo_oggetto_configurato_come_predefinito_per_l_apertura_dei_ticket = -385
    ERRORE_386_Il_ticket_è_già_assegnato_all_operatore_corrente = -386
    ERRORE_387_Per_riaprire_il_ticket_è_necessario_specificare_il_motivo_della_riapertura = -387
    ERRORE_388_Il_tipo_di_problema_non_è_ammesso_per_il_tipo_di_apertura_del_ticket = -388
    ERRORE_389_Almeno_un_elemento_predefinito_per_l_apertura_del_ticket_non_sarebbe_più_autorizzato_dopo_questa_modifica = -389
    ERRORE_390_Il_tipo_di_soluzione_non_è_autorizzato_per_la_disapprovazione_del_ticket = -390
    ERRORE_391_Il_tipo_di_soluzione_non_è_autorizzato_per_la_chiusura_del_ticket = -391
    ''' <summary>
    ''' -392 is the value of largest magnitude here; no member reaches -1000, so none of the members
    ''' falls in the range that the note at the top assigns to connectors, and a value in that range
    ''' always converts to an unnamed CodiciErrore.
    ''' </summary>
    ERRORE_392_Il_tempo_disponibile_per_annullare_il_ticket_è_terminato = -392
End Enum
