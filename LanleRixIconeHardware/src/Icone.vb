' Builds, for each Icone component, the file names of the program's icon images as public string
' fields. Each name joins an I-number, a stem that repeats the field name, and the shared
' extension in EstensionePredefinita. Names are grouped by subject: plain items with their VIETATO
' variants, document types, folder states, connector states, administrator states, ticket workflow
' steps and ticket actions. The constructor first calls the base Component constructor, and VB
' then runs every field initializer in declaration order. After that it calls InitializeComponent
' and then InizializzaIconeDinamiche, so both calls see the finished names. Each instance also
' carries two read-only Guid fields and a private timeout value.
Imports System.ComponentModel
Imports System.Security.Cryptography
Imports System.Drawing.Printing
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports LanleRix.Mantegna.Base
Imports LanleRix.Mantegna.GestioneDati

Partial Public Class Icone
    Inherits System.ComponentModel.Component

    ''' <summary>
    ''' These are ReadOnly instance fields, not Shared or Const, so each Icone object gets its own
    ''' pair. They are set once during construction, and callers reach them through an instance
    ''' rather than through the type name.
    ''' </summary>
    Public ReadOnly GUID_NULLO As Guid = New Guid("00000000-0000-0000-0000-000000000000")
    Public ReadOnly GUID_SISTEMA As Guid = New Guid("00000000-0000-0000-0000-000000000001")

    ''' <summary>
    ''' The field is private, so a change to its starting value of 60 reaches only members of Icone.
    ''' The field carries no unit, so check how the members that read it interpret the number before
    ''' changing it.
    ''' </summary>
    Private ConnectionTimeOut_internal As Integer = 60 'magari si potrebbe lasciare un default 5 minuti

    ''' <summary>
    ''' Every name below appends this value, and VB runs instance field initializers from top to
    ''' bottom, so this field must stay declared above them. Moved below, each name would be built
    ''' while this field is still Nothing, which &amp; joins as no text, giving
    ''' "I000_IMMAGINE_SERVER" with no extension. The names are built only once, at construction:
    ''' assigning ".ico" later leaves IMMAGINE_SERVER as "I000_IMMAGINE_SERVER.png".
    ''' </summary>
    Public EstensionePredefinita As String = ".png"

    ''' <summary>
    ''' Each name is I, a three-digit zero-padded number, an underscore and the stem, then the
    ''' extension: "I000" &amp; "_IMMAGINE_SERVER" &amp; ".png" gives "I000_IMMAGINE_SERVER.png".
    ''' The padding makes ordinal string order follow the number, so I099 sorts before I100, whereas
    ''' an unpadded I99 would sort after I100. In this class the prefixes run from I000 to I272 with
    ''' no gap and no repeat, and field order follows the number.
    ''' </summary>
    Public IMMAGINE_SERVER As String = "I000_IMMAGINE_SERVER" & EstensionePredefinita
    ''' <summary>
    ''' A plain item and its VIETATO variant sit next to each other with consecutive numbers, as
    ''' I000 and I001 here. The suffix agrees with the noun, so some variants end in _VIETATA
    ''' instead (CARTELLA, AREA, ROOM and others), and a search for _VIETATO alone misses them.
    ''' </summary>
    Public IMMAGINE_SERVER_VIETATO As String = "I001_IMMAGINE_SERVER_VIETATO" & EstensionePredefinita
    ''' <summary>
    ''' Folder icons come in closed/open pairs where the open number is one above the closed one.
    ''' This holds here at I002/I003, and for the shared folders at I109/I110, the script folders at
    ''' I132/I133 and the default shared folders at I140/I141.
    ''' </summary>
    Public IMMAGINE_CARTELLA_CHIUSA As String = "I002_IMMAGINE_CARTELLA_CHIUSA" & EstensionePredefinita
    Public IMMAGINE_CARTELLA_APERTA As String = "I003_IMMAGINE_CARTELLA_APERTA" & EstensionePredefinita
    Public IMMAGINE_CARTELLA_VIETATA As String = "I004_IMMAGINE_CARTELLA_VIETATA" & EstensionePredefinita
    ''' <summary>
    ''' This block gives a folder four states, I002 to I005. Only the closed and open states have
    ''' counterparts in the shared, script and default-shared folder groups further down.
    ''' </summary>
    Public IMMAGINE_CARTELLA_NON_PRESENTE As String = "I005_IMMAGINE_CARTELLA_NON_PRESENTE" & EstensionePredefinita
    ''' <summary>
    ''' From I006 to I023, each plain item takes the even number and its VIETATO variant the odd
    ''' one. For example, SITO is I010 and SITO_VIETATO is I011.
    ''' </summary>
    Public IMMAGINE_ORGANIZZAZIONE As String = "I006_IMMAGINE_ORGANIZZAZIONE" & EstensionePredefinita
    Public IMMAGINE_ORGANIZZAZIONE_VIETATA As String = "I007_IMMAGINE_ORGANIZZAZIONE_VIETATA" & EstensionePredefinita
    Public IMMAGINE_AREA As String = "I008_IMMAGINE_AREA" & EstensionePredefinita
    Public IMMAGINE_AREA_VIETATA As String = "I009_IMMAGINE_AREA_VIETATA" & EstensionePredefinita
    Public IMMAGINE_SITO As String = "I010_IMMAGINE_SITO" & EstensionePredefinita
    Public IMMAGINE_SITO_VIETATO As String = "I011_IMMAGINE_SITO_VIETATO" & EstensionePredefinita
    Public IMMAGINE_BUILDING As String = "I012_IMMAGINE_BUILDING" & EstensionePredefinita
    Public IMMAGINE_BUILDING_VIETATO As String = "I013_IMMAGINE_BUILDING_VIETATO" & EstensionePredefinita
    Public IMMAGINE_PIANO As String = "I014_IMMAGINE_PIANO" & EstensionePredefinita
    Public IMMAGINE_PIANO_VIETATO As String = "I015_IMMAGINE_PIANO_VIETATO" & EstensionePredefinita
    Public IMMAGINE_ROOM As String = "I016_IMMAGINE_ROOM" & EstensionePredefinita
    Public IMMAGINE_ROOM_VIETATA As String = "I017_IMMAGINE_ROOM_VIETATA" & EstensionePredefinita
    Public IMMAGINE_POSTAZIONE As String = "I018_IMMAGINE_POSTAZIONE" & EstensionePredefinita
    Public IMMAGINE_POSTAZIONE_VIETATA As String = "I019_IMMAGINE_POSTAZIONE_VIETATA" & EstensionePredefinita
    Public IMMAGINE_CARICO As String = "I020_IMMAGINE_CARICO" & EstensionePredefinita
    Public IMMAGINE_CARICO_VIETATO As String = "I021_IMMAGINE_CARICO_VIETATO" & EstensionePredefinita
    Public IMMAGINE_SCARICO As String = "I022_IMMAGINE_SCARICO" & EstensionePredefinita
    Public IMMAGINE_SCARICO_VIETATO As String = "I023_IMMAGINE_SCARICO_VIETATO" & EstensionePredefinita
    ''' <summary>
    ''' I024 to I028 break the pairing: the table, the log and the three chart icons have no VIETATO
    ''' variant. Pairing resumes at I029 with the plain item now on the odd number (CENTROCOSTO is
    ''' I029 and its variant I030) and continues up to ICONA_IGNOTO at I057/I058.
    ''' </summary>
    Public IMMAGINE_TABELLA As String = "I024_IMMAGINE_TABELLA" & EstensionePredefinita
    ''' <summary>
    ''' This plain log icon has no neighbouring variant. IMMAGINE_LOG_VIETATO appears only later, at
    ''' I168, and the three log-level icons sit at I099 to I101.
    ''' </summary>
    Public IMMAGINE_LOG As String = "I025_IMMAGINE_LOG" & EstensionePredefinita
    Public IMMAGINE_GRAFICO_BACKLOG As String = "I026_IMMAGINE_GRAFICO_BACKLOG" & EstensionePredefinita
    Public IMMAGINE_GRAFICO_SLA As String = "I027_IMMAGINE_GRAFICO_SLA" & EstensionePredefinita
    Public IMMAGINE_GRAFICO_TORTA As String = "I028_IMMAGINE_GRAFICO_TORTA" & EstensionePredefinita
    ''' <summary>
    ''' The three cost-centre levels CENTROCOSTO, CENTROSUBCOSTO and CENTROSUBSUBCOSTO each carry a
    ''' variant, which fills I029 to I034 in level order.
    ''' </summary>
    Public IMMAGINE_CENTROCOSTO As String = "I029_IMMAGINE_CENTROCOSTO" & EstensionePredefinita
    Public IMMAGINE_CENTROCOSTO_VIETATO As String = "I030_IMMAGINE_CENTROCOSTO_VIETATO" & EstensionePredefinita
    Public IMMAGINE_CENTROSUBCOSTO As String = "I031_IMMAGINE_CENTROSUBCOSTO" & EstensionePredefinita
    Public IMMAGINE_CENTROSUBCOSTO_VIETATO As String = "I032_IMMAGINE_CENTROSUBCOSTO_VIETATO" & EstensionePredefinita
    Public IMMAGINE_CENTROSUBSUBCOSTO As String = "I033_IMMAGINE_CENTROSUBSUBCOSTO" & EstensionePredefinita
    Public IMMAGINE_CENTROSUBSUBCOSTO_VIETATO As String = "I034_IMMAGINE_CENTROSUBSUBCOSTO_VIETATO" & EstensionePredefinita
    Public IMMAGINE_FORNITORE As String = "I035_IMMAGINE_FORNITORE" & EstensionePredefinita
    Public IMMAGINE_FORNITORE_VIETATO As String = "I036_IMMAGINE_FORNITORE_VIETATO" & EstensionePredefinita
    Public IMMAGINE_GUASTO As String = "I037_IMMAGINE_GUASTO" & EstensionePredefinita
    Public IMMAGINE_GUASTO_VIETATO As String = "I038_IMMAGINE_GUASTO_VIETATO" & EstensionePredefinita
    Public IMMAGINE_SOSPENSIONE As String = "I039_IMMAGINE_SOSPENSIONE" & EstensionePredefinita
    Public IMMAGINE_SOSPENSIONE_VIETATA As String = "I040_IMMAGINE_SOSPENSIONE_VIETATA" & EstensionePredefinita
    Public IMMAGINE_RIPARAZIONE As String = "I041_IMMAGINE_RIPARAZIONE" & EstensionePredefinita
    Public IMMAGINE_RIPARAZIONE_VIETATA As String = "I042_IMMAGINE_RIPARAZIONE_VIETATA" & EstensionePredefinita
    Public IMMAGINE_SERVIZIOACCESSORIO As String = "I043_IMMAGINE_SERVIZIOACCESSORIO" & EstensionePredefinita
    Public IMMAGINE_SERVIZIOACCESSORIO_VIETATO As String = "I044_IMMAGINE_SERVIZIOACCESSORIO_VIETATO" & EstensionePredefinita
    ''' <summary>
    ''' Several separate flag names exist, each with its own number: this one at I045, QG_FLAG at
    ''' I085, FLAG_POSTAZIONE at I157, FLAG_HARDWARE at I159 and FLAG_SERVIZIO_ENTERPRISE at I163.
    ''' </summary>
    Public IMMAGINE_FLAG As String = "I045_IMMAGINE_FLAG" & EstensionePredefinita
    Public IMMAGINE_FLAG_VIETATO As String = "I046_IMMAGINE_FLAG_VIETATO" & EstensionePredefinita
    Public IMMAGINE_CONTRATTO As String = "I047_IMMAGINE_CONTRATTO" & EstensionePredefinita
    Public IMMAGINE_CONTRATTO_VIETATO As String = "I048_IMMAGINE_CONTRATTO_VIETATO" & EstensionePredefinita
    Public IMMAGINE_PRIORITA As String = "I049_IMMAGINE_PRIORITA" & EstensionePredefinita
    Public IMMAGINE_PRIORITA_VIETATA As String = "I050_IMMAGINE_PRIORITA_VIETATA" & EstensionePredefinita
    Public IMMAGINE_COPERTURA As String = "I051_IMMAGINE_COPERTURA" & EstensionePredefinita
    Public IMMAGINE_COPERTURA_VIETATA As String = "I052_IMMAGINE_COPERTURA_VIETATA" & EstensionePredefinita
    Public IMMAGINE_GRUPPOSUPPORTO As String = "I053_IMMAGINE_GRUPPOSUPPORTO" & EstensionePredefinita
    Public IMMAGINE_GRUPPOSUPPORTO_VIETATO As String = "I054_IMMAGINE_GRUPPOSUPPORTO_VIETATO" & EstensionePredefinita
    Public IMMAGINE_OPERATORE As String = "I055_IMMAGINE_OPERATORE" & EstensionePredefinita
    Public IMMAGINE_OPERATORE_VIETATO As String = "I056_IMMAGINE_OPERATORE_VIETATO" & EstensionePredefinita
    Public IMMAGINE_ICONA_IGNOTO As String = "I057_IMMAGINE_ICONA_IGNOTO" & EstensionePredefinita
    Public IMMAGINE_ICONA_IGNOTO_VIETATO As String = "I058_IMMAGINE_ICONA_IGNOTO_VIETATO" & EstensionePredefinita
    ''' <summary>
    ''' DOCUMENTO_VIETATO comes first in the document block. DOCUMENTO_GENERICO through
    ''' DOCUMENTO_ZIP (I060 to I074) follow, each naming in its stem the file extensions it covers.
    ''' The document names are not contiguous, because DOCUMENTO_RAR and DOCUMENTO_XML come much
    ''' later, at I138 and I139.
    ''' </summary>
    Public DOCUMENTO_VIETATO As String = "I059_DOCUMENTO_VIETATO" & EstensionePredefinita
    Public DOCUMENTO_GENERICO As String = "I060_DOCUMENTO_GENERICO" & EstensionePredefinita
    Public DOCUMENTO_COLLEGAMENTO As String = "I061_DOCUMENTO_COLLEGAMENTO" & EstensionePredefinita
    Public DOCUMENTO_HTML As String = "I062_DOCUMENTO_HTML" & EstensionePredefinita
    ''' <summary>
    ''' One name serves every extension listed in its stem: BMP, GIF, TIF and JPG all share I063. In
    ''' the same way, CHM/HLP, DOC/RTF, PPT/PPS and JS/VBS each share a single name.
    ''' </summary>
    Public DOCUMENTO_BMP_GIF_TIF_JPG As String = "I063_DOCUMENTO_BMP_GIF_TIF_JPG" & EstensionePredefinita
    Public DOCUMENTO_CHM_HLP As String = "I064_DOCUMENTO_CHM_HLP" & EstensionePredefinita
    Public DOCUMENTO_DOC_RTF As String = "I065_DOCUMENTO_DOC_RTF" & EstensionePredefinita
    Public DOCUMENTO_EML As String = "I066_DOCUMENTO_EML" & EstensionePredefinita
    Public DOCUMENTO_EXE As String = "I067_DOCUMENTO_EXE" & EstensionePredefinita
    Public DOCUMENTO_MDB As String = "I068_DOCUMENTO_MDB" & EstensionePredefinita
    Public DOCUMENTO_PDF As String = "I069_DOCUMENTO_PDF" & EstensionePredefinita
    Public DOCUMENTO_PPT_PPS As String = "I070_DOCUMENTO_PPT_PPS" & EstensionePredefinita
    Public DOCUMENTO_TXT As String = "I071_DOCUMENTO_TXT" & EstensionePredefinita
    Public DOCUMENTO_JS_VBS As String = "I072_DOCUMENTO_JS_VBS" & EstensionePredefinita
    Public DOCUMENTO_XLS As String = "I073_DOCUMENTO_XLS" & EstensionePredefinita
    Public DOCUMENTO_ZIP As String = "I074_DOCUMENTO_ZIP" & EstensionePredefinita
    ''' <summary>
    ''' The print-module pair sits at I075/I076 with the plain item on the odd number. The later
    ''' IMMAGINE_MODULO_STAMPA_GLOBALE at I246 has no variant.
    ''' </summary>
    Public IMMAGINE_MODULO_STAMPA As String = "I075_IMMAGINE_MODULO_STAMPA" & EstensionePredefinita
    Public IMMAGINE_MODULO_STAMPA_VIETATO As String = "I076_IMMAGINE_MODULO_STAMPA_VIETATO" & EstensionePredefinita
    Public IMMAGINE_PAGINA As String = "I077_IMMAGINE_PAGINA" & EstensionePredefinita
    Public IMMAGINE_PAGINA_VIETATA As String = "I078_IMMAGINE_PAGINA_VIETATA" & EstensionePredefinita
    ''' <summary>
    ''' The QG names fill I079 to I086 as four plain/variant pairs: MACROORGANIZZAZIONE, REGIONE,
    ''' TECNICO and FLAG.
    ''' </summary>
    Public IMMAGINE_QG_MACROORGANIZZAZIONE As String = "I079_IMMAGINE_QG_MACROORGANIZZAZIONE" & EstensionePredefinita
    Public IMMAGINE_QG_MACROORGANIZZAZIONE_VIETATA As String = "I080_IMMAGINE_QG_MACROORGANIZZAZIONE_VIETATA" & EstensionePredefinita
    Public IMMAGINE_QG_REGIONE As String = "I081_IMMAGINE_QG_REGIONE" & EstensionePredefinita
    Public IMMAGINE_QG_REGIONE_VIETATA As String = "I082_IMMAGINE_QG_REGIONE_VIETATA" & EstensionePredefinita

    Public IMMAGINE_QG_TECNICO As String = "I083_IMMAGINE_QG_TECNICO" & EstensionePredefinita
    Public IMMAGINE_QG_TECNICO_VIETATO As String = "I084_IMMAGINE_QG_TECNICO_VIETATO" & EstensionePredefinita
    Public IMMAGINE_QG_FLAG As String = "I085_IMMAGINE_QG_FLAG" & EstensionePredefinita
    Public IMMAGINE_QG_FLAG_VIETATO As String = "I086_IMMAGINE_QG_FLAG_VIETATO" & EstensionePredefinita
    ''' <summary>
    ''' Transfer names come in DA/A pairs, with DA always on the odd number. The six levels follow
    ''' the same order as the location names above (AREA, SITO, BUILDING, PIANO, ROOM, POSTAZIONE)
    ''' and fill I087 to I098. The POSTAZIONE_CONTENITORE pair follows much later, at I165/I166.
    ''' </summary>
    Public IMMAGINE_TRASFERIMENTI_AREA_DA As String = "I087_IMMAGINE_TRASFERIMENTI_AREA_DA" & EstensionePredefinita
    Public IMMAGINE_TRASFERIMENTI_AREA_A As String = "I088_IMMAGINE_TRASFERIMENTI_AREA_A" & EstensionePredefinita
    Public IMMAGINE_TRASFERIMENTI_SITO_DA As String = "I089_IMMAGINE_TRASFERIMENTI_SITO_DA" & EstensionePredefinita
    Public IMMAGINE_TRASFERIMENTI_SITO_A As String = "I090_IMMAGINE_TRASFERIMENTI_SITO_A" & EstensionePredefinita
    Public IMMAGINE_TRASFERIMENTI_BUILDING_DA As String = "I091_IMMAGINE_TRASFERIMENTI_BUILDING_DA" & EstensionePredefinita
    Public IMMAGINE_TRASFERIMENTI_BUILDING_A As String = "I092_IMMAGINE_TRASFERIMENTI_BUILDING_A" & EstensionePredefinita
    Public IMMAGINE_TRASFERIMENTI_PIANO_DA As String = "I093_IMMAGINE_TRASFERIMENTI_PIANO_DA" & EstensionePredefinita
    Public IMMAGINE_TRASFERIMENTI_PIANO_A As String = "I094_IMMAGINE_TRASFERIMENTI_PIANO_A" & EstensionePredefinita
    Public IMMAGINE_TRASFERIMENTI_ROOM_DA As String = "I095_IMMAGINE_TRASFERIMENTI_ROOM_DA" & EstensionePredefinita
    Public IMMAGINE_TRASFERIMENTI_ROOM_A As String = "I096_IMMAGINE_TRASFERIMENTI_ROOM_A" & EstensionePredefinita
    Public IMMAGINE_TRASFERIMENTI_POSTAZIONE_DA As String = "I097_IMMAGINE_TRASFERIMENTI_POSTAZIONE_DA" & EstensionePredefinita
    Public IMMAGINE_TRASFERIMENTI_POSTAZIONE_A As String = "I098_IMMAGINE_TRASFERIMENTI_POSTAZIONE_A" & EstensionePredefinita
    ''' <summary>
    ''' The three log levels take consecutive numbers, I099 to I101, in the order INFO, WARNING,
    ''' ERRORE.
    ''' </summary>
    Public IMMAGINE_LOG_INFO As String = "I099_IMMAGINE_LOG_INFO" & EstensionePredefinita
    Public IMMAGINE_LOG_WARNING As String = "I100_IMMAGINE_LOG_WARNING" & EstensionePredefinita
    Public IMMAGINE_LOG_ERRORE As String = "I101_IMMAGINE_LOG_ERRORE" & EstensionePredefinita
    ''' <summary>
    ''' The five DIRITTO names fill I102 to I106 in the order NULL, GRANT, GRANT_WITH_GRANT, DENY,
    ''' IMPOSSIBILE, and none of them has a VIETATO variant.
    ''' </summary>
    Public IMMAGINE_DIRITTO_NULL As String = "I102_IMMAGINE_DIRITTO_NULL" & EstensionePredefinita
    Public IMMAGINE_DIRITTO_GRANT As String = "I103_IMMAGINE_DIRITTO_GRANT" & EstensionePredefinita
    Public IMMAGINE_DIRITTO_GRANT_WITH_GRANT As String = "I104_IMMAGINE_DIRITTO_GRANT_WITH_GRANT" & EstensionePredefinita
    Public IMMAGINE_DIRITTO_DENY As String = "I105_IMMAGINE_DIRITTO_DENY" & EstensionePredefinita
    Public IMMAGINE_DIRITTO_IMPOSSIBILE As String = "I106_IMMAGINE_DIRITTO_IMPOSSIBILE" & EstensionePredefinita
    ''' <summary>
    ''' The server names are spread across the sequence: the plain and VIETATO names at I000/I001,
    ''' ALLARME and CRITICO here at I107/I108, and LEGACY and AGGIORNABILE at I154/I155.
    ''' </summary>
    Public IMMAGINE_SERVER_ALLARME As String = "I107_IMMAGINE_SERVER_ALLARME" & EstensionePredefinita
    Public IMMAGINE_SERVER_CRITICO As String = "I108_IMMAGINE_SERVER_CRITICO" & EstensionePredefinita
    Public IMMAGINE_CARTELLA_CONDIVISA_CHIUSA As String = "I109_IMMAGINE_CARTELLA_CONDIVISA_CHIUSA" & EstensionePredefinita
    Public IMMAGINE_CARTELLA_CONDIVISA_APERTA As String = "I110_IMMAGINE_CARTELLA_CONDIVISA_APERTA" & EstensionePredefinita
    ''' <summary>
    ''' A single CONNETTORE_VIETATO name at I111 serves every connector kind. It sits just before
    ''' the GENERICO set and is not one of the five names per kind.
    ''' </summary>
    Public IMMAGINE_CONNETTORE_VIETATO As String = "I111_IMMAGINE_CONNETTORE_VIETATO" & EstensionePredefinita
    ''' <summary>
    ''' Each connector kind has five states in this fixed order: base, ARRESTATO, AVVIATO,
    ''' NOCONSOLE, IRRAGGIUNGIBILE. GENERICO, LANLERIX, MICROSOFT and WEB cover I112 through
    ''' I131, and OPEN and LINUX continue at I142. A new kind needs all five names so that every
    ''' state has an icon.
    ''' </summary>
    Public IMMAGINE_CONNETTORE_GENERICO As String = "I112_IMMAGINE_CONNETTORE_GENERICO" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_GENERICO_ARRESTATO As String = "I113_IMMAGINE_CONNETTORE_GENERICO_ARRESTATO" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_GENERICO_AVVIATO As String = "I114_IMMAGINE_CONNETTORE_GENERICO_AVVIATO" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_GENERICO_NOCONSOLE As String = "I115_IMMAGINE_CONNETTORE_GENERICO_NOCONSOLE" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_GENERICO_IRRAGGIUNGIBILE As String = "I116_IMMAGINE_CONNETTORE_GENERICO_IRRAGGIUNGIBILE" & EstensionePredefinita
    ''' <summary>
    ''' In the first run, the base number of kind k (0 for GENERICO) is I112 + 5k: LANLERIX is 112 +
    ''' 5 = I117, MICROSOFT is I122 and WEB is 112 + 15 = I127. Each state then adds its position
    ''' from 0 to 4, so WEB_NOCONSOLE is 127 + 3 = I130.
    ''' </summary>
    Public IMMAGINE_CONNETTORE_LANLERIX As String = "I117_IMMAGINE_CONNETTORE_LANLERIX" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_LANLERIX_ARRESTATO As String = "I118_IMMAGINE_CONNETTORE_LANLERIX_ARRESTATO" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_LANLERIX_AVVIATO As String = "I119_IMMAGINE_CONNETTORE_LANLERIX_AVVIATO" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_LANLERIX_NOCONSOLE As String = "I120_IMMAGINE_CONNETTORE_LANLERIX_NOCONSOLE" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_LANLERIX_IRRAGGIUNGIBILE As String = "I121_IMMAGINE_CONNETTORE_LANLERIX_IRRAGGIUNGIBILE" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_MICROSOFT As String = "I122_IMMAGINE_CONNETTORE_MICROSOFT" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_MICROSOFT_ARRESTATO As String = "I123_IMMAGINE_CONNETTORE_MICROSOFT_ARRESTATO" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_MICROSOFT_AVVIATO As String = "I124_IMMAGINE_CONNETTORE_MICROSOFT_AVVIATO" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_MICROSOFT_NOCONSOLE As String = "I125_IMMAGINE_CONNETTORE_MICROSOFT_NOCONSOLE" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_MICROSOFT_IRRAGGIUNGIBILE As String = "I126_IMMAGINE_CONNETTORE_MICROSOFT_IRRAGGIUNGIBILE" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_WEB As String = "I127_IMMAGINE_CONNETTORE_WEB" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_WEB_ARRESTATO As String = "I128_IMMAGINE_CONNETTORE_WEB_ARRESTATO" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_WEB_AVVIATO As String = "I129_IMMAGINE_CONNETTORE_WEB_AVVIATO" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_WEB_NOCONSOLE As String = "I130_IMMAGINE_CONNETTORE_WEB_NOCONSOLE" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_WEB_IRRAGGIUNGIBILE As String = "I131_IMMAGINE_CONNETTORE_WEB_IRRAGGIUNGIBILE" & EstensionePredefinita
    ''' <summary>
    ''' The script folder keeps the usual closed/open order, with CHIUSA at I132 and APERTA one
    ''' above at I133.
    ''' </summary>
    Public IMMAGINE_CARTELLA_SCRIPT_CHIUSA As String = "I132_IMMAGINE_CARTELLA_SCRIPT_CHIUSA" & EstensionePredefinita
    Public IMMAGINE_CARTELLA_SCRIPT_APERTA As String = "I133_IMMAGINE_CARTELLA_SCRIPT_APERTA" & EstensionePredefinita
    ''' <summary>
    ''' SITO_IP is its own plain/variant pair at I134/I135, separate from SITO at I010/I011.
    ''' </summary>
    Public IMMAGINE_SITO_IP As String = "I134_IMMAGINE_SITO_IP" & EstensionePredefinita
    Public IMMAGINE_SITO_IP_VIETATO As String = "I135_IMMAGINE_SITO_IP_VIETATO" & EstensionePredefinita
    ''' <summary>
    ''' The BOTTONE_ and DOCUMENTO_ names share one I-number sequence with the IMMAGINE_ names, so
    ''' the leading word does not mark a separate series.
    ''' </summary>
    Public BOTTONE_ELIMINA_DOCUMENTO As String = "I136_BOTTONE_ELIMINA_DOCUMENTO" & EstensionePredefinita

    '***usare l'immagine 137 post installer
    Public IMMAGINE_ICONA_INSTALLAZIONE As String = "I137_IMMAGINE_ICONA_INSTALLAZIONE" & EstensionePredefinita

    Public DOCUMENTO_RAR As String = "I138_DOCUMENTO_RAR" & EstensionePredefinita
    Public DOCUMENTO_XML As String = "I139_DOCUMENTO_XML" & EstensionePredefinita
    ''' <summary>
    ''' The default shared-folder pair at I140/I141 keeps the closed-then-open order of the other
    ''' folder pairs.
    ''' </summary>
    Public IMMAGINE_CARTELLA_CONDIVISA_DEFAULT_CHIUSA As String = "I140_IMMAGINE_CARTELLA_CONDIVISA_DEFAULT_CHIUSA" & EstensionePredefinita
    Public IMMAGINE_CARTELLA_CONDIVISA_DEFAULT_APERTA As String = "I141_IMMAGINE_CARTELLA_CONDIVISA_DEFAULT_APERTA" & EstensionePredefinita

    ''' <summary>
    ''' The I112 + 5k rule stops at WEB, because ten unrelated names occupy I132 to I141. OPEN
    ''' therefore starts at I142 and LINUX at I147, and a connector number cannot be derived from
    ''' the order of kinds alone.
    ''' </summary>
    Public IMMAGINE_CONNETTORE_OPEN As String = "I142_IMMAGINE_CONNETTORE_OPEN" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_OPEN_ARRESTATO As String = "I143_IMMAGINE_CONNETTORE_OPEN_ARRESTATO" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_OPEN_AVVIATO As String = "I144_IMMAGINE_CONNETTORE_OPEN_AVVIATO" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_OPEN_NOCONSOLE As String = "I145_IMMAGINE_CONNETTORE_OPEN_NOCONSOLE" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_OPEN_IRRAGGIUNGIBILE As String = "I146_IMMAGINE_CONNETTORE_OPEN_IRRAGGIUNGIBILE" & EstensionePredefinita

    Public IMMAGINE_CONNETTORE_LINUX As String = "I147_IMMAGINE_CONNETTORE_LINUX" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_LINUX_ARRESTATO As String = "I148_IMMAGINE_CONNETTORE_LINUX_ARRESTATO" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_LINUX_AVVIATO As String = "I149_IMMAGINE_CONNETTORE_LINUX_AVVIATO" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_LINUX_NOCONSOLE As String = "I150_IMMAGINE_CONNETTORE_LINUX_NOCONSOLE" & EstensionePredefinita
    Public IMMAGINE_CONNETTORE_LINUX_IRRAGGIUNGIBILE As String = "I151_IMMAGINE_CONNETTORE_LINUX_IRRAGGIUNGIBILE" & EstensionePredefinita

    '***AGGIUNTE VERSIONE 3.5***
    Public IMMAGINE_EMAIL As String = "I152_IMMAGINE_EMAIL" & EstensionePredefinita
    Public IMMAGINE_EMAIL_LOG As String = "I153_IMMAGINE_EMAIL_LOG" & EstensionePredefinita
    ''' <summary>
    ''' LEGACY and AGGIORNABILE add two more server states without VIETATO variants, at I154 and
    ''' I155.
    ''' </summary>
    Public IMMAGINE_SERVER_LEGACY As String = "I154_IMMAGINE_SERVER_LEGACY" & EstensionePredefinita
    Public IMMAGINE_SERVER_AGGIORNABILE As String = "I155_IMMAGINE_SERVER_AGGIORNABILE" & EstensionePredefinita

    ''' <summary>
    ''' POSTAZIONE_CONTENITORE at I156 has no VIETATO variant, unlike POSTAZIONE at I018/I019, and
    ''' its transfer pair is at I165/I166.
    ''' </summary>
    Public IMMAGINE_POSTAZIONE_CONTENITORE As String = "I156_IMMAGINE_POSTAZIONE_CONTENITORE" & EstensionePredefinita
    ''' <summary>
    ''' I157 to I164 are four plain/variant pairs in this order: FLAG_POSTAZIONE, FLAG_HARDWARE,
    ''' SERVIZIO_ENTERPRISE, FLAG_SERVIZIO_ENTERPRISE.
    ''' </summary>
    Public IMMAGINE_FLAG_POSTAZIONE As String = "I157_IMMAGINE_FLAG_POSTAZIONE" & EstensionePredefinita
    Public IMMAGINE_FLAG_POSTAZIONE_VIETATO As String = "I158_IMMAGINE_FLAG_POSTAZIONE_VIETATO" & EstensionePredefinita
    Public IMMAGINE_FLAG_HARDWARE As String = "I159_IMMAGINE_FLAG_HARDWARE" & EstensionePredefinita
    Public IMMAGINE_FLAG_HARDWARE_VIETATO As String = "I160_IMMAGINE_FLAG_HARDWARE_VIETATO" & EstensionePredefinita
    Public IMMAGINE_SERVIZIO_ENTERPRISE As String = "I161_IMMAGINE_SERVIZIO_ENTERPRISE" & EstensionePredefinita
    Public IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO As String = "I162_IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO" & EstensionePredefinita
    Public IMMAGINE_FLAG_SERVIZIO_ENTERPRISE As String = "I163_IMMAGINE_FLAG_SERVIZIO_ENTERPRISE" & EstensionePredefinita
    Public IMMAGINE_FLAG_SERVIZIO_ENTERPRISE_VIETATO As String = "I164_IMMAGINE_FLAG_SERVIZIO_ENTERPRISE_VIETATO" & EstensionePredefinita

    Public IMMAGINE_TRASFERIMENTI_POSTAZIONE_CONTENITORE_DA As String = "I165_IMMAGINE_TRASFERIMENTI_POSTAZIONE_CONTENITORE_DA" & EstensionePredefinita
    Public IMMAGINE_TRASFERIMENTI_POSTAZIONE_CONTENITORE_A As String = "I166_IMMAGINE_TRASFERIMENTI_POSTAZIONE_CONTENITORE_A" & EstensionePredefinita
    ''' <summary>
    ''' IMMAGINE_NESSUNA_IMMAGINE at I167 and IMMAGINE_VUOTA at I189 are distinct names, so using
    ''' one in place of the other yields a different string.
    ''' </summary>
    Public IMMAGINE_NESSUNA_IMMAGINE As String = "I167_IMMAGINE_NESSUNA_IMMAGINE" & EstensionePredefinita
    Public IMMAGINE_LOG_VIETATO As String = "I168_IMMAGINE_LOG_VIETATO" & EstensionePredefinita

    'immagini per le categorie
    Public IMMAGINE_GRUPPO_SERVIZI As String = "I169_IMMAGINE_GRUPPO_SERVIZI" & EstensionePredefinita
    ''' <summary>
    ''' The two category groups, GRUPPO_SERVIZI and GRUPPO_OGGETTI, fill I169 to I172 as
    ''' plain/variant pairs.
    ''' </summary>
    Public IMMAGINE_GRUPPO_SERVIZI_VIETATO As String = "I170_IMMAGINE_GRUPPO_SERVIZI_VIETATO" & EstensionePredefinita
    Public IMMAGINE_GRUPPO_OGGETTI As String = "I171_IMMAGINE_GRUPPO_OGGETTI" & EstensionePredefinita
    Public IMMAGINE_GRUPPO_OGGETTI_VIETATO As String = "I172_IMMAGINE_GRUPPO_OGGETTI_VIETATO" & EstensionePredefinita

    ''' <summary>
    ''' The network card name at I173 and the computer name at I174 stand alone, with no VIETATO
    ''' variants.
    ''' </summary>
    Public IMMAGINE_SCHEDA_DI_RETE As String = "I173_IMMAGINE_SCHEDA_DI_RETE" & EstensionePredefinita

    Public IMMAGINE_COMPUTER As String = "I174_IMMAGINE_COMPUTER" & EstensionePredefinita


    'Immagine software
    Public IMMAGINE_ICONA_SOFTWARE As String = "I175_IMMAGINE_ICONA_SOFTWARE" & EstensionePredefinita
    ''' <summary>
    ''' The software variant at I176 directly follows its plain name at I175.
    ''' </summary>
    Public IMMAGINE_ICONA_SOFTWARE_VIETATO As String = "I176_IMMAGINE_ICONA_SOFTWARE_VIETATO" & EstensionePredefinita


    ''' <summary>
    ''' There are twelve administrator names, I177 to I188: two scopes (LOCALE, GLOBALE) times
    ''' RILEVATO/NON_RILEVATO times three authorization states. The numbers do not follow the grid:
    ''' LOCALE with ESPLICITAMENTE comes first (I177 to I178), then GLOBALE plain (I179 to I182),
    ''' LOCALE plain (I183 to I186) and GLOBALE with ESPLICITAMENTE (I187 to I188). For example,
    ''' LOCALE_RILEVATO_AUTORIZZATO is I183 but GLOBALE_RILEVATO_AUTORIZZATO is I179, so look these
    ''' up by name.
    ''' </summary>
    Public IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE As String = "I177_IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE" & EstensionePredefinita
    Public IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE As String = "I178_IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE" & EstensionePredefinita
    Public IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_AUTORIZZATO As String = "I179_IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_AUTORIZZATO" & EstensionePredefinita
    Public IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_AUTORIZZATO As String = "I180_IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_AUTORIZZATO" & EstensionePredefinita
    Public IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_NON_AUTORIZZATO As String = "I181_IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_NON_AUTORIZZATO" & EstensionePredefinita
    Public IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_NON_AUTORIZZATO As String = "I182_IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_NON_AUTORIZZATO" & EstensionePredefinita


    ''' <summary>
    ''' Each four-name block follows the same order as the GLOBALE block at I179 to I182:
    ''' RILEVATO_AUTORIZZATO, NON_RILEVATO_AUTORIZZATO, RILEVATO_NON_AUTORIZZATO,
    ''' NON_RILEVATO_NON_AUTORIZZATO.
    ''' </summary>
    Public IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_AUTORIZZATO As String = "I183_IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_AUTORIZZATO" & EstensionePredefinita
    Public IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_AUTORIZZATO As String = "I184_IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_AUTORIZZATO" & EstensionePredefinita
    Public IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_NON_AUTORIZZATO As String = "I185_IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_NON_AUTORIZZATO" & EstensionePredefinita
    Public IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_NON_AUTORIZZATO As String = "I186_IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_NON_AUTORIZZATO" & EstensionePredefinita


    ''' <summary>
    ''' The ESPLICITAMENTE names exist only with NON_AUTORIZZATO, with RILEVATO before NON_RILEVATO,
    ''' matching the LOCALE pair at I177/I178.
    ''' </summary>
    Public IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE As String = "I187_IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE" & EstensionePredefinita
    Public IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE As String = "I188_IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE" & EstensionePredefinita

    Public IMMAGINE_VUOTA As String = "I189_IMMAGINE_VUOTA" & EstensionePredefinita
    ''' <summary>
    ''' INGRESSO and USCITA each pair with a variant at I190 to I193, and both variants use the
    ''' _VIETATO ending.
    ''' </summary>
    Public IMMAGINE_INGRESSO As String = "I190_IMMAGINE_INGRESSO" & EstensionePredefinita
    Public IMMAGINE_INGRESSO_VIETATO As String = "I191_IMMAGINE_INGRESSO_VIETATO" & EstensionePredefinita
    Public IMMAGINE_USCITA As String = "I192_IMMAGINE_USCITA" & EstensionePredefinita
    Public IMMAGINE_USCITA_VIETATO As String = "I193_IMMAGINE_USCITA_VIETATO" & EstensionePredefinita

    ''' <summary>
    ''' The six MASCHERA names fill I194 to I199. MASCHERA_VIETATO is one of the six, not a variant
    ''' of another MASCHERA name.
    ''' </summary>
    Public MASCHERA_AVVIATO As String = "I194_MASCHERA_AVVIATO" & EstensionePredefinita
    Public MASCHERA_ARRESTATO As String = "I195_MASCHERA_ARRESTATO" & EstensionePredefinita
    Public MASCHERA_ALLARME As String = "I196_MASCHERA_ALLARME" & EstensionePredefinita
    Public MASCHERA_ERRORE As String = "I197_MASCHERA_ERRORE" & EstensionePredefinita
    Public MASCHERA_VIETATO As String = "I198_MASCHERA_VIETATO" & EstensionePredefinita
    Public MASCHERA_INPAUSA As String = "I199_MASCHERA_INPAUSA" & EstensionePredefinita

    Public IMMAGINE_LISTA_APPROVAZIONI As String = "I200_IMMAGINE_LISTA_APPROVAZIONI" & EstensionePredefinita
    ''' <summary>
    ''' In the numbered TIPO groups the digit comes before _VIETATO, so TIPO_PROBLEMA2_VIETATO is
    ''' I204. There are three PROBLEMA, two GRUPPOSUPPORTO, three SOLUZIONE and three
    ''' PIANO_OPERATIVO entries, each with a variant.
    ''' </summary>
    Public IMMAGINE_TIPO_PROBLEMA1 As String = "I201_IMMAGINE_TIPO_PROBLEMA1" & EstensionePredefinita
    Public IMMAGINE_TIPO_PROBLEMA1_VIETATO As String = "I202_IMMAGINE_TIPO_PROBLEMA1_VIETATO" & EstensionePredefinita
    Public IMMAGINE_TIPO_PROBLEMA2 As String = "I203_IMMAGINE_TIPO_PROBLEMA2" & EstensionePredefinita
    Public IMMAGINE_TIPO_PROBLEMA2_VIETATO As String = "I204_IMMAGINE_TIPO_PROBLEMA2_VIETATO" & EstensionePredefinita
    Public IMMAGINE_TIPO_PROBLEMA3 As String = "I205_IMMAGINE_TIPO_PROBLEMA3" & EstensionePredefinita
    Public IMMAGINE_TIPO_PROBLEMA3_VIETATO As String = "I206_IMMAGINE_TIPO_PROBLEMA3_VIETATO" & EstensionePredefinita
    Public IMMAGINE_TIPO_GRUPPOSUPPORTO1 As String = "I207_IMMAGINE_TIPO_GRUPPOSUPPORTO1" & EstensionePredefinita
    Public IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO As String = "I208_IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO" & EstensionePredefinita
    Public IMMAGINE_TIPO_GRUPPOSUPPORTO2 As String = "I209_IMMAGINE_TIPO_GRUPPOSUPPORTO2" & EstensionePredefinita
    Public IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO As String = "I210_IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO" & EstensionePredefinita
    ''' <summary>
    ''' RUOLO_TECNICO (I211/I212) and SERVIZIO_WINDOWS (I213/I214) sit between the numbered TIPO
    ''' groups, so the TIPO names are not one contiguous block.
    ''' </summary>
    Public IMMAGINE_RUOLO_TECNICO As String = "I211_IMMAGINE_RUOLO_TECNICO" & EstensionePredefinita
    Public IMMAGINE_RUOLO_TECNICO_VIETATO As String = "I212_IMMAGINE_RUOLO_TECNICO_VIETATO" & EstensionePredefinita
    Public IMMAGINE_SERVIZIO_WINDOWS As String = "I213_IMMAGINE_SERVIZIO_WINDOWS" & EstensionePredefinita
    Public IMMAGINE_SERVIZIO_WINDOWS_VIETATO As String = "I214_IMMAGINE_SERVIZIO_WINDOWS_VIETATO" & EstensionePredefinita
    Public IMMAGINE_TIPO_SOLUZIONE1 As String = "I215_IMMAGINE_TIPO_SOLUZIONE1" & EstensionePredefinita
    Public IMMAGINE_TIPO_SOLUZIONE1_VIETATO As String = "I216_IMMAGINE_TIPO_SOLUZIONE1_VIETATO" & EstensionePredefinita
    Public IMMAGINE_TIPO_SOLUZIONE2 As String = "I217_IMMAGINE_TIPO_SOLUZIONE2" & EstensionePredefinita
    Public IMMAGINE_TIPO_SOLUZIONE2_VIETATO As String = "I218_IMMAGINE_TIPO_SOLUZIONE2_VIETATO" & EstensionePredefinita
    Public IMMAGINE_TIPO_SOLUZIONE3 As String = "I219_IMMAGINE_TIPO_SOLUZIONE3" & EstensionePredefinita
    Public IMMAGINE_TIPO_SOLUZIONE3_VIETATO As String = "I220_IMMAGINE_TIPO_SOLUZIONE3_VIETATO" & EstensionePredefinita
    Public IMMAGINE_TIPO_PIANO_OPERATIVO1 As String = "I221_IMMAGINE_TIPO_PIANO_OPERATIVO1" & EstensionePredefinita
    Public IMMAGINE_TIPO_PIANO_OPERATIVO1_VIETATO As String = "I222_IMMAGINE_TIPO_PIANO_OPERATIVO1_VIETATO" & EstensionePredefinita
    Public IMMAGINE_TIPO_PIANO_OPERATIVO2 As String = "I223_IMMAGINE_TIPO_PIANO_OPERATIVO2" & EstensionePredefinita
    Public IMMAGINE_TIPO_PIANO_OPERATIVO2_VIETATO As String = "I224_IMMAGINE_TIPO_PIANO_OPERATIVO2_VIETATO" & EstensionePredefinita
    Public IMMAGINE_TIPO_PIANO_OPERATIVO3 As String = "I225_IMMAGINE_TIPO_PIANO_OPERATIVO3" & EstensionePredefinita
    Public IMMAGINE_TIPO_PIANO_OPERATIVO3_VIETATO As String = "I226_IMMAGINE_TIPO_PIANO_OPERATIVO3_VIETATO" & EstensionePredefinita
    ''' <summary>
    ''' BOZZA and VERSIONE of PIANO_OPERATIVO end in _VIETATA, even though the TIPO_PIANO_OPERATIVO
    ''' variants just above end in _VIETATO.
    ''' </summary>
    Public IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO As String = "I227_IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO" & EstensionePredefinita
    Public IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO_VIETATA As String = "I228_IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO_VIETATA" & EstensionePredefinita
    Public IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO As String = "I229_IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO" & EstensionePredefinita
    Public IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO_VIETATA As String = "I230_IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO_VIETATA" & EstensionePredefinita
    ''' <summary>
    ''' The four arrows run clockwise from I231: ALTO, DESTRA, BASSO, SINISTRA.
    ''' </summary>
    Public IMMAGINE_FRECCIA_ALTO As String = "I231_IMMAGINE_FRECCIA_ALTO" & EstensionePredefinita
    Public IMMAGINE_FRECCIA_DESTRA As String = "I232_IMMAGINE_FRECCIA_DESTRA" & EstensionePredefinita
    Public IMMAGINE_FRECCIA_BASSO As String = "I233_IMMAGINE_FRECCIA_BASSO" & EstensionePredefinita
    Public IMMAGINE_FRECCIA_SINISTRA As String = "I234_IMMAGINE_FRECCIA_SINISTRA" & EstensionePredefinita

    'immagini per il flusso di ticket
    Public IMMAGINE_WORKINFO_GENERICA As String = "I235_IMMAGINE_WORKINFO_GENERICA" & EstensionePredefinita
    ''' <summary>
    ''' The nine WORKINFO names fill I235 to I243, with GENERICA first and then APERTURA through
    ''' RIAPERTURA, and none of them has a variant.
    ''' </summary>
    Public IMMAGINE_WORKINFO_APERTURA As String = "I236_IMMAGINE_WORKINFO_APERTURA" & EstensionePredefinita
    Public IMMAGINE_WORKINFO_ANNULLAMENTO As String = "I237_IMMAGINE_WORKINFO_ANNULLAMENTO" & EstensionePredefinita
    Public IMMAGINE_WORKINFO_ASSEGNAZIONE As String = "I238_IMMAGINE_WORKINFO_ASSEGNAZIONE" & EstensionePredefinita
    Public IMMAGINE_WORKINFO_RIASSEGNAZIONE As String = "I239_IMMAGINE_WORKINFO_RIASSEGNAZIONE" & EstensionePredefinita
    Public IMMAGINE_WORKINFO_SOSPENSIONE As String = "I240_IMMAGINE_WORKINFO_SOSPENSIONE" & EstensionePredefinita
    Public IMMAGINE_WORKINFO_RIATTIVAZIONE As String = "I241_IMMAGINE_WORKINFO_RIATTIVAZIONE" & EstensionePredefinita
    Public IMMAGINE_WORKINFO_CHIUSURA As String = "I242_IMMAGINE_WORKINFO_CHIUSURA" & EstensionePredefinita
    Public IMMAGINE_WORKINFO_RIAPERTURA As String = "I243_IMMAGINE_WORKINFO_RIAPERTURA" & EstensionePredefinita
    ''' <summary>
    ''' STAMPANTE and STAMPANTE_OFFLINE are two states of one item at I244/I245, not a plain/variant
    ''' pair.
    ''' </summary>
    Public IMMAGINE_STAMPANTE As String = "I244_IMMAGINE_STAMPANTE" & EstensionePredefinita
    Public IMMAGINE_STAMPANTE_OFFLINE As String = "I245_IMMAGINE_STAMPANTE_OFFLINE" & EstensionePredefinita
    Public IMMAGINE_MODULO_STAMPA_GLOBALE As String = "I246_IMMAGINE_MODULO_STAMPA_GLOBALE" & EstensionePredefinita
    Public IMMAGINE_EVENTO As String = "I247_IMMAGINE_EVENTO" & EstensionePredefinita
    Public IMMAGINE_OGGETTO_HARDWARE As String = "I248_IMMAGINE_OGGETTO_HARDWARE" & EstensionePredefinita
    Public IMMAGINE_GRAFICO_VALUTAZIONE As String = "I249_IMMAGINE_GRAFICO_VALUTAZIONE" & EstensionePredefinita

    ''' <summary>
    ''' POSTA_INVIATA at I250 is separate from IMMAGINE_EMAIL at I152 and IMMAGINE_EMAIL_LOG at
    ''' I153.
    ''' </summary>
    Public IMMAGINE_POSTA_INVIATA As String = "I250_IMMAGINE_POSTA_INVIATA" & EstensionePredefinita

    Public IMMAGINE_TIPO_CHIAMATA As String = "I251_IMMAGINE_TIPO_CHIAMATA" & EstensionePredefinita
    Public IMMAGINE_TIPO_CHIAMATA_VIETATO As String = "I252_IMMAGINE_TIPO_CHIAMATA_VIETATO" & EstensionePredefinita

    ''' <summary>
    ''' This is a third organization name at I253, alongside ORGANIZZAZIONE at I006 and its variant
    ''' at I007.
    ''' </summary>
    Public IMMAGINE_ORGANIZZAZIONE_SOLA_LETTURA As String = "I253_IMMAGINE_ORGANIZZAZIONE_SOLA_LETTURA" & EstensionePredefinita

    ''' <summary>
    ''' The two disc names at I254/I255 have no variants.
    ''' </summary>
    Public IMMAGINE_DISCO_FISICO As String = "I254_IMMAGINE_DISCO_FISICO" & EstensionePredefinita
    Public IMMAGINE_DISCO_LOGICO As String = "I255_IMMAGINE_DISCO_LOGICO" & EstensionePredefinita
    ''' <summary>
    ''' The seventeen TICKET action names run from I256 to I272, one per line, with no VIETATO
    ''' variants.
    ''' </summary>
    Public IMMAGINE_TICKET_PRENDI_IN_CARICO As String = "I256_IMMAGINE_TICKET_PRENDI_IN_CARICO" & EstensionePredefinita

    Public IMMAGINE_TICKET_RIASSEGNA_A_GRUPPO As String = "I257_IMMAGINE_TICKET_RIASSEGNA_A_GRUPPO" & EstensionePredefinita

    Public IMMAGINE_TICKET_RIASSEGNA_A_OPERATORE As String = "I258_IMMAGINE_TICKET_RIASSEGNA_A_OPERATORE" & EstensionePredefinita

    Public IMMAGINE_TICKET_AVVIA_LAVORAZIONE As String = "I259_IMMAGINE_TICKET_AVVIA_LAVORAZIONE" & EstensionePredefinita

    Public IMMAGINE_TICKET_ARRESTA_LAVORAZIONE As String = "I260_IMMAGINE_TICKET_ARRESTA_LAVORAZIONE" & EstensionePredefinita

    Public IMMAGINE_TICKET_APPROVA As String = "I261_IMMAGINE_TICKET_APPROVA" & EstensionePredefinita

    Public IMMAGINE_TICKET_DISAPPROVA As String = "I262_IMMAGINE_TICKET_DISAPPROVA" & EstensionePredefinita

    Public IMMAGINE_TICKET_SOSPENDI As String = "I263_IMMAGINE_TICKET_SOSPENDI" & EstensionePredefinita

    Public IMMAGINE_TICKET_CHIUDI As String = "I264_IMMAGINE_TICKET_CHIUDI" & EstensionePredefinita

    Public IMMAGINE_TICKET_RIAPRI As String = "I265_IMMAGINE_TICKET_RIAPRI" & EstensionePredefinita

    Public IMMAGINE_TICKET_VALUTA As String = "I266_IMMAGINE_TICKET_VALUTA" & EstensionePredefinita

    Public IMMAGINE_TICKET_ANNULLA As String = "I267_IMMAGINE_TICKET_ANNULLA" & EstensionePredefinita

    Public IMMAGINE_TICKET_RIPRISTINA As String = "I268_IMMAGINE_TICKET_RIPRISTINA" & EstensionePredefinita

    Public IMMAGINE_TICKET_ELIMINA As String = "I269_IMMAGINE_TICKET_ELIMINA" & EstensionePredefinita

    Public IMMAGINE_TICKET_AGGIUNGI_NOTA As String = "I270_IMMAGINE_TICKET_AGGIUNGI_NOTA" & EstensionePredefinita

    ''' <summary>
    ''' The two RIMOZIONE names at I271/I272 mirror APPROVA and DISAPPROVA at I261/I262.
    ''' </summary>
    Public IMMAGINE_TICKET_RIMOZIONE_APPROVAZIONE As String = "I271_IMMAGINE_TICKET_RIMOZIONE_APPROVAZIONE" & EstensionePredefinita

    ''' <summary>
    ''' This name carries I272, the highest prefix in the class.
    ''' </summary>
    Public IMMAGINE_TICKET_RIMOZIONE_DISAPPROVAZIONE As String = "I272_IMMAGINE_TICKET_RIMOZIONE_DISAPPROVAZIONE" & EstensionePredefinita

    ''' <summary>
    ''' With Just My Code enabled, the debugger steps over this constructor's body.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        ' VB runs all the field initializers right after this base call and before the next
        ' statement, so the extension and every name are set before InitializeComponent runs.
        MyBase.New()

        InitializeComponent()
        ' This call runs after InitializeComponent, so it finds whatever that call set up, and
        ' like it, sees every name already built; swapping the two calls would change that order.
        InizializzaIconeDinamiche()
    End Sub

End Class
