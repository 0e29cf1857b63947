' Fills the dynamic icon image list with the images the application looks up at run time, pairing
' each key constant with an embedded resource image. InizializzaIconeDinamiche makes 273 Add calls
' in a row on ImageListIconeDinamiche_internal and touches no other state. Each call appends, so
' an image's position is set by call order. The three-digit prefix of each resource name, I000 to
' I272, runs without gaps and equals that position when the list starts empty. Lookups by key do
' not depend on this order, but code that computes positions, such as the connector-state offsets
' noted below, does.
Imports LanleRix.StoredProcedures


Partial Public Class Icone

    Inherits System.ComponentModel.Component

#Region " Metodi e Funzioni PUBBLICHE "

    ''' <summary>
    ''' Appends every image in a fixed order, so the positions in these comments assume one call on
    ''' an empty list. A second call adds another full set of 273 after the first, for 546 entries.
    ''' Any images already in the list shift every position by their count. None of the calls is
    ''' guarded, so if an Add throws, the method stops and only the images added before that call
    ''' remain in the list.
    ''' </summary>
    Public Sub InizializzaIconeDinamiche()
        ' The server image goes to position 0 and its forbidden form to 1. This is the first
        ' example of the pattern used through most of the method: a base image followed at once by
        ' its forbidden _VIETATO or _VIETATA variant, so that the variant sits at base plus one.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_SERVER, My.Resources.I000_IMMAGINE_SERVER)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_SERVER_VIETATO, My.Resources.I001_IMMAGINE_SERVER_VIETATO)
        ' The folder images break the pairing and take four positions in a row: closed at 2, open
        ' at 3, forbidden at 4 and not present at 5. Closed comes before open here, and again for
        ' the shared folders at 109 and 110, the script folders at 132 and 133 and the default
        ' shared folders at 140 and 141, so in every one of these groups open is closed plus one.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CARTELLA_CHIUSA, My.Resources.I002_IMMAGINE_CARTELLA_CHIUSA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CARTELLA_APERTA, My.Resources.I003_IMMAGINE_CARTELLA_APERTA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CARTELLA_VIETATA, My.Resources.I004_IMMAGINE_CARTELLA_VIETATA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CARTELLA_NON_PRESENTE, My.Resources.I005_IMMAGINE_CARTELLA_NON_PRESENTE)
        ' From ORGANIZZAZIONE at 6 through SCARICO_VIETATO at 23, each base image is followed
        ' directly by its forbidden variant. For example, AREA is at 8 and AREA_VIETATA at 9, and
        ' ROOM is at 16 and ROOM_VIETATA at 17. The suffix is VIETATO on some constants and
        ' VIETATA on others, so a key name built by adding a suffix has to use the spelling the
        ' constant actually has.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_ORGANIZZAZIONE, My.Resources.I006_IMMAGINE_ORGANIZZAZIONE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_ORGANIZZAZIONE_VIETATA, My.Resources.I007_IMMAGINE_ORGANIZZAZIONE_VIETATA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_AREA, My.Resources.I008_IMMAGINE_AREA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_AREA_VIETATA, My.Resources.I009_IMMAGINE_AREA_VIETATA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_SITO, My.Resources.I010_IMMAGINE_SITO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_SITO_VIETATO, My.Resources.I011_IMMAGINE_SITO_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_BUILDING, My.Resources.I012_IMMAGINE_BUILDING)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_BUILDING_VIETATO, My.Resources.I013_IMMAGINE_BUILDING_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_PIANO, My.Resources.I014_IMMAGINE_PIANO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_PIANO_VIETATO, My.Resources.I015_IMMAGINE_PIANO_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_ROOM, My.Resources.I016_IMMAGINE_ROOM)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_ROOM_VIETATA, My.Resources.I017_IMMAGINE_ROOM_VIETATA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_POSTAZIONE, My.Resources.I018_IMMAGINE_POSTAZIONE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_POSTAZIONE_VIETATA, My.Resources.I019_IMMAGINE_POSTAZIONE_VIETATA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CARICO, My.Resources.I020_IMMAGINE_CARICO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CARICO_VIETATO, My.Resources.I021_IMMAGINE_CARICO_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_SCARICO, My.Resources.I022_IMMAGINE_SCARICO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_SCARICO_VIETATO, My.Resources.I023_IMMAGINE_SCARICO_VIETATO)
        ' TABELLA, LOG and the three GRAFICO images take 24 to 28 and have no forbidden variant
        ' beside them. The forbidden log image is added much later, at 168, so base plus one does
        ' not give the forbidden form for LOG.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TABELLA, My.Resources.I024_IMMAGINE_TABELLA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_LOG, My.Resources.I025_IMMAGINE_LOG)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_GRAFICO_BACKLOG, My.Resources.I026_IMMAGINE_GRAFICO_BACKLOG)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_GRAFICO_SLA, My.Resources.I027_IMMAGINE_GRAFICO_SLA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_GRAFICO_TORTA, My.Resources.I028_IMMAGINE_GRAFICO_TORTA)
        ' Pairing resumes here at 29 and runs without a break to 58, now with each base on an odd
        ' position: CENTROCOSTO at 29 and 30, FORNITORE at 35 and 36, ICONA_IGNOTO at 57 and 58.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CENTROCOSTO, My.Resources.I029_IMMAGINE_CENTROCOSTO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CENTROCOSTO_VIETATO, My.Resources.I030_IMMAGINE_CENTROCOSTO_VIETATO)
        ' The three cost-centre levels are two positions apart: CENTROCOSTO at 29, CENTROSUBCOSTO
        ' at 31 and CENTROSUBSUBCOSTO at 33. Each level's forbidden form is one after it, so the
        ' forbidden form of the deepest level is at 34.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CENTROSUBCOSTO, My.Resources.I031_IMMAGINE_CENTROSUBCOSTO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CENTROSUBCOSTO_VIETATO, My.Resources.I032_IMMAGINE_CENTROSUBCOSTO_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CENTROSUBSUBCOSTO, My.Resources.I033_IMMAGINE_CENTROSUBSUBCOSTO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CENTROSUBSUBCOSTO_VIETATO, My.Resources.I034_IMMAGINE_CENTROSUBSUBCOSTO_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_FORNITORE, My.Resources.I035_IMMAGINE_FORNITORE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_FORNITORE_VIETATO, My.Resources.I036_IMMAGINE_FORNITORE_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_GUASTO, My.Resources.I037_IMMAGINE_GUASTO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_GUASTO_VIETATO, My.Resources.I038_IMMAGINE_GUASTO_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_SOSPENSIONE, My.Resources.I039_IMMAGINE_SOSPENSIONE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_SOSPENSIONE_VIETATA, My.Resources.I040_IMMAGINE_SOSPENSIONE_VIETATA)
        ' The pairs from GUASTO at 37 to RIPARAZIONE at 41 take two positions each, as does every
        ' pair down to 58. If a new pair were inserted here, every later position in the method
        ' would move by two, including the connector families that are reached by offset.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_RIPARAZIONE, My.Resources.I041_IMMAGINE_RIPARAZIONE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_RIPARAZIONE_VIETATA, My.Resources.I042_IMMAGINE_RIPARAZIONE_VIETATA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_SERVIZIOACCESSORIO, My.Resources.I043_IMMAGINE_SERVIZIOACCESSORIO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_SERVIZIOACCESSORIO_VIETATO, My.Resources.I044_IMMAGINE_SERVIZIOACCESSORIO_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_FLAG, My.Resources.I045_IMMAGINE_FLAG)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_FLAG_VIETATO, My.Resources.I046_IMMAGINE_FLAG_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONTRATTO, My.Resources.I047_IMMAGINE_CONTRATTO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONTRATTO_VIETATO, My.Resources.I048_IMMAGINE_CONTRATTO_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_PRIORITA, My.Resources.I049_IMMAGINE_PRIORITA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_PRIORITA_VIETATA, My.Resources.I050_IMMAGINE_PRIORITA_VIETATA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_COPERTURA, My.Resources.I051_IMMAGINE_COPERTURA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_COPERTURA_VIETATA, My.Resources.I052_IMMAGINE_COPERTURA_VIETATA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_GRUPPOSUPPORTO, My.Resources.I053_IMMAGINE_GRUPPOSUPPORTO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_GRUPPOSUPPORTO_VIETATO, My.Resources.I054_IMMAGINE_GRUPPOSUPPORTO_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_OPERATORE, My.Resources.I055_IMMAGINE_OPERATORE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_OPERATORE_VIETATO, My.Resources.I056_IMMAGINE_OPERATORE_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_ICONA_IGNOTO, My.Resources.I057_IMMAGINE_ICONA_IGNOTO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_ICONA_IGNOTO_VIETATO, My.Resources.I058_IMMAGINE_ICONA_IGNOTO_VIETATO)
        ' The document images take 59 to 74. In this run the forbidden document image comes first,
        ' at 59, ahead of the generic one at 60, which reverses the base-then-forbidden order used
        ' above. The RAR and XML document images are not in this run; they are added at 138 and
        ' 139, so document positions do not form one continuous range.
        Me.ImageListIconeDinamiche_internal.Images.Add(DOCUMENTO_VIETATO, My.Resources.I059_DOCUMENTO_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(DOCUMENTO_GENERICO, My.Resources.I060_DOCUMENTO_GENERICO)
        Me.ImageListIconeDinamiche_internal.Images.Add(DOCUMENTO_COLLEGAMENTO, My.Resources.I061_DOCUMENTO_COLLEGAMENTO)
        ' The per-format document images run from HTML at 62 to ZIP at 74. Each takes one position
        ' and has no forbidden variant, so only DOCUMENTO_VIETATO at 59 is used as a forbidden
        ' document image.
        Me.ImageListIconeDinamiche_internal.Images.Add(DOCUMENTO_HTML, My.Resources.I062_DOCUMENTO_HTML)
        Me.ImageListIconeDinamiche_internal.Images.Add(DOCUMENTO_BMP_GIF_TIF_JPG, My.Resources.I063_DOCUMENTO_BMP_GIF_TIF_JPG)
        Me.ImageListIconeDinamiche_internal.Images.Add(DOCUMENTO_CHM_HLP, My.Resources.I064_DOCUMENTO_CHM_HLP)
        Me.ImageListIconeDinamiche_internal.Images.Add(DOCUMENTO_DOC_RTF, My.Resources.I065_DOCUMENTO_DOC_RTF)
        Me.ImageListIconeDinamiche_internal.Images.Add(DOCUMENTO_EML, My.Resources.I066_DOCUMENTO_EML)
        Me.ImageListIconeDinamiche_internal.Images.Add(DOCUMENTO_EXE, My.Resources.I067_DOCUMENTO_EXE)
        Me.ImageListIconeDinamiche_internal.Images.Add(DOCUMENTO_MDB, My.Resources.I068_DOCUMENTO_MDB)
        Me.ImageListIconeDinamiche_internal.Images.Add(DOCUMENTO_PDF, My.Resources.I069_DOCUMENTO_PDF)
        Me.ImageListIconeDinamiche_internal.Images.Add(DOCUMENTO_PPT_PPS, My.Resources.I070_DOCUMENTO_PPT_PPS)
        Me.ImageListIconeDinamiche_internal.Images.Add(DOCUMENTO_TXT, My.Resources.I071_DOCUMENTO_TXT)
        Me.ImageListIconeDinamiche_internal.Images.Add(DOCUMENTO_JS_VBS, My.Resources.I072_DOCUMENTO_JS_VBS)
        Me.ImageListIconeDinamiche_internal.Images.Add(DOCUMENTO_XLS, My.Resources.I073_DOCUMENTO_XLS)
        Me.ImageListIconeDinamiche_internal.Images.Add(DOCUMENTO_ZIP, My.Resources.I074_DOCUMENTO_ZIP)
        ' The print module pair at 75 and 76 keeps the base-then-forbidden order. The global print
        ' module image is added on its own at 246, with no forbidden form beside it.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_MODULO_STAMPA, My.Resources.I075_IMMAGINE_MODULO_STAMPA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_MODULO_STAMPA_VIETATO, My.Resources.I076_IMMAGINE_MODULO_STAMPA_VIETATO)
        'Pagine
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_PAGINA, My.Resources.I077_IMMAGINE_PAGINA)
        ' PAGINA sits at 77, so its forbidden form lands at 78.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_PAGINA_VIETATA, My.Resources.I078_IMMAGINE_PAGINA_VIETATA)
        'ELC
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_QG_MACROORGANIZZAZIONE, My.Resources.I079_IMMAGINE_QG_MACROORGANIZZAZIONE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_QG_MACROORGANIZZAZIONE_VIETATA, My.Resources.I080_IMMAGINE_QG_MACROORGANIZZAZIONE_VIETATA)

        ' The four QG groups, MACROORGANIZZAZIONE, REGIONE, TECNICO and FLAG, fill 79 to 86 as
        ' base and forbidden pairs. The group with index n, counting from 0, therefore starts at
        ' 79 + 2n; REGIONE, n = 1, is at 81.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_QG_REGIONE, My.Resources.I081_IMMAGINE_QG_REGIONE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_QG_REGIONE_VIETATA, My.Resources.I082_IMMAGINE_QG_REGIONE_VIETATA)

        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_QG_TECNICO, My.Resources.I083_IMMAGINE_QG_TECNICO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_QG_TECNICO_VIETATO, My.Resources.I084_IMMAGINE_QG_TECNICO_VIETATO)

        ' QG_FLAG is the last QG group, n = 3, at 79 + 6 = 85, and its forbidden form is at 86,
        ' just before the first transfer image.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_QG_FLAG, My.Resources.I085_IMMAGINE_QG_FLAG)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_QG_FLAG_VIETATO, My.Resources.I086_IMMAGINE_QG_FLAG_VIETATO)

        'Da   A
        'Area
        'Sito
        'Building
        'Piano
        'Room
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TRASFERIMENTI_AREA_DA, My.Resources.I087_IMMAGINE_TRASFERIMENTI_AREA_DA)
        ' AREA_A lands at 88, one after AREA_DA at 87. Every transfer pair puts DA before A, so
        ' the A image is always DA plus one, and the pair with index n, counting from 0, starts at
        ' 87 + 2n. For example, PIANO with n = 3 starts at 93.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TRASFERIMENTI_AREA_A, My.Resources.I088_IMMAGINE_TRASFERIMENTI_AREA_A)

        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TRASFERIMENTI_SITO_DA, My.Resources.I089_IMMAGINE_TRASFERIMENTI_SITO_DA)
        ' SITO_A is at 90, following the DA + 1 rule with SITO_DA at 89.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TRASFERIMENTI_SITO_A, My.Resources.I090_IMMAGINE_TRASFERIMENTI_SITO_A)

        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TRASFERIMENTI_BUILDING_DA, My.Resources.I091_IMMAGINE_TRASFERIMENTI_BUILDING_DA)
        ' BUILDING_A is at 92, with BUILDING_DA at 91.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TRASFERIMENTI_BUILDING_A, My.Resources.I092_IMMAGINE_TRASFERIMENTI_BUILDING_A)

        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TRASFERIMENTI_PIANO_DA, My.Resources.I093_IMMAGINE_TRASFERIMENTI_PIANO_DA)
        ' PIANO_A is at 94, with PIANO_DA at 93.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TRASFERIMENTI_PIANO_A, My.Resources.I094_IMMAGINE_TRASFERIMENTI_PIANO_A)

        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TRASFERIMENTI_ROOM_DA, My.Resources.I095_IMMAGINE_TRASFERIMENTI_ROOM_DA)
        ' ROOM_A is at 96, with ROOM_DA at 95 (87 + 2 × 4).
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TRASFERIMENTI_ROOM_A, My.Resources.I096_IMMAGINE_TRASFERIMENTI_ROOM_A)

        ' POSTAZIONE is a sixth transfer pair, after the five levels listed in the comment above.
        ' It keeps the DA-then-A order at 97 and 98. The container transfer pair is added
        ' separately at 165 and 166.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TRASFERIMENTI_POSTAZIONE_DA, My.Resources.I097_IMMAGINE_TRASFERIMENTI_POSTAZIONE_DA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TRASFERIMENTI_POSTAZIONE_A, My.Resources.I098_IMMAGINE_TRASFERIMENTI_POSTAZIONE_A)
        'Log
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_LOG_INFO, My.Resources.I099_IMMAGINE_LOG_INFO)
        ' The three log levels take 99, 100 and 101 in the order info, warning, error. They have
        ' no forbidden variants and are separate from the plain log image at 25.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_LOG_WARNING, My.Resources.I100_IMMAGINE_LOG_WARNING)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_LOG_ERRORE, My.Resources.I101_IMMAGINE_LOG_ERRORE)
        'Diritti
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_DIRITTO_NULL, My.Resources.I102_IMMAGINE_DIRITTO_NULL)
        ' The five rights images fill 102 to 106: NULL, GRANT, GRANT_WITH_GRANT, DENY and
        ' IMPOSSIBILE. They form one run with no forbidden variants, so a rights image at index k
        ' from 0 sits at 102 + k.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_DIRITTO_GRANT, My.Resources.I103_IMMAGINE_DIRITTO_GRANT)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_DIRITTO_GRANT_WITH_GRANT, My.Resources.I104_IMMAGINE_DIRITTO_GRANT_WITH_GRANT)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_DIRITTO_DENY, My.Resources.I105_IMMAGINE_DIRITTO_DENY)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_DIRITTO_IMPOSSIBILE, My.Resources.I106_IMMAGINE_DIRITTO_IMPOSSIBILE)
        'Server
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_SERVER_ALLARME, My.Resources.I107_IMMAGINE_SERVER_ALLARME)
        ' The server alarm image is at 107 and the critical image at 108. They are far from the
        ' base server image at 0, and the legacy and updatable server images come later still, at
        ' 154 and 155.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_SERVER_CRITICO, My.Resources.I108_IMMAGINE_SERVER_CRITICO)
        'Directory
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CARTELLA_CONDIVISA_CHIUSA, My.Resources.I109_IMMAGINE_CARTELLA_CONDIVISA_CHIUSA)
        ' Open sits one after closed for the shared folders: 109 closed, 110 open. The next image,
        ' at 111, is the forbidden connector image that all connector families share.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CARTELLA_CONDIVISA_APERTA, My.Resources.I110_IMMAGINE_CARTELLA_CONDIVISA_APERTA)
        'Connettori
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_VIETATO, My.Resources.I111_IMMAGINE_CONNETTORE_VIETATO)
        ' There is a single IMMAGINE_CONNETTORE_VIETATO, added just above and shared by every
        ' connector family. Each family is added in the same five-state order: base,
        ' ARRESTATO, AVVIATO, NOCONSOLE, IRRAGGIUNGIBILE. With an empty list GENERICO is at
        ' 112, LANLERIX at 117, MICROSOFT at 122 and WEB at 127, each five apart. Keeping that
        ' order keeps every state image at the same distance from its family's base image.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_GENERICO, My.Resources.I112_IMMAGINE_CONNETTORE_GENERICO)
        ' For a connector family whose base is at b, ARRESTATO is b + 1, AVVIATO b + 2, NOCONSOLE
        ' b + 3 and IRRAGGIUNGIBILE b + 4. For GENERICO, with b = 112, ARRESTATO is at 113.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_GENERICO_ARRESTATO, My.Resources.I113_IMMAGINE_CONNETTORE_GENERICO_ARRESTATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_GENERICO_AVVIATO, My.Resources.I114_IMMAGINE_CONNETTORE_GENERICO_AVVIATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_GENERICO_NOCONSOLE, My.Resources.I115_IMMAGINE_CONNETTORE_GENERICO_NOCONSOLE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_GENERICO_IRRAGGIUNGIBILE, My.Resources.I116_IMMAGINE_CONNETTORE_GENERICO_IRRAGGIUNGIBILE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_LANLERIX, My.Resources.I117_IMMAGINE_CONNETTORE_LANLERIX)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_LANLERIX_ARRESTATO, My.Resources.I118_IMMAGINE_CONNETTORE_LANLERIX_ARRESTATO)
        ' LANLERIX_AVVIATO is 117 + 2 = 119, the same offset from the family base as
        ' GENERICO_AVVIATO at 114.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_LANLERIX_AVVIATO, My.Resources.I119_IMMAGINE_CONNETTORE_LANLERIX_AVVIATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_LANLERIX_NOCONSOLE, My.Resources.I120_IMMAGINE_CONNETTORE_LANLERIX_NOCONSOLE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_LANLERIX_IRRAGGIUNGIBILE, My.Resources.I121_IMMAGINE_CONNETTORE_LANLERIX_IRRAGGIUNGIBILE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_MICROSOFT, My.Resources.I122_IMMAGINE_CONNETTORE_MICROSOFT)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_MICROSOFT_ARRESTATO, My.Resources.I123_IMMAGINE_CONNETTORE_MICROSOFT_ARRESTATO)
        ' MICROSOFT_AVVIATO is 122 + 2 = 124.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_MICROSOFT_AVVIATO, My.Resources.I124_IMMAGINE_CONNETTORE_MICROSOFT_AVVIATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_MICROSOFT_NOCONSOLE, My.Resources.I125_IMMAGINE_CONNETTORE_MICROSOFT_NOCONSOLE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_MICROSOFT_IRRAGGIUNGIBILE, My.Resources.I126_IMMAGINE_CONNETTORE_MICROSOFT_IRRAGGIUNGIBILE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_WEB, My.Resources.I127_IMMAGINE_CONNETTORE_WEB)
        ' The WEB family repeats the same five-state order from 127.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_WEB_ARRESTATO, My.Resources.I128_IMMAGINE_CONNETTORE_WEB_ARRESTATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_WEB_AVVIATO, My.Resources.I129_IMMAGINE_CONNETTORE_WEB_AVVIATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_WEB_NOCONSOLE, My.Resources.I130_IMMAGINE_CONNETTORE_WEB_NOCONSOLE)
        ' WEB_IRRAGGIUNGIBILE at 131 = 127 + 4 ends the first run of four connector families. The
        ' next two families start only at 142, after ten unrelated images.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_WEB_IRRAGGIUNGIBILE, My.Resources.I131_IMMAGINE_CONNETTORE_WEB_IRRAGGIUNGIBILE)
        'Cartelle degli script
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CARTELLA_SCRIPT_CHIUSA, My.Resources.I132_IMMAGINE_CARTELLA_SCRIPT_CHIUSA)
        ' SCRIPT_APERTA is at 133, one after SCRIPT_CHIUSA at 132, the same closed-then-open order
        ' as the other folder groups.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CARTELLA_SCRIPT_APERTA, My.Resources.I133_IMMAGINE_CARTELLA_SCRIPT_APERTA)
        'Siti IP
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_SITO_IP, My.Resources.I134_IMMAGINE_SITO_IP)
        ' The IP site pair takes 134 and 135. It is separate from the plain site pair at 10 and
        ' 11, so the two kinds of site cannot be told apart by a fixed offset from each other.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_SITO_IP_VIETATO, My.Resources.I135_IMMAGINE_SITO_IP_VIETATO)
        'Bottoni
        Me.ImageListIconeDinamiche_internal.Images.Add(BOTTONE_ELIMINA_DOCUMENTO, My.Resources.I136_BOTTONE_ELIMINA_DOCUMENTO)
        'Installazioni
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_ICONA_INSTALLAZIONE, My.Resources.I137_IMMAGINE_ICONA_INSTALLAZIONE)
        ' The RAR and XML document images go to 138 and 139, after the installation icon at 137
        ' and not next to the document run that ends at 74.
        Me.ImageListIconeDinamiche_internal.Images.Add(DOCUMENTO_RAR, My.Resources.I138_DOCUMENTO_RAR)
        Me.ImageListIconeDinamiche_internal.Images.Add(DOCUMENTO_XML, My.Resources.I139_DOCUMENTO_XML)
        'Cartelle condivise
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CARTELLA_CONDIVISA_DEFAULT_CHIUSA, My.Resources.I140_IMMAGINE_CARTELLA_CONDIVISA_DEFAULT_CHIUSA)
        ' The default shared folder open image is at 141, one after the closed one at 140.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CARTELLA_CONDIVISA_DEFAULT_APERTA, My.Resources.I141_IMMAGINE_CARTELLA_CONDIVISA_DEFAULT_APERTA)
        'Connettori Open (web service)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_OPEN, My.Resources.I142_IMMAGINE_CONNETTORE_OPEN)
        ' The OPEN family starts at 142, not at 132 where a fifth family would fall if the
        ' families were back to back after WEB. Within the family the five-state order is the
        ' same, so OPEN_ARRESTATO is 142 + 1 = 143 and OPEN_NOCONSOLE is 145. Stepping from WEB to
        ' the next family by adding five would land on the script folder image.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_OPEN_ARRESTATO, My.Resources.I143_IMMAGINE_CONNETTORE_OPEN_ARRESTATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_OPEN_AVVIATO, My.Resources.I144_IMMAGINE_CONNETTORE_OPEN_AVVIATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_OPEN_NOCONSOLE, My.Resources.I145_IMMAGINE_CONNETTORE_OPEN_NOCONSOLE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_OPEN_IRRAGGIUNGIBILE, My.Resources.I146_IMMAGINE_CONNETTORE_OPEN_IRRAGGIUNGIBILE)
        'Connettori Linux
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_LINUX, My.Resources.I147_IMMAGINE_CONNETTORE_LINUX)
        ' LINUX follows OPEN directly, so its base at 147 is OPEN + 5 and LINUX_ARRESTATO is at
        ' 148.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_LINUX_ARRESTATO, My.Resources.I148_IMMAGINE_CONNETTORE_LINUX_ARRESTATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_LINUX_AVVIATO, My.Resources.I149_IMMAGINE_CONNETTORE_LINUX_AVVIATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_LINUX_NOCONSOLE, My.Resources.I150_IMMAGINE_CONNETTORE_LINUX_NOCONSOLE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_CONNETTORE_LINUX_IRRAGGIUNGIBILE, My.Resources.I151_IMMAGINE_CONNETTORE_LINUX_IRRAGGIUNGIBILE)
        'Email
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_EMAIL, My.Resources.I152_IMMAGINE_EMAIL)
        ' EMAIL_LOG is at 153, one after EMAIL at 152. Neither has a forbidden variant.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_EMAIL_LOG, My.Resources.I153_IMMAGINE_EMAIL_LOG)
        'Server Legacy (ACL Partner v1)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_SERVER_LEGACY, My.Resources.I154_IMMAGINE_SERVER_LEGACY)
        'Server aggiornabile
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_SERVER_AGGIORNABILE, My.Resources.I155_IMMAGINE_SERVER_AGGIORNABILE)
        'Postazioni non presidiate (PC, stampanti, sensori, etc...)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_POSTAZIONE_CONTENITORE, My.Resources.I156_IMMAGINE_POSTAZIONE_CONTENITORE)

        'Trasferimenti pc e parco hardware non presidiato
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_FLAG_POSTAZIONE, My.Resources.I157_IMMAGINE_FLAG_POSTAZIONE)
        ' The workstation flag pair takes 157 and 158, and the hardware flag pair 159 and 160,
        ' both in base-then-forbidden order. The container workstation image just above, at 156,
        ' has no forbidden form.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_FLAG_POSTAZIONE_VIETATO, My.Resources.I158_IMMAGINE_FLAG_POSTAZIONE_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_FLAG_HARDWARE, My.Resources.I159_IMMAGINE_FLAG_HARDWARE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_FLAG_HARDWARE_VIETATO, My.Resources.I160_IMMAGINE_FLAG_HARDWARE_VIETATO)

        'Servizi Enterprise (ORACLE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_SERVIZIO_ENTERPRISE, My.Resources.I161_IMMAGINE_SERVIZIO_ENTERPRISE)
        ' SERVIZIO_ENTERPRISE is at 161 with its forbidden form at 162. The flag pair for the same
        ' service follows at 163 and 164.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO, My.Resources.I162_IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_FLAG_SERVIZIO_ENTERPRISE, My.Resources.I163_IMMAGINE_FLAG_SERVIZIO_ENTERPRISE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_FLAG_SERVIZIO_ENTERPRISE_VIETATO, My.Resources.I164_IMMAGINE_FLAG_SERVIZIO_ENTERPRISE_VIETATO)

        ' The container transfer pair takes 165 and 166 in the same DA-then-A order as the
        ' transfer pairs from 87 to 98. Its related container image is at 156.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TRASFERIMENTI_POSTAZIONE_CONTENITORE_DA, My.Resources.I165_IMMAGINE_TRASFERIMENTI_POSTAZIONE_CONTENITORE_DA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TRASFERIMENTI_POSTAZIONE_CONTENITORE_A, My.Resources.I166_IMMAGINE_TRASFERIMENTI_POSTAZIONE_CONTENITORE_A)

        'Immagine "nessuna immagine" per il campo "image" delle pagine in cui questo sia vuoto
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_NESSUNA_IMMAGINE, My.Resources.I167_IMMAGINE_NESSUNA_IMMAGINE)
        'Log Vietati
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_LOG_VIETATO, My.Resources.I168_IMMAGINE_LOG_VIETATO)
        'Gruppo servizi
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_GRUPPO_SERVIZI, My.Resources.I169_IMMAGINE_GRUPPO_SERVIZI)
        ' The service group pair takes 169 and 170. The image added just above is the forbidden
        ' log image at 168, the variant that the plain log image at 25 has no neighbour for.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_GRUPPO_SERVIZI_VIETATO, My.Resources.I170_IMMAGINE_GRUPPO_SERVIZI_VIETATO)
        'Gruppo oggetti
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_GRUPPO_OGGETTI, My.Resources.I171_IMMAGINE_GRUPPO_OGGETTI)
        ' The object group pair takes 171 and 172. It is followed by two single images, the
        ' network card at 173 and the computer at 174.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_GRUPPO_OGGETTI_VIETATO, My.Resources.I172_IMMAGINE_GRUPPO_OGGETTI_VIETATO)
        'Scheda di rete
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_SCHEDA_DI_RETE, My.Resources.I173_IMMAGINE_SCHEDA_DI_RETE)
        'Computer
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_COMPUTER, My.Resources.I174_IMMAGINE_COMPUTER)
        'Versione software
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_ICONA_SOFTWARE, My.Resources.I175_IMMAGINE_ICONA_SOFTWARE)
        ' SOFTWARE_VIETATO is at 176, one after SOFTWARE at 175.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_ICONA_SOFTWARE_VIETATO, My.Resources.I176_IMMAGINE_ICONA_SOFTWARE_VIETATO)
        'Amministratori locali
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE, My.Resources.I177_IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE)
        ' The local-administrator images that are explicitly not authorised take 177 (detected)
        ' and 178 (not detected). The matching global pair, in the same order, is at 187 and 188,
        ' ten positions later.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE, My.Resources.I178_IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE)

        ' The global four-state block starts at 179. Within it, detection changes fastest and
        ' authorisation slowest, so the offset from 179 is 1 when not detected plus 2 when not
        ' authorised.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_AUTORIZZATO, My.Resources.I179_IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_AUTORIZZATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_AUTORIZZATO, My.Resources.I180_IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_AUTORIZZATO)
        ' GLOBALE_RILEVATO_NON_AUTORIZZATO is 179 + 0 + 2 = 181, and
        ' GLOBALE_NON_RILEVATO_NON_AUTORIZZATO on the next line is 179 + 1 + 2 = 182.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_NON_AUTORIZZATO, My.Resources.I181_IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_NON_AUTORIZZATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_NON_AUTORIZZATO, My.Resources.I182_IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_NON_AUTORIZZATO)

        ' The local four-state block repeats the global order starting at 183, four positions
        ' after the global block. Each local image is therefore its global counterpart plus four;
        ' for example, LOCALE_RILEVATO_NON_AUTORIZZATO is 181 + 4 = 185.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_AUTORIZZATO, My.Resources.I183_IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_AUTORIZZATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_AUTORIZZATO, My.Resources.I184_IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_AUTORIZZATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_NON_AUTORIZZATO, My.Resources.I185_IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_NON_AUTORIZZATO)
        ' LOCALE_NON_RILEVATO_NON_AUTORIZZATO is 183 + 1 + 2 = 186, the last of the local block.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_NON_AUTORIZZATO, My.Resources.I186_IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_NON_AUTORIZZATO)

        'Amministratori globali
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE, My.Resources.I187_IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE)
        ' The global pair explicitly not authorised ends at 188, mirroring the local pair at 177
        ' and 178. The empty image at 189 that follows is a separate entry from the "no image"
        ' entry at 167.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE, My.Resources.I188_IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE)

        'Immagine vuota per DataGridView
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_VUOTA, My.Resources.I189_IMMAGINE_VUOTA)

        ' The entry pair takes 190 and 191, and the exit pair 192 and 193, both in
        ' base-then-forbidden order.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_INGRESSO, My.Resources.I190_IMMAGINE_INGRESSO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_INGRESSO_VIETATO, My.Resources.I191_IMMAGINE_INGRESSO_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_USCITA, My.Resources.I192_IMMAGINE_USCITA)
        ' USCITA_VIETATO at 193 is the last image before the six MASCHERA images, which take 194
        ' to 199 in the order shown in their own comments.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_USCITA_VIETATO, My.Resources.I193_IMMAGINE_USCITA_VIETATO)

        'Maschere di richiesta operazione:

        ' Connettore avviato
        Me.ImageListIconeDinamiche_internal.Images.Add(MASCHERA_AVVIATO, My.Resources.I194_MASCHERA_AVVIATO)
        ' Connettore arrestato
        Me.ImageListIconeDinamiche_internal.Images.Add(MASCHERA_ARRESTATO, My.Resources.I195_MASCHERA_ARRESTATO)
        ' Connettore in allarme
        Me.ImageListIconeDinamiche_internal.Images.Add(MASCHERA_ALLARME, My.Resources.I196_MASCHERA_ALLARME)
        ' Connettore in errore
        Me.ImageListIconeDinamiche_internal.Images.Add(MASCHERA_ERRORE, My.Resources.I197_MASCHERA_ERRORE)
        ' Richiesta non autorizzata
        Me.ImageListIconeDinamiche_internal.Images.Add(MASCHERA_VIETATO, My.Resources.I198_MASCHERA_VIETATO)
        ' Connettore senza console
        Me.ImageListIconeDinamiche_internal.Images.Add(MASCHERA_INPAUSA, My.Resources.I199_MASCHERA_INPAUSA)

        'Immagine per Dataset Logs
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_LISTA_APPROVAZIONI, My.Resources.I200_IMMAGINE_LISTA_APPROVAZIONI)

        'Immagini per Gruppi Supporto
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_PROBLEMA1, My.Resources.I201_IMMAGINE_TIPO_PROBLEMA1)
        ' The approvals list image takes 200, so the problem-type images begin at 201. Problem
        ' type n, from 1 to 3, is at 201 + 2(n − 1), and its forbidden form is one after; type 2
        ' is at 203 and 204.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_PROBLEMA1_VIETATO, My.Resources.I202_IMMAGINE_TIPO_PROBLEMA1_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_PROBLEMA2, My.Resources.I203_IMMAGINE_TIPO_PROBLEMA2)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_PROBLEMA2_VIETATO, My.Resources.I204_IMMAGINE_TIPO_PROBLEMA2_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_PROBLEMA3, My.Resources.I205_IMMAGINE_TIPO_PROBLEMA3)
        ' TIPO_PROBLEMA3_VIETATO at 206 ends the problem-type run. The support-group types start
        ' right after it.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_PROBLEMA3_VIETATO, My.Resources.I206_IMMAGINE_TIPO_PROBLEMA3_VIETATO)

        ' The support-group types follow the same rule from 207: type n, from 1 to 2, is at 207 +
        ' 2(n − 1), so type 2 is at 209 and its forbidden form at 210.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_GRUPPOSUPPORTO1, My.Resources.I207_IMMAGINE_TIPO_GRUPPOSUPPORTO1)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO, My.Resources.I208_IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_GRUPPOSUPPORTO2, My.Resources.I209_IMMAGINE_TIPO_GRUPPOSUPPORTO2)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO, My.Resources.I210_IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)

        ' The technician role pair takes 211 and 212.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_RUOLO_TECNICO, My.Resources.I211_IMMAGINE_RUOLO_TECNICO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_RUOLO_TECNICO_VIETATO, My.Resources.I212_IMMAGINE_RUOLO_TECNICO_VIETATO)

        'Servizi Windows
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_SERVIZIO_WINDOWS, My.Resources.I213_IMMAGINE_SERVIZIO_WINDOWS)
        ' The Windows service pair takes 213 and 214.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_SERVIZIO_WINDOWS_VIETATO, My.Resources.I214_IMMAGINE_SERVIZIO_WINDOWS_VIETATO)

        'Immagini per Soluzioni
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_SOLUZIONE1, My.Resources.I215_IMMAGINE_TIPO_SOLUZIONE1)
        ' The solution types use the same numbering from 215: type n is at 215 + 2(n − 1), so type
        ' 3 is at 219 and its forbidden form at 220.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_SOLUZIONE1_VIETATO, My.Resources.I216_IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_SOLUZIONE2, My.Resources.I217_IMMAGINE_TIPO_SOLUZIONE2)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_SOLUZIONE2_VIETATO, My.Resources.I218_IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_SOLUZIONE3, My.Resources.I219_IMMAGINE_TIPO_SOLUZIONE3)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_SOLUZIONE3_VIETATO, My.Resources.I220_IMMAGINE_TIPO_SOLUZIONE3_VIETATO)

        'Immagini per Tipi Piani Operativi
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_PIANO_OPERATIVO1, My.Resources.I221_IMMAGINE_TIPO_PIANO_OPERATIVO1)
        ' The operational plan types start at 221, so type n is at 221 + 2(n − 1); type 3 is at
        ' 225 and its forbidden form at 226. Their forbidden constants end in VIETATO.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_PIANO_OPERATIVO1_VIETATO, My.Resources.I222_IMMAGINE_TIPO_PIANO_OPERATIVO1_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_PIANO_OPERATIVO2, My.Resources.I223_IMMAGINE_TIPO_PIANO_OPERATIVO2)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_PIANO_OPERATIVO2_VIETATO, My.Resources.I224_IMMAGINE_TIPO_PIANO_OPERATIVO2_VIETATO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_PIANO_OPERATIVO3, My.Resources.I225_IMMAGINE_TIPO_PIANO_OPERATIVO3)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_PIANO_OPERATIVO3_VIETATO, My.Resources.I226_IMMAGINE_TIPO_PIANO_OPERATIVO3_VIETATO)

        ' The draft pair (227, 228) and the version pair (229, 230) use constants ending in
        ' VIETATA, unlike the plan types above, even though the images follow the same
        ' base-then-forbidden order.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO, My.Resources.I227_IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO_VIETATA, My.Resources.I228_IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO_VIETATA)

        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO, My.Resources.I229_IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO_VIETATA, My.Resources.I230_IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO_VIETATA)

        'Immagini per MiniWindows
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_FRECCIA_ALTO, My.Resources.I231_IMMAGINE_FRECCIA_ALTO)
        ' The four arrows take 231 to 234 in the order up, right, down, left. No other arrow
        ' images are added, so this order fixes the only positions for them.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_FRECCIA_DESTRA, My.Resources.I232_IMMAGINE_FRECCIA_DESTRA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_FRECCIA_BASSO, My.Resources.I233_IMMAGINE_FRECCIA_BASSO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_FRECCIA_SINISTRA, My.Resources.I234_IMMAGINE_FRECCIA_SINISTRA)

        'WORKING INFO
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_WORKINFO_GENERICA, My.Resources.I235_IMMAGINE_WORKINFO_GENERICA)

        'OPERAZIONI DEL NUOVO GESTORE DEI TICKET
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_WORKINFO_APERTURA, My.Resources.I236_IMMAGINE_WORKINFO_APERTURA)
        ' The ticket work-info operations fill 236 to 243 as four pairs of two, each pair set
        ' apart by a blank line: opening and cancellation, assignment and reassignment, suspension
        ' and reactivation, closing and reopening. The generic work-info image just before them is
        ' at 235.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_WORKINFO_ANNULLAMENTO, My.Resources.I237_IMMAGINE_WORKINFO_ANNULLAMENTO)

        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_WORKINFO_ASSEGNAZIONE, My.Resources.I238_IMMAGINE_WORKINFO_ASSEGNAZIONE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_WORKINFO_RIASSEGNAZIONE, My.Resources.I239_IMMAGINE_WORKINFO_RIASSEGNAZIONE)

        ' The suspension work-info image is at 240 and the reactivation image at 241.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_WORKINFO_SOSPENSIONE, My.Resources.I240_IMMAGINE_WORKINFO_SOSPENSIONE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_WORKINFO_RIATTIVAZIONE, My.Resources.I241_IMMAGINE_WORKINFO_RIATTIVAZIONE)

        ' The closing work-info image is at 242 and the reopening image at 243, which ends the
        ' work-info run.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_WORKINFO_CHIUSURA, My.Resources.I242_IMMAGINE_WORKINFO_CHIUSURA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_WORKINFO_RIAPERTURA, My.Resources.I243_IMMAGINE_WORKINFO_RIAPERTURA)

        ' The printer images take 244 (online) and 245 (offline). This is a state pair rather than
        ' a forbidden pair.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_STAMPANTE, My.Resources.I244_IMMAGINE_STAMPANTE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_STAMPANTE_OFFLINE, My.Resources.I245_IMMAGINE_STAMPANTE_OFFLINE)

        ' Five single images, 246 to 250, follow with no forbidden variants: global print module,
        ' event, hardware object, rating chart and sent mail.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_MODULO_STAMPA_GLOBALE, My.Resources.I246_IMMAGINE_MODULO_STAMPA_GLOBALE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_EVENTO, My.Resources.I247_IMMAGINE_EVENTO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_OGGETTO_HARDWARE, My.Resources.I248_IMMAGINE_OGGETTO_HARDWARE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_GRAFICO_VALUTAZIONE, My.Resources.I249_IMMAGINE_GRAFICO_VALUTAZIONE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_POSTA_INVIATA, My.Resources.I250_IMMAGINE_POSTA_INVIATA)

        'Immagini per Tipi Chiamata
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_CHIAMATA, My.Resources.I251_IMMAGINE_TIPO_CHIAMATA)
        ' The call type pair takes 251 and 252. The read-only organisation image added after it,
        ' at 253, is a separate entry from ORGANIZZAZIONE at 6.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TIPO_CHIAMATA_VIETATO, My.Resources.I252_IMMAGINE_TIPO_CHIAMATA_VIETATO)

        'Immagine per Organizzazione Sola lettura
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_ORGANIZZAZIONE_SOLA_LETTURA, My.Resources.I253_IMMAGINE_ORGANIZZAZIONE_SOLA_LETTURA)

        ' The physical disk image is at 254 and the logical disk image at 255.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_DISCO_FISICO, My.Resources.I254_IMMAGINE_DISCO_FISICO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_DISCO_LOGICO, My.Resources.I255_IMMAGINE_DISCO_LOGICO)

        'Gestione Ticket:
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TICKET_PRENDI_IN_CARICO, My.Resources.I256_IMMAGINE_TICKET_PRENDI_IN_CARICO)
        ' The ticket action images run from TAKE CHARGE at 256 to REMOVE DISAPPROVAL at 272,
        ' seventeen single images with no forbidden variants. RIASSEGNA_A_GRUPPO is at 257 and
        ' RIASSEGNA_A_OPERATORE at 258.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TICKET_RIASSEGNA_A_GRUPPO, My.Resources.I257_IMMAGINE_TICKET_RIASSEGNA_A_GRUPPO)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TICKET_RIASSEGNA_A_OPERATORE, My.Resources.I258_IMMAGINE_TICKET_RIASSEGNA_A_OPERATORE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TICKET_AVVIA_LAVORAZIONE, My.Resources.I259_IMMAGINE_TICKET_AVVIA_LAVORAZIONE)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TICKET_ARRESTA_LAVORAZIONE, My.Resources.I260_IMMAGINE_TICKET_ARRESTA_LAVORAZIONE)
        ' The approve and disapprove actions take 261 and 262. Their removal counterparts are at
        ' the end of the run, at 271 and 272.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TICKET_APPROVA, My.Resources.I261_IMMAGINE_TICKET_APPROVA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TICKET_DISAPPROVA, My.Resources.I262_IMMAGINE_TICKET_DISAPPROVA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TICKET_SOSPENDI, My.Resources.I263_IMMAGINE_TICKET_SOSPENDI)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TICKET_CHIUDI, My.Resources.I264_IMMAGINE_TICKET_CHIUDI)
        ' The close and reopen actions are at 264 and 265, and the evaluate action at 266.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TICKET_RIAPRI, My.Resources.I265_IMMAGINE_TICKET_RIAPRI)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TICKET_VALUTA, My.Resources.I266_IMMAGINE_TICKET_VALUTA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TICKET_ANNULLA, My.Resources.I267_IMMAGINE_TICKET_ANNULLA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TICKET_RIPRISTINA, My.Resources.I268_IMMAGINE_TICKET_RIPRISTINA)
        ' The delete action is at 269 and the add-note action at 270.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TICKET_ELIMINA, My.Resources.I269_IMMAGINE_TICKET_ELIMINA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TICKET_AGGIUNGI_NOTA, My.Resources.I270_IMMAGINE_TICKET_AGGIUNGI_NOTA)
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TICKET_RIMOZIONE_APPROVAZIONE, My.Resources.I271_IMMAGINE_TICKET_RIMOZIONE_APPROVAZIONE)
        ' This is the last Add. Starting from an empty list, the collection now holds 273 images
        ' at positions 0 to 272. A new image appended after this line takes 273 and leaves every
        ' earlier position unchanged. One inserted anywhere above shifts everything after it by
        ' one, including the connector bases at 112, 117, 122, 127, 142 and 147.
        Me.ImageListIconeDinamiche_internal.Images.Add(IMMAGINE_TICKET_RIMOZIONE_DISAPPROVAZIONE, My.Resources.I272_IMMAGINE_TICKET_RIMOZIONE_DISAPPROVAZIONE)

    End Sub

#End Region

End Class
