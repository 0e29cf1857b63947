Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''  Cerca una stringa localizzata simile a Gestisci.
        '''</summary>
        Friend ReadOnly Property Gestisci() As String
            Get
                Return ResourceManager.GetString("Gestisci", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Già installato.
        '''</summary>
        Friend ReadOnly Property Già_installato() As String
            Get
                Return ResourceManager.GetString("Già_installato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a giorni.
        '''</summary>
        Friend ReadOnly Property giorni() As String
            Get
                Return ResourceManager.GetString("giorni", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a giorno.
        '''</summary>
        Friend ReadOnly Property giorno() As String
            Get
                Return ResourceManager.GetString("giorno", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Gli elementi in attesa di approvazione sono stati eliminati correttamente.
        '''</summary>
        Friend ReadOnly Property Gli_elementi_in_attesa_di_approvazione_sono_stati_eliminati_correttamente() As String
            Get
                Return ResourceManager.GetString("Gli_elementi_in_attesa_di_approvazione_sono_stati_eliminati_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Globale.
        '''</summary>
        Friend ReadOnly Property Globale() As String
            Get
                Return ResourceManager.GetString("Globale", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Gradiente.
        '''</summary>
        Friend ReadOnly Property Gradiente() As String
            Get
                Return ResourceManager.GetString("Gradiente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Grafici.
        '''</summary>
        Friend ReadOnly Property Grafici() As String
            Get
                Return ResourceManager.GetString("Grafici", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Grafico.
        '''</summary>
        Friend ReadOnly Property Grafico() As String
            Get
                Return ResourceManager.GetString("Grafico", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Grassetto.
        '''</summary>
        Friend ReadOnly Property Grassetto() As String
            Get
                Return ResourceManager.GetString("Grassetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Gruppo di assistenza non definito.
        '''</summary>
        Friend ReadOnly Property Gruppo_di_assistenza_non_definito() As String
            Get
                Return ResourceManager.GetString("Gruppo_di_assistenza_non_definito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Gruppo di servizi.
        '''</summary>
        Friend ReadOnly Property Gruppo_di_servizi() As String
            Get
                Return ResourceManager.GetString("Gruppo_di_servizi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Gruppo di supporto.
        '''</summary>
        Friend ReadOnly Property Gruppo_di_supporto() As String
            Get
                Return ResourceManager.GetString("Gruppo_di_supporto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Gruppo di supporto predefinito.
        '''</summary>
        Friend ReadOnly Property Gruppo_di_supporto_predefinito() As String
            Get
                Return ResourceManager.GetString("Gruppo_di_supporto_predefinito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Gruppo supporto.
        '''</summary>
        Friend ReadOnly Property Gruppo_supporto() As String
            Get
                Return ResourceManager.GetString("Gruppo_supporto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Guasto.
        '''</summary>
        Friend ReadOnly Property Guasto() As String
            Get
                Return ResourceManager.GetString("Guasto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a GUID del client.
        '''</summary>
        Friend ReadOnly Property GUID_del_client() As String
            Get
                Return ResourceManager.GetString("GUID_del_client", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a GUID oggetto.
        '''</summary>
        Friend ReadOnly Property GUID_oggetto() As String
            Get
                Return ResourceManager.GetString("GUID_oggetto", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Guida.
        '''</summary>
        Friend ReadOnly Property Guida() As String
            Get
                Return ResourceManager.GetString("Guida", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Hardware.
        '''</summary>
        Friend ReadOnly Property Hardware() As String
            Get
                Return ResourceManager.GetString("Hardware", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Host.
        '''</summary>
        Friend ReadOnly Property Host() As String
            Get
                Return ResourceManager.GetString("Host", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a I criteri di protezione per gli assembly eseguiti sul computer locale sono
        '''troppo restrittivi. Aumentare i permessi per l&apos;applicazione e ritentare l&apos;operazione..
        '''</summary>
        Friend ReadOnly Property I_criteri_di_protezione_per_gli_assembly_eseguiti_sul_computer_locale_sono_troppo_restrittivi_Aumentare_i_permessi_per_l_applicazione_e_ritentare_l_operazione() As String
            Get
                Return ResourceManager.GetString("I_criteri_di_protezione_per_gli_assembly_eseguiti_sul_computer_locale_sono_troppo_restr" &
                        "ittivi_Aumentare_i_permessi_per_l_applicazione_e_ritentare_l_operazione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a I messaggi in uscita sono stati inviati.
        '''</summary>
        Friend ReadOnly Property I_messaggi_in_uscita_sono_stati_inviati() As String
            Get
                Return ResourceManager.GetString("I_messaggi_in_uscita_sono_stati_inviati", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a I messaggi inviati sono stati eliminati.
        '''</summary>
        Friend ReadOnly Property I_messaggi_inviati_sono_stati_eliminati() As String
            Get
                Return ResourceManager.GetString("I_messaggi_inviati_sono_stati_eliminati", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_AGGIORNA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_AGGIORNA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_ALLEGA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_ALLEGA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_ALLINEAMENTO_ORIZZONTALE_A_DESTRA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_ALLINEAMENTO_ORIZZONTALE_A_DESTRA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_ALLINEAMENTO_ORIZZONTALE_A_SINISTRA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_ALLINEAMENTO_ORIZZONTALE_A_SINISTRA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_ALLINEAMENTO_ORIZZONTALE_AL_CENTRO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_ALLINEAMENTO_ORIZZONTALE_AL_CENTRO", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_ALLINEAMENTO_VERTICALE_AL_CENTRO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_ALLINEAMENTO_VERTICALE_AL_CENTRO", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_ALLINEAMENTO_VERTICALE_IN_ALTO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_ALLINEAMENTO_VERTICALE_IN_ALTO", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_ALLINEAMENTO_VERTICALE_IN_BASSO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_ALLINEAMENTO_VERTICALE_IN_BASSO", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_APPROVA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_APPROVA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_CARTELLA_APERTA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_CARTELLA_APERTA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_CARTELLA_CHIUSA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_CARTELLA_CHIUSA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_CHECKED() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_CHECKED", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_COLONNE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_COLONNE", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_COLONNE_MOSTRA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_COLONNE_MOSTRA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_COLONNE_NASCONDI() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_COLONNE_NASCONDI", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_CONNESSIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_CONNESSIONE", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_CONTROLLI_GRAFICI_COLORE_SFONDO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_CONTROLLI_GRAFICI_COLORE_SFONDO", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_CONTROLLI_GRAFICI_COLORE_TESTO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_CONTROLLI_GRAFICI_COLORE_TESTO", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_CONTROLLI_GRAFICI_FONT_BOLD() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_CONTROLLI_GRAFICI_FONT_BOLD", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_CONTROLLI_GRAFICI_FONT_ITALIC() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_CONTROLLI_GRAFICI_FONT_ITALIC", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_CONTROLLI_GRAFICI_FONT_OUTLINE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_CONTROLLI_GRAFICI_FONT_OUTLINE", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_CONTROLLI_GRAFICI_FONT_UNDERLINE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_CONTROLLI_GRAFICI_FONT_UNDERLINE", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_CONTROLLO_REMOTO_DOS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_CONTROLLO_REMOTO_DOS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_CONTROLLO_REMOTO_HTTP() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_CONTROLLO_REMOTO_HTTP", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_CONTROLLO_REMOTO_HTTPS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_CONTROLLO_REMOTO_HTTPS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_DISAPPROVA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_DISAPPROVA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_ELIMINA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_ELIMINA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_ESEGUI_COME_AMMINISTRATORE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_ESEGUI_COME_AMMINISTRATORE", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_ESEGUI_COME_AMMINISTRATORE1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_ESEGUI_COME_AMMINISTRATORE1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_FILTRO_APPLICA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_FILTRO_APPLICA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_FILTRO_RIMUOVI() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_FILTRO_RIMUOVI", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_FINESTRE_AFFIANCA_ORIZZONTALMENTE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_FINESTRE_AFFIANCA_ORIZZONTALMENTE", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_FINESTRE_AFFIANCA_VERTICALMENTE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_FINESTRE_AFFIANCA_VERTICALMENTE", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_FINESTRE_DISPONI_A_CASCATA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_FINESTRE_DISPONI_A_CASCATA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_GUIDA_IN_LINEA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_GUIDA_IN_LINEA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_GUIDA_IN_LINEA_CERCA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_GUIDA_IN_LINEA_CERCA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_GUIDA_IN_LINEA_INDICE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_GUIDA_IN_LINEA_INDICE", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_GUIDA_IN_LINEA_SOMMARIO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_GUIDA_IN_LINEA_SOMMARIO", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_MENU_TABELLA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MENU_TABELLA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_MOSTRA_ANTEPRIMA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MOSTRA_ANTEPRIMA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_MOSTRA_GRAFICO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MOSTRA_GRAFICO", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_MOSTRA_STRUTTURA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_MOSTRA_STRUTTURA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_NUOVO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_NUOVO", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_OGGETTO_HARDWARE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_OGGETTO_HARDWARE", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_OPZIONI() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_OPZIONI", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_POSTAZIONE_DESTINAZIONE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_POSTAZIONE_DESTINAZIONE", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_POSTAZIONE_PROVENIENZA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_POSTAZIONE_PROVENIENZA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_PROPRIETA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_PROPRIETA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_SALVA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_SALVA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_SCARICO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_SCARICO", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_TROVA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_TROVA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_UNCHECKED() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_UNCHECKED", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ICONA_USCITA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICONA_USCITA", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Identificativo mancante per eseguire la connessione.
        '''</summary>
        Friend ReadOnly Property Identificativo_mancante_per_eseguire_la_connessione() As String
            Get
                Return ResourceManager.GetString("Identificativo_mancante_per_eseguire_la_connessione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Ignora.
        '''</summary>
        Friend ReadOnly Property Ignora() As String
            Get
                Return ResourceManager.GetString("Ignora", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il campo &quot;Data documento&quot; non contiene una data valida. La ricerca sarà effettuata non tenendo conto del valore inserito..
        '''</summary>
        Friend ReadOnly Property Il_campo_Data_documento_non_contiene_una_data_valida_La_ricerca_sarà_effettuata_non_tenendo_conto_del_valore_inserito() As String
            Get
                Return ResourceManager.GetString("Il_campo_Data_documento_non_contiene_una_data_valida_La_ricerca_sarà_effettuata_non_te" &
                        "nendo_conto_del_valore_inserito", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il caricamento dei dati è terminato a causa di un errore.
        '''</summary>
        Friend ReadOnly Property Il_caricamento_dei_dati_è_terminato_a_causa_di_un_errore() As String
            Get
                Return ResourceManager.GetString("Il_caricamento_dei_dati_è_terminato_a_causa_di_un_errore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_caricamento_dei_dati_è_terminato_Numero_di_oggetti_creati_o_aggiornati() As String
            Get
                Return ResourceManager.GetString("Il_caricamento_dei_dati_è_terminato_Numero_di_oggetti_creati_o_aggiornati", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il componente è stato eliminato.
        '''</summary>
        Friend ReadOnly Property Il_componente_è_stato_eliminato() As String
            Get
                Return ResourceManager.GetString("Il_componente_è_stato_eliminato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il connettore non risulta installato.
        '''</summary>
        Friend ReadOnly Property Il_connettore_non_risulta_installato() As String
            Get
                Return ResourceManager.GetString("Il_connettore_non_risulta_installato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il contenuto statico non è abilitato su Microsoft Information Server installato sul computer corrente.
        '''</summary>
        Friend ReadOnly Property Il_contenuto_statico_non_è_abilitato_su_Microsoft_Information_Server_installato_sul_computer_corrente() As String
            Get
                Return ResourceManager.GetString("Il_contenuto_statico_non_è_abilitato_su_Microsoft_Information_Server_installato_sul_co" &
                        "mputer_corrente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il contratto selezionato sarà eliminato.
        '''</summary>
        Friend ReadOnly Property Il_contratto_selezionato_sarà_eliminato() As String
            Get
                Return ResourceManager.GetString("Il_contratto_selezionato_sarà_eliminato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il contratto specificato non esiste.
        '''</summary>
        Friend ReadOnly Property Il_contratto_specificato_non_esiste() As String
            Get
                Return ResourceManager.GetString("Il_contratto_specificato_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il controllo non è stato ancora configurato.
        '''</summary>
        Friend ReadOnly Property Il_controllo_non_è_stato_ancora_configurato() As String
            Get
                Return ResourceManager.GetString("Il_controllo_non_è_stato_ancora_configurato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il database puntato dall&apos;oggetto sembra non esistere o non essere un database di LanleRix..
        '''</summary>
        Friend ReadOnly Property Il_database_puntato_dall_oggetto_sembra_non_esistere_o_non_essere_un_database_di_LanleRix() As String
            Get
                Return ResourceManager.GetString("Il_database_puntato_dall_oggetto_sembra_non_esistere_o_non_essere_un_database_di_LanleRix", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il file di importazione deve essere nel formato TSV, con le colonne ordinate come riportato nella documentazione allegata. Consultare la guida prima per comprendere tutte le implicazioni di una importazione massiva di dati dentro LanleRix. Vuoi procedere?.
        '''</summary>
        Friend ReadOnly Property Il_file_di_importazione_deve_essere_nel_formato_TSV_con_le_colonne_ordinate_come_riportato_nella_documentazione_allegata_Consultare_la_guida_prima_per_comprendere_tutte_le_implicazioni_di_una_importazione_massiva_di_dati_dentro_LanleRix_Vuoi_procedere() As String
            Get
                Return ResourceManager.GetString("Il_file_di_importazione_deve_essere_nel_formato_TSV_con_le_colonne_ordinate_come_riport" &
                        "ato_nella_documentazione_allegata_Consultare_la_guida_prima_per_comprendere_tut" &
                        "te_le_implicazioni_di_una_importazione_massiva_di_dati_dentro_LanleRix_Vuoi_procede" &
                        "re", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il file è stato salvato correttamente.
        '''</summary>
        Friend ReadOnly Property Il_file_è_stato_salvato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_file_è_stato_salvato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il file non è leggibile da questa versione di LanleRix Console. Per leggere questo file occorre una versione di LanleRix Console più recente..
        '''</summary>
        Friend ReadOnly Property Il_file_non_è_leggibile_da_questa_versione_di_LanleRix_Console_Per_leggere_questo_file_occorre_una_versione_di_LanleRix_Console_più_recente() As String
            Get
                Return ResourceManager.GetString("Il_file_non_è_leggibile_da_questa_versione_di_LanleRix_Console_Per_leggere_questo_file_occ" &
                        "orre_una_versione_di_LanleRix_Console_più_recente", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Il_file_oggetto_non_può_essere_aperto_perché_richiede_un_database_con_versione_maggiore_o_uguale_alla_versione() As String
            Get
                Return ResourceManager.GetString("Il_file_oggetto_non_può_essere_aperto_perché_richiede_un_database_con_versione_maggiore" &
                        "_o_uguale_alla_versione", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il form corrente già impegnato nel caricamento di una query. Se si desidera caricare un altra query occorre prima interrompere il caricamento corrente, chiudendo il form.
        '''</summary>
        Friend ReadOnly Property Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form() As String
            Get
                Return ResourceManager.GetString("Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_" &
                        "altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_for" &
                        "m", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il fornitore selezionato sarà eliminato.
        '''</summary>
        Friend ReadOnly Property Il_fornitore_selezionato_sarà_eliminato() As String
            Get
                Return ResourceManager.GetString("Il_fornitore_selezionato_sarà_eliminato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il fornitore specificato non esiste.
        '''</summary>
        Friend ReadOnly Property Il_fornitore_specificato_non_esiste() As String
            Get
                Return ResourceManager.GetString("Il_fornitore_specificato_non_esiste", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il layout è stato correttamente eliminato.
        '''</summary>
        Friend ReadOnly Property Il_layout_è_stato_correttamente_eliminato() As String
            Get
                Return ResourceManager.GetString("Il_layout_è_stato_correttamente_eliminato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il layout specificato è stato salvato.
        '''</summary>
        Friend ReadOnly Property Il_layout_specificato_è_stato_salvato() As String
            Get
                Return ResourceManager.GetString("Il_layout_specificato_è_stato_salvato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il layout specificato esiste già. Vuoi sovrascriverlo?.
        '''</summary>
        Friend ReadOnly Property Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo() As String
            Get
                Return ResourceManager.GetString("Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il log del connettore è stato cancellato correttamente.
        '''</summary>
        Friend ReadOnly Property Il_log_del_connettore_è_stato_cancellato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_log_del_connettore_è_stato_cancellato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il log è stato cancellato.
        '''</summary>
        Friend ReadOnly Property Il_log_è_stato_cancellato() As String
            Get
                Return ResourceManager.GetString("Il_log_è_stato_cancellato", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il modello è stato eliminato correttamente.
        '''</summary>
        Friend ReadOnly Property Il_modello_è_stato_eliminato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_modello_è_stato_eliminato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il modello è stato salvato correttamente.
        '''</summary>
        Friend ReadOnly Property Il_modello_è_stato_salvato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_modello_è_stato_salvato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il modulo di compatibilità con IIS 6 e la &quot;metabase&quot; IIS non è abilitato su Microsoft Information Server installato sul computer corrente.
        '''</summary>
        Friend ReadOnly Property Il_modulo_di_compatibilità_con_IIS_6_e_la_metabase_IIS_non_è_abilitato_su_Microsoft_Information_Server_installato_sul_computer_corrente() As String
            Get
                Return ResourceManager.GetString("Il_modulo_di_compatibilità_con_IIS_6_e_la_metabase_IIS_non_è_abilitato_su_Microsoft_In" &
                        "formation_Server_installato_sul_computer_corrente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il modulo selezionato non contiene pagine.
        '''</summary>
        Friend ReadOnly Property Il_modulo_selezionato_non_contiene_pagine() As String
            Get
                Return ResourceManager.GetString("Il_modulo_selezionato_non_contiene_pagine", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il modulo specificato non è stato trovato nel database.
        '''</summary>
        Friend ReadOnly Property Il_modulo_specificato_non_è_stato_trovato_nel_database() As String
            Get
                Return ResourceManager.GetString("Il_modulo_specificato_non_è_stato_trovato_nel_database", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il nome inserito non può essere utilizzato come nome layout.
        '''</summary>
        Friend ReadOnly Property Il_nome_inserito_non_può_essere_utilizzato_come_nome_layout() As String
            Get
                Return ResourceManager.GetString("Il_nome_inserito_non_può_essere_utilizzato_come_nome_layout", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il Nome NetBIOS dell&apos;oggetto che si sta cercando di inserire è già assegnato ad almeno un altro oggetto. È possibile visualizzare questi altri oggetti effettuando una ricerca per Nome NetBIOS dal menù principale. Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Il_Nome_NetBIOS_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_Nome_NetBIOS_dal_menù_principale_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Il_Nome_NetBIOS_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno" &
                        "_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una" &
                        "_ricerca_per_Nome_NetBIOS_dal_menù_principale_Vuoi_proseguire", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il numero massimo di query personalizzate che LanleRix Console può caricare è stato raggiunto.
        '''</summary>
        Friend ReadOnly Property Il_numero_massimo_di_query_personalizzate_che_LanleRix_Console_può_caricare_è_stato_raggiunto() As String
            Get
                Return ResourceManager.GetString("Il_numero_massimo_di_query_personalizzate_che_LanleRix_Console_può_caricare_è_stato_raggiun" &
                        "to", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il numero matricola dell&apos;oggetto che si sta cercando di inserire è già assegnato ad almeno un altro oggetto. È possibile visualizzare questi altri oggetti effettuando una ricerca per matricola dal menù principale. Vuoi proseguire?.
        '''</summary>
        Friend ReadOnly Property Il_numero_matricola_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_matricola_dal_menù_principale_Vuoi_proseguire() As String
            Get
                Return ResourceManager.GetString("Il_numero_matricola_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_alm" &
                        "eno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_u" &
                        "na_ricerca_per_matricola_dal_menù_principale_Vuoi_proseguire", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il pacchetto è stato scaricato correttamente.
        '''</summary>
        Friend ReadOnly Property Il_pacchetto_è_stato_scaricato_correttamente() As String
            Get
                Return ResourceManager.GetString("Il_pacchetto_è_stato_scaricato_correttamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il pacchetto non è stato scaricato completamente.
        '''</summary>
        Friend ReadOnly Property Il_pacchetto_non_è_stato_scaricato_completamente() As String
            Get
                Return ResourceManager.GetString("Il_pacchetto_non_è_stato_scaricato_completamente", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Cerca una stringa localizzata simile a Il parametro necessario &quot;ID&quot; non è stato specificato né nella stringa &quot;Parametri&quot; né nella stringa &quot;Parametri SendKeys&quot;. .
        '''</summary>
        Friend ReadOnly Property Il_parametro_necessario_ID_non_è_stato_specificato_né_nella_stringa_Parametri_né_nella_stringa_Parametri_SendKeys() As String
            Get
                Return ResourceManager.GetString("Il_parametro_necessario_ID_non_è_stato_specificato_né_nella_stringa_Parametri_né_nella_" &
                        "stringa_Parametri_SendKeys", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
