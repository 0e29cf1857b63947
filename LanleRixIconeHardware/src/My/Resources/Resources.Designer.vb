Namespace My.Resources
    
    '''<summary>
    '''  Classe di risorse fortemente tipizzata per la ricerca di stringhe localizzate e così via.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Restituisce l'istanza di ResourceManager nella cache utilizzata da questa classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanleRix.IconeHardware.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Esegue l'override della proprietà CurrentUICulture del thread corrente per tutte le
        '''  ricerche di risorse eseguite utilizzando questa classe di risorse fortemente tipizzata.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property Attenzione() As String
            Get
                Return ResourceManager.GetString("Attenzione", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Eliminato() As String
            Get
                Return ResourceManager.GetString("Eliminato", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Errore_durante_la_lettura_dell_immagine_associata_al_driver_class() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_lettura_dell_immagine_associata_al_driver_class", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Errore_durante_la_lettura_dell_immagine_associata_al_Software_Provider() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_lettura_dell_immagine_associata_al_Software_Provider", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Errore_durante_la_lettura_dell_immagine_associata_all_estensione() As String
            Get
                Return ResourceManager.GetString("Errore_durante_la_lettura_dell_immagine_associata_all_estensione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I000_IMMAGINE_SERVER() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I000_IMMAGINE_SERVER", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I001_IMMAGINE_SERVER_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I001_IMMAGINE_SERVER_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I002_IMMAGINE_CARTELLA_CHIUSA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I002_IMMAGINE_CARTELLA_CHIUSA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I003_IMMAGINE_CARTELLA_APERTA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I003_IMMAGINE_CARTELLA_APERTA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I004_IMMAGINE_CARTELLA_VIETATA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I004_IMMAGINE_CARTELLA_VIETATA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I005_IMMAGINE_CARTELLA_NON_PRESENTE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I005_IMMAGINE_CARTELLA_NON_PRESENTE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I006_IMMAGINE_ORGANIZZAZIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I006_IMMAGINE_ORGANIZZAZIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I007_IMMAGINE_ORGANIZZAZIONE_VIETATA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I007_IMMAGINE_ORGANIZZAZIONE_VIETATA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I008_IMMAGINE_AREA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I008_IMMAGINE_AREA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I009_IMMAGINE_AREA_VIETATA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I009_IMMAGINE_AREA_VIETATA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I010_IMMAGINE_SITO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I010_IMMAGINE_SITO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I011_IMMAGINE_SITO_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I011_IMMAGINE_SITO_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I012_IMMAGINE_BUILDING() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I012_IMMAGINE_BUILDING", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I013_IMMAGINE_BUILDING_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I013_IMMAGINE_BUILDING_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I014_IMMAGINE_PIANO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I014_IMMAGINE_PIANO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I015_IMMAGINE_PIANO_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I015_IMMAGINE_PIANO_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I016_IMMAGINE_ROOM() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I016_IMMAGINE_ROOM", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I017_IMMAGINE_ROOM_VIETATA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I017_IMMAGINE_ROOM_VIETATA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I018_IMMAGINE_POSTAZIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I018_IMMAGINE_POSTAZIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I019_IMMAGINE_POSTAZIONE_VIETATA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I019_IMMAGINE_POSTAZIONE_VIETATA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I020_IMMAGINE_CARICO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I020_IMMAGINE_CARICO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I021_IMMAGINE_CARICO_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I021_IMMAGINE_CARICO_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I022_IMMAGINE_SCARICO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I022_IMMAGINE_SCARICO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I023_IMMAGINE_SCARICO_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I023_IMMAGINE_SCARICO_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I024_IMMAGINE_TABELLA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I024_IMMAGINE_TABELLA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I025_IMMAGINE_LOG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I025_IMMAGINE_LOG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I026_IMMAGINE_GRAFICO_BACKLOG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I026_IMMAGINE_GRAFICO_BACKLOG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I027_IMMAGINE_GRAFICO_SLA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I027_IMMAGINE_GRAFICO_SLA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I028_IMMAGINE_GRAFICO_TORTA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I028_IMMAGINE_GRAFICO_TORTA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I029_IMMAGINE_CENTROCOSTO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I029_IMMAGINE_CENTROCOSTO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I030_IMMAGINE_CENTROCOSTO_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I030_IMMAGINE_CENTROCOSTO_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I031_IMMAGINE_CENTROSUBCOSTO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I031_IMMAGINE_CENTROSUBCOSTO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I032_IMMAGINE_CENTROSUBCOSTO_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I032_IMMAGINE_CENTROSUBCOSTO_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I033_IMMAGINE_CENTROSUBSUBCOSTO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I033_IMMAGINE_CENTROSUBSUBCOSTO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I034_IMMAGINE_CENTROSUBSUBCOSTO_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I034_IMMAGINE_CENTROSUBSUBCOSTO_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I035_IMMAGINE_FORNITORE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I035_IMMAGINE_FORNITORE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I036_IMMAGINE_FORNITORE_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I036_IMMAGINE_FORNITORE_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I037_IMMAGINE_GUASTO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I037_IMMAGINE_GUASTO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I038_IMMAGINE_GUASTO_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I038_IMMAGINE_GUASTO_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I039_IMMAGINE_SOSPENSIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I039_IMMAGINE_SOSPENSIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I040_IMMAGINE_SOSPENSIONE_VIETATA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I040_IMMAGINE_SOSPENSIONE_VIETATA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I041_IMMAGINE_RIPARAZIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I041_IMMAGINE_RIPARAZIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I042_IMMAGINE_RIPARAZIONE_VIETATA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I042_IMMAGINE_RIPARAZIONE_VIETATA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I043_IMMAGINE_SERVIZIOACCESSORIO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I043_IMMAGINE_SERVIZIOACCESSORIO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I044_IMMAGINE_SERVIZIOACCESSORIO_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I044_IMMAGINE_SERVIZIOACCESSORIO_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I045_IMMAGINE_FLAG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I045_IMMAGINE_FLAG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I046_IMMAGINE_FLAG_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I046_IMMAGINE_FLAG_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I047_IMMAGINE_CONTRATTO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I047_IMMAGINE_CONTRATTO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I048_IMMAGINE_CONTRATTO_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I048_IMMAGINE_CONTRATTO_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I049_IMMAGINE_PRIORITA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I049_IMMAGINE_PRIORITA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I050_IMMAGINE_PRIORITA_VIETATA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I050_IMMAGINE_PRIORITA_VIETATA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I051_IMMAGINE_COPERTURA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I051_IMMAGINE_COPERTURA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I052_IMMAGINE_COPERTURA_VIETATA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I052_IMMAGINE_COPERTURA_VIETATA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I053_IMMAGINE_GRUPPOSUPPORTO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I053_IMMAGINE_GRUPPOSUPPORTO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I054_IMMAGINE_GRUPPOSUPPORTO_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I054_IMMAGINE_GRUPPOSUPPORTO_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I055_IMMAGINE_OPERATORE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I055_IMMAGINE_OPERATORE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I056_IMMAGINE_OPERATORE_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I056_IMMAGINE_OPERATORE_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I057_IMMAGINE_ICONA_IGNOTO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I057_IMMAGINE_ICONA_IGNOTO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I058_IMMAGINE_ICONA_IGNOTO_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I058_IMMAGINE_ICONA_IGNOTO_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I059_DOCUMENTO_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I059_DOCUMENTO_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I060_DOCUMENTO_GENERICO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I060_DOCUMENTO_GENERICO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I061_DOCUMENTO_COLLEGAMENTO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I061_DOCUMENTO_COLLEGAMENTO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I062_DOCUMENTO_HTML() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I062_DOCUMENTO_HTML", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I063_DOCUMENTO_BMP_GIF_TIF_JPG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I063_DOCUMENTO_BMP_GIF_TIF_JPG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I064_DOCUMENTO_CHM_HLP() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I064_DOCUMENTO_CHM_HLP", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I065_DOCUMENTO_DOC_RTF() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I065_DOCUMENTO_DOC_RTF", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I066_DOCUMENTO_EML() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I066_DOCUMENTO_EML", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I067_DOCUMENTO_EXE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I067_DOCUMENTO_EXE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I068_DOCUMENTO_MDB() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I068_DOCUMENTO_MDB", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I069_DOCUMENTO_PDF() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I069_DOCUMENTO_PDF", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I070_DOCUMENTO_PPT_PPS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I070_DOCUMENTO_PPT_PPS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I071_DOCUMENTO_TXT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I071_DOCUMENTO_TXT", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I072_DOCUMENTO_JS_VBS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I072_DOCUMENTO_JS_VBS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I073_DOCUMENTO_XLS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I073_DOCUMENTO_XLS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I074_DOCUMENTO_ZIP() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I074_DOCUMENTO_ZIP", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I075_IMMAGINE_MODULO_STAMPA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I075_IMMAGINE_MODULO_STAMPA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I076_IMMAGINE_MODULO_STAMPA_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I076_IMMAGINE_MODULO_STAMPA_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I077_IMMAGINE_PAGINA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I077_IMMAGINE_PAGINA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I078_IMMAGINE_PAGINA_VIETATA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I078_IMMAGINE_PAGINA_VIETATA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I079_IMMAGINE_QG_MACROORGANIZZAZIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I079_IMMAGINE_QG_MACROORGANIZZAZIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I080_IMMAGINE_QG_MACROORGANIZZAZIONE_VIETATA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I080_IMMAGINE_QG_MACROORGANIZZAZIONE_VIETATA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I081_IMMAGINE_QG_REGIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I081_IMMAGINE_QG_REGIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I082_IMMAGINE_QG_REGIONE_VIETATA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I082_IMMAGINE_QG_REGIONE_VIETATA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I083_IMMAGINE_QG_TECNICO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I083_IMMAGINE_QG_TECNICO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I084_IMMAGINE_QG_TECNICO_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I084_IMMAGINE_QG_TECNICO_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I085_IMMAGINE_QG_FLAG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I085_IMMAGINE_QG_FLAG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I086_IMMAGINE_QG_FLAG_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I086_IMMAGINE_QG_FLAG_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I087_IMMAGINE_TRASFERIMENTI_AREA_DA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I087_IMMAGINE_TRASFERIMENTI_AREA_DA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I088_IMMAGINE_TRASFERIMENTI_AREA_A() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I088_IMMAGINE_TRASFERIMENTI_AREA_A", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I089_IMMAGINE_TRASFERIMENTI_SITO_DA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I089_IMMAGINE_TRASFERIMENTI_SITO_DA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I090_IMMAGINE_TRASFERIMENTI_SITO_A() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I090_IMMAGINE_TRASFERIMENTI_SITO_A", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I091_IMMAGINE_TRASFERIMENTI_BUILDING_DA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I091_IMMAGINE_TRASFERIMENTI_BUILDING_DA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I092_IMMAGINE_TRASFERIMENTI_BUILDING_A() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I092_IMMAGINE_TRASFERIMENTI_BUILDING_A", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I093_IMMAGINE_TRASFERIMENTI_PIANO_DA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I093_IMMAGINE_TRASFERIMENTI_PIANO_DA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I094_IMMAGINE_TRASFERIMENTI_PIANO_A() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I094_IMMAGINE_TRASFERIMENTI_PIANO_A", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I095_IMMAGINE_TRASFERIMENTI_ROOM_DA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I095_IMMAGINE_TRASFERIMENTI_ROOM_DA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I096_IMMAGINE_TRASFERIMENTI_ROOM_A() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I096_IMMAGINE_TRASFERIMENTI_ROOM_A", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I097_IMMAGINE_TRASFERIMENTI_POSTAZIONE_DA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I097_IMMAGINE_TRASFERIMENTI_POSTAZIONE_DA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I098_IMMAGINE_TRASFERIMENTI_POSTAZIONE_A() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I098_IMMAGINE_TRASFERIMENTI_POSTAZIONE_A", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I099_IMMAGINE_LOG_INFO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I099_IMMAGINE_LOG_INFO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I100_IMMAGINE_LOG_WARNING() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I100_IMMAGINE_LOG_WARNING", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I101_IMMAGINE_LOG_ERRORE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I101_IMMAGINE_LOG_ERRORE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I102_IMMAGINE_DIRITTO_NULL() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I102_IMMAGINE_DIRITTO_NULL", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I103_IMMAGINE_DIRITTO_GRANT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I103_IMMAGINE_DIRITTO_GRANT", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I104_IMMAGINE_DIRITTO_GRANT_WITH_GRANT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I104_IMMAGINE_DIRITTO_GRANT_WITH_GRANT", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I105_IMMAGINE_DIRITTO_DENY() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I105_IMMAGINE_DIRITTO_DENY", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I106_IMMAGINE_DIRITTO_IMPOSSIBILE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I106_IMMAGINE_DIRITTO_IMPOSSIBILE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I107_IMMAGINE_SERVER_ALLARME() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I107_IMMAGINE_SERVER_ALLARME", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I108_IMMAGINE_SERVER_CRITICO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I108_IMMAGINE_SERVER_CRITICO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I109_IMMAGINE_CARTELLA_CONDIVISA_CHIUSA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I109_IMMAGINE_CARTELLA_CONDIVISA_CHIUSA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I110_IMMAGINE_CARTELLA_CONDIVISA_APERTA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I110_IMMAGINE_CARTELLA_CONDIVISA_APERTA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I111_IMMAGINE_CONNETTORE_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I111_IMMAGINE_CONNETTORE_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I112_IMMAGINE_CONNETTORE_GENERICO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I112_IMMAGINE_CONNETTORE_GENERICO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I113_IMMAGINE_CONNETTORE_GENERICO_ARRESTATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I113_IMMAGINE_CONNETTORE_GENERICO_ARRESTATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I114_IMMAGINE_CONNETTORE_GENERICO_AVVIATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I114_IMMAGINE_CONNETTORE_GENERICO_AVVIATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I115_IMMAGINE_CONNETTORE_GENERICO_NOCONSOLE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I115_IMMAGINE_CONNETTORE_GENERICO_NOCONSOLE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I116_IMMAGINE_CONNETTORE_GENERICO_IRRAGGIUNGIBILE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I116_IMMAGINE_CONNETTORE_GENERICO_IRRAGGIUNGIBILE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I117_IMMAGINE_CONNETTORE_LANLERIX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I117_IMMAGINE_CONNETTORE_LANLERIX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I118_IMMAGINE_CONNETTORE_LANLERIX_ARRESTATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I118_IMMAGINE_CONNETTORE_LANLERIX_ARRESTATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I119_IMMAGINE_CONNETTORE_LANLERIX_AVVIATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I119_IMMAGINE_CONNETTORE_LANLERIX_AVVIATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I120_IMMAGINE_CONNETTORE_LANLERIX_NOCONSOLE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I120_IMMAGINE_CONNETTORE_LANLERIX_NOCONSOLE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I121_IMMAGINE_CONNETTORE_LANLERIX_IRRAGGIUNGIBILE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I121_IMMAGINE_CONNETTORE_LANLERIX_IRRAGGIUNGIBILE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I122_IMMAGINE_CONNETTORE_MICROSOFT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I122_IMMAGINE_CONNETTORE_MICROSOFT", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I123_IMMAGINE_CONNETTORE_MICROSOFT_ARRESTATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I123_IMMAGINE_CONNETTORE_MICROSOFT_ARRESTATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I124_IMMAGINE_CONNETTORE_MICROSOFT_AVVIATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I124_IMMAGINE_CONNETTORE_MICROSOFT_AVVIATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I125_IMMAGINE_CONNETTORE_MICROSOFT_NOCONSOLE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I125_IMMAGINE_CONNETTORE_MICROSOFT_NOCONSOLE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I126_IMMAGINE_CONNETTORE_MICROSOFT_IRRAGGIUNGIBILE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I126_IMMAGINE_CONNETTORE_MICROSOFT_IRRAGGIUNGIBILE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I127_IMMAGINE_CONNETTORE_WEB() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I127_IMMAGINE_CONNETTORE_WEB", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I128_IMMAGINE_CONNETTORE_WEB_ARRESTATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I128_IMMAGINE_CONNETTORE_WEB_ARRESTATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I129_IMMAGINE_CONNETTORE_WEB_AVVIATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I129_IMMAGINE_CONNETTORE_WEB_AVVIATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I130_IMMAGINE_CONNETTORE_WEB_NOCONSOLE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I130_IMMAGINE_CONNETTORE_WEB_NOCONSOLE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I131_IMMAGINE_CONNETTORE_WEB_IRRAGGIUNGIBILE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I131_IMMAGINE_CONNETTORE_WEB_IRRAGGIUNGIBILE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I132_IMMAGINE_CARTELLA_SCRIPT_CHIUSA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I132_IMMAGINE_CARTELLA_SCRIPT_CHIUSA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I133_IMMAGINE_CARTELLA_SCRIPT_APERTA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I133_IMMAGINE_CARTELLA_SCRIPT_APERTA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I134_IMMAGINE_SITO_IP() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I134_IMMAGINE_SITO_IP", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I135_IMMAGINE_SITO_IP_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I135_IMMAGINE_SITO_IP_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I136_BOTTONE_ELIMINA_DOCUMENTO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I136_BOTTONE_ELIMINA_DOCUMENTO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I137_IMMAGINE_ICONA_INSTALLAZIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I137_IMMAGINE_ICONA_INSTALLAZIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I138_DOCUMENTO_RAR() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I138_DOCUMENTO_RAR", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I139_DOCUMENTO_XML() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I139_DOCUMENTO_XML", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I140_IMMAGINE_CARTELLA_CONDIVISA_DEFAULT_CHIUSA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I140_IMMAGINE_CARTELLA_CONDIVISA_DEFAULT_CHIUSA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I141_IMMAGINE_CARTELLA_CONDIVISA_DEFAULT_APERTA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I141_IMMAGINE_CARTELLA_CONDIVISA_DEFAULT_APERTA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I142_IMMAGINE_CONNETTORE_OPEN() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I142_IMMAGINE_CONNETTORE_OPEN", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I143_IMMAGINE_CONNETTORE_OPEN_ARRESTATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I143_IMMAGINE_CONNETTORE_OPEN_ARRESTATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I144_IMMAGINE_CONNETTORE_OPEN_AVVIATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I144_IMMAGINE_CONNETTORE_OPEN_AVVIATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I145_IMMAGINE_CONNETTORE_OPEN_NOCONSOLE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I145_IMMAGINE_CONNETTORE_OPEN_NOCONSOLE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I146_IMMAGINE_CONNETTORE_OPEN_IRRAGGIUNGIBILE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I146_IMMAGINE_CONNETTORE_OPEN_IRRAGGIUNGIBILE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I147_IMMAGINE_CONNETTORE_LINUX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I147_IMMAGINE_CONNETTORE_LINUX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I148_IMMAGINE_CONNETTORE_LINUX_ARRESTATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I148_IMMAGINE_CONNETTORE_LINUX_ARRESTATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I149_IMMAGINE_CONNETTORE_LINUX_AVVIATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I149_IMMAGINE_CONNETTORE_LINUX_AVVIATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I150_IMMAGINE_CONNETTORE_LINUX_NOCONSOLE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I150_IMMAGINE_CONNETTORE_LINUX_NOCONSOLE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I151_IMMAGINE_CONNETTORE_LINUX_IRRAGGIUNGIBILE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I151_IMMAGINE_CONNETTORE_LINUX_IRRAGGIUNGIBILE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I152_IMMAGINE_EMAIL() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I152_IMMAGINE_EMAIL", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I153_IMMAGINE_EMAIL_LOG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I153_IMMAGINE_EMAIL_LOG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I154_IMMAGINE_SERVER_LEGACY() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I154_IMMAGINE_SERVER_LEGACY", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I155_IMMAGINE_SERVER_AGGIORNABILE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I155_IMMAGINE_SERVER_AGGIORNABILE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I156_IMMAGINE_POSTAZIONE_CONTENITORE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I156_IMMAGINE_POSTAZIONE_CONTENITORE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I157_IMMAGINE_FLAG_POSTAZIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I157_IMMAGINE_FLAG_POSTAZIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I158_IMMAGINE_FLAG_POSTAZIONE_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I158_IMMAGINE_FLAG_POSTAZIONE_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I159_IMMAGINE_FLAG_HARDWARE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I159_IMMAGINE_FLAG_HARDWARE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I160_IMMAGINE_FLAG_HARDWARE_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I160_IMMAGINE_FLAG_HARDWARE_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I161_IMMAGINE_SERVIZIO_ENTERPRISE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I161_IMMAGINE_SERVIZIO_ENTERPRISE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I162_IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I162_IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I163_IMMAGINE_FLAG_SERVIZIO_ENTERPRISE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I163_IMMAGINE_FLAG_SERVIZIO_ENTERPRISE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I164_IMMAGINE_FLAG_SERVIZIO_ENTERPRISE_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I164_IMMAGINE_FLAG_SERVIZIO_ENTERPRISE_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I165_IMMAGINE_TRASFERIMENTI_POSTAZIONE_CONTENITORE_DA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I165_IMMAGINE_TRASFERIMENTI_POSTAZIONE_CONTENITORE_DA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I166_IMMAGINE_TRASFERIMENTI_POSTAZIONE_CONTENITORE_A() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I166_IMMAGINE_TRASFERIMENTI_POSTAZIONE_CONTENITORE_A", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I167_IMMAGINE_NESSUNA_IMMAGINE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I167_IMMAGINE_NESSUNA_IMMAGINE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I168_IMMAGINE_LOG_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I168_IMMAGINE_LOG_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I169_IMMAGINE_GRUPPO_SERVIZI() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I169_IMMAGINE_GRUPPO_SERVIZI", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I170_IMMAGINE_GRUPPO_SERVIZI_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I170_IMMAGINE_GRUPPO_SERVIZI_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I171_IMMAGINE_GRUPPO_OGGETTI() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I171_IMMAGINE_GRUPPO_OGGETTI", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I172_IMMAGINE_GRUPPO_OGGETTI_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I172_IMMAGINE_GRUPPO_OGGETTI_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I173_IMMAGINE_SCHEDA_DI_RETE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I173_IMMAGINE_SCHEDA_DI_RETE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I174_IMMAGINE_COMPUTER() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I174_IMMAGINE_COMPUTER", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I175_IMMAGINE_ICONA_SOFTWARE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I175_IMMAGINE_ICONA_SOFTWARE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I176_IMMAGINE_ICONA_SOFTWARE_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I176_IMMAGINE_ICONA_SOFTWARE_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I177_IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I177_IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I178_IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I178_IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_NON_AUTORIZZATO_ESPLICITA"& _ 
                        "MENTE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I179_IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_AUTORIZZATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I179_IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_AUTORIZZATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I180_IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_AUTORIZZATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I180_IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_AUTORIZZATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I181_IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_NON_AUTORIZZATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I181_IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_NON_AUTORIZZATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I182_IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_NON_AUTORIZZATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I182_IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_NON_AUTORIZZATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I183_IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_AUTORIZZATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I183_IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_AUTORIZZATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I184_IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_AUTORIZZATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I184_IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_AUTORIZZATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I185_IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_NON_AUTORIZZATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I185_IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_NON_AUTORIZZATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I186_IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_NON_AUTORIZZATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I186_IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_NON_AUTORIZZATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I187_IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I187_IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_NON_AUTORIZZATO_ESPLICITAMEN"& _ 
                        "TE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I188_IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I188_IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_NON_AUTORIZZATO_ESPLICITA"& _ 
                        "MENTE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I189_IMMAGINE_VUOTA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I189_IMMAGINE_VUOTA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I190_IMMAGINE_INGRESSO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I190_IMMAGINE_INGRESSO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I191_IMMAGINE_INGRESSO_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I191_IMMAGINE_INGRESSO_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I192_IMMAGINE_USCITA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I192_IMMAGINE_USCITA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I193_IMMAGINE_USCITA_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I193_IMMAGINE_USCITA_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I194_MASCHERA_AVVIATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I194_MASCHERA_AVVIATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I195_MASCHERA_ARRESTATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I195_MASCHERA_ARRESTATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I196_MASCHERA_ALLARME() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I196_MASCHERA_ALLARME", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I197_MASCHERA_ERRORE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I197_MASCHERA_ERRORE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I198_MASCHERA_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I198_MASCHERA_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I199_MASCHERA_INPAUSA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I199_MASCHERA_INPAUSA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I200_IMMAGINE_LISTA_APPROVAZIONI() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I200_IMMAGINE_LISTA_APPROVAZIONI", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I201_IMMAGINE_TIPO_PROBLEMA1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I201_IMMAGINE_TIPO_PROBLEMA1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I202_IMMAGINE_TIPO_PROBLEMA1_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I202_IMMAGINE_TIPO_PROBLEMA1_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I203_IMMAGINE_TIPO_PROBLEMA2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I203_IMMAGINE_TIPO_PROBLEMA2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I204_IMMAGINE_TIPO_PROBLEMA2_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I204_IMMAGINE_TIPO_PROBLEMA2_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I205_IMMAGINE_TIPO_PROBLEMA3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I205_IMMAGINE_TIPO_PROBLEMA3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I206_IMMAGINE_TIPO_PROBLEMA3_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I206_IMMAGINE_TIPO_PROBLEMA3_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I207_IMMAGINE_TIPO_GRUPPOSUPPORTO1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I207_IMMAGINE_TIPO_GRUPPOSUPPORTO1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I208_IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I208_IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I209_IMMAGINE_TIPO_GRUPPOSUPPORTO2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I209_IMMAGINE_TIPO_GRUPPOSUPPORTO2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I210_IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I210_IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I211_IMMAGINE_RUOLO_TECNICO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I211_IMMAGINE_RUOLO_TECNICO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I212_IMMAGINE_RUOLO_TECNICO_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I212_IMMAGINE_RUOLO_TECNICO_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I213_IMMAGINE_SERVIZIO_WINDOWS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I213_IMMAGINE_SERVIZIO_WINDOWS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I214_IMMAGINE_SERVIZIO_WINDOWS_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I214_IMMAGINE_SERVIZIO_WINDOWS_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I215_IMMAGINE_TIPO_SOLUZIONE1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I215_IMMAGINE_TIPO_SOLUZIONE1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I216_IMMAGINE_TIPO_SOLUZIONE1_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I216_IMMAGINE_TIPO_SOLUZIONE1_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I217_IMMAGINE_TIPO_SOLUZIONE2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I217_IMMAGINE_TIPO_SOLUZIONE2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I218_IMMAGINE_TIPO_SOLUZIONE2_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I218_IMMAGINE_TIPO_SOLUZIONE2_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I219_IMMAGINE_TIPO_SOLUZIONE3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I219_IMMAGINE_TIPO_SOLUZIONE3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I220_IMMAGINE_TIPO_SOLUZIONE3_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I220_IMMAGINE_TIPO_SOLUZIONE3_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I221_IMMAGINE_TIPO_PIANO_OPERATIVO1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I221_IMMAGINE_TIPO_PIANO_OPERATIVO1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I222_IMMAGINE_TIPO_PIANO_OPERATIVO1_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I222_IMMAGINE_TIPO_PIANO_OPERATIVO1_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I223_IMMAGINE_TIPO_PIANO_OPERATIVO2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I223_IMMAGINE_TIPO_PIANO_OPERATIVO2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I224_IMMAGINE_TIPO_PIANO_OPERATIVO2_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I224_IMMAGINE_TIPO_PIANO_OPERATIVO2_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I225_IMMAGINE_TIPO_PIANO_OPERATIVO3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I225_IMMAGINE_TIPO_PIANO_OPERATIVO3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I226_IMMAGINE_TIPO_PIANO_OPERATIVO3_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I226_IMMAGINE_TIPO_PIANO_OPERATIVO3_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I227_IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I227_IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I228_IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO_VIETATA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I228_IMMAGINE_BOZZA_TIPO_PIANO_OPERATIVO_VIETATA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I229_IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I229_IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I230_IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO_VIETATA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I230_IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO_VIETATA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I231_IMMAGINE_FRECCIA_ALTO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I231_IMMAGINE_FRECCIA_ALTO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I232_IMMAGINE_FRECCIA_DESTRA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I232_IMMAGINE_FRECCIA_DESTRA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I233_IMMAGINE_FRECCIA_BASSO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I233_IMMAGINE_FRECCIA_BASSO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I234_IMMAGINE_FRECCIA_SINISTRA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I234_IMMAGINE_FRECCIA_SINISTRA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I235_IMMAGINE_WORKINFO_GENERICA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I235_IMMAGINE_WORKINFO_GENERICA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I236_IMMAGINE_WORKINFO_APERTURA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I236_IMMAGINE_WORKINFO_APERTURA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I237_IMMAGINE_WORKINFO_ANNULLAMENTO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I237_IMMAGINE_WORKINFO_ANNULLAMENTO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I238_IMMAGINE_WORKINFO_ASSEGNAZIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I238_IMMAGINE_WORKINFO_ASSEGNAZIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I239_IMMAGINE_WORKINFO_RIASSEGNAZIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I239_IMMAGINE_WORKINFO_RIASSEGNAZIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I240_IMMAGINE_WORKINFO_SOSPENSIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I240_IMMAGINE_WORKINFO_SOSPENSIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I241_IMMAGINE_WORKINFO_RIATTIVAZIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I241_IMMAGINE_WORKINFO_RIATTIVAZIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I242_IMMAGINE_WORKINFO_CHIUSURA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I242_IMMAGINE_WORKINFO_CHIUSURA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I243_IMMAGINE_WORKINFO_RIAPERTURA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I243_IMMAGINE_WORKINFO_RIAPERTURA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I244_IMMAGINE_STAMPANTE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I244_IMMAGINE_STAMPANTE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I245_IMMAGINE_STAMPANTE_OFFLINE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I245_IMMAGINE_STAMPANTE_OFFLINE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I246_IMMAGINE_MODULO_STAMPA_GLOBALE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I246_IMMAGINE_MODULO_STAMPA_GLOBALE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I247_IMMAGINE_EVENTO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I247_IMMAGINE_EVENTO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I248_IMMAGINE_OGGETTO_HARDWARE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I248_IMMAGINE_OGGETTO_HARDWARE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I249_IMMAGINE_GRAFICO_VALUTAZIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I249_IMMAGINE_GRAFICO_VALUTAZIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I250_IMMAGINE_POSTA_INVIATA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I250_IMMAGINE_POSTA_INVIATA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I251_IMMAGINE_TIPO_CHIAMATA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I251_IMMAGINE_TIPO_CHIAMATA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I252_IMMAGINE_TIPO_CHIAMATA_VIETATO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I252_IMMAGINE_TIPO_CHIAMATA_VIETATO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I253_IMMAGINE_ORGANIZZAZIONE_SOLA_LETTURA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I253_IMMAGINE_ORGANIZZAZIONE_SOLA_LETTURA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I254_IMMAGINE_DISCO_FISICO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I254_IMMAGINE_DISCO_FISICO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I255_IMMAGINE_DISCO_LOGICO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I255_IMMAGINE_DISCO_LOGICO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I256_IMMAGINE_TICKET_PRENDI_IN_CARICO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I256_IMMAGINE_TICKET_PRENDI_IN_CARICO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I257_IMMAGINE_TICKET_RIASSEGNA_A_GRUPPO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I257_IMMAGINE_TICKET_RIASSEGNA_A_GRUPPO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I258_IMMAGINE_TICKET_RIASSEGNA_A_OPERATORE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I258_IMMAGINE_TICKET_RIASSEGNA_A_OPERATORE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I259_IMMAGINE_TICKET_AVVIA_LAVORAZIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I259_IMMAGINE_TICKET_AVVIA_LAVORAZIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I260_IMMAGINE_TICKET_ARRESTA_LAVORAZIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I260_IMMAGINE_TICKET_ARRESTA_LAVORAZIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I261_IMMAGINE_TICKET_APPROVA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I261_IMMAGINE_TICKET_APPROVA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I262_IMMAGINE_TICKET_DISAPPROVA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I262_IMMAGINE_TICKET_DISAPPROVA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I263_IMMAGINE_TICKET_SOSPENDI() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I263_IMMAGINE_TICKET_SOSPENDI", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I264_IMMAGINE_TICKET_CHIUDI() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I264_IMMAGINE_TICKET_CHIUDI", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I265_IMMAGINE_TICKET_RIAPRI() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I265_IMMAGINE_TICKET_RIAPRI", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I266_IMMAGINE_TICKET_VALUTA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I266_IMMAGINE_TICKET_VALUTA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I267_IMMAGINE_TICKET_ANNULLA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I267_IMMAGINE_TICKET_ANNULLA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I268_IMMAGINE_TICKET_RIPRISTINA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I268_IMMAGINE_TICKET_RIPRISTINA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I269_IMMAGINE_TICKET_ELIMINA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I269_IMMAGINE_TICKET_ELIMINA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I270_IMMAGINE_TICKET_AGGIUNGI_NOTA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I270_IMMAGINE_TICKET_AGGIUNGI_NOTA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I271_IMMAGINE_TICKET_RIMOZIONE_APPROVAZIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I271_IMMAGINE_TICKET_RIMOZIONE_APPROVAZIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property I272_IMMAGINE_TICKET_RIMOZIONE_DISAPPROVAZIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I272_IMMAGINE_TICKET_RIMOZIONE_DISAPPROVAZIONE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Il_sistema_ha_risposto_con_il_messaggio() As String
            Get
                Return ResourceManager.GetString("Il_sistema_ha_risposto_con_il_messaggio", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Modello_non_definito() As String
            Get
                Return ResourceManager.GetString("Modello_non_definito", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Produttore_non_definito() As String
            Get
                Return ResourceManager.GetString("Produttore_non_definito", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Tipo_non_definito() As String
            Get
                Return ResourceManager.GetString("Tipo_non_definito", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
