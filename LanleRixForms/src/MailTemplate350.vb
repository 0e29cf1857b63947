Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

''' <summary>
''' User control that edits one mail template, identified by event type, send type, object type and
''' the organization, supplier and contract SIDs. The host binds it with CaricaDati, tracks unsaved
''' changes through ValoriModificati and ValoriSalvati, and writes with Modifica or SalvaCome.
''' </summary>
Public Class MailTemplate350

    '****************************************************************************************************************************
    '                                                                                                                           *
    '                                             VARIABILI DEL CONTROLLO                                                      *
    '                                                                                                                           *
    '****************************************************************************************************************************
#Region "VARIABILI DEL CONTROLLO"

    'FLAG CHE SEGNALA SE IL CONTROLLO È INIZIALIZZATO. 
    '   il controllo viene inizializzato una sola volta, al primo caricamento dei dati.
    Private SwControlloInizializzato_internal As Boolean = False

    'FLAG CHE INDICA SE IL CONTROLLO È IN FASE DI CARICAMENTO.
    '   se il controllo è in caricamento, viene disattivato l'inoltro degli eventi relativi
    '   ai valori modificati
    Private SwControlloInCaricamento_internal As Boolean = False

    'DATI DI CONNESSIONE AL SERVER
    '   nome del server attualmente in uso (se non inizializzato è vuoto)
    Private NomeServer_internal As String = ""

    '   nome del database attualmente in uso (se non inizializzato è vuoto)
    Private NomeDatabase_internal As String = ""

    '   tempo di timeout delle procedure di database
    Private ConnectionTimeOut_internal As Int16 = 0

    'DATI RELATIVI AL TEMPLATE IN MODIFICA
    '   tipo dell'evento in codifica
    Private TipoEventoCorrente_internal As MailTipoEvento = LanleRix.StoredProcedures.MailTipoEvento.ASSET_INSERIMENTO_OGGETTO_HARDWARE

    '   tipo dell'invio in codfica
    Private TipoInvioCorrente_internal As MailTipoInvio = LanleRix.StoredProcedures.MailTipoInvio.INVIO_PERSONALIZZATO

    '   tipo dell'oggetto da codificare
    Private TipoOggettoCorrente_internal As TipoOggettoChiamata = LanleRix.StoredProcedures.TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO

    '   organizzazione in cui sarà inviato il messaggio
    Private SIDOrganizzazioneCorrente_internal As System.Guid = ModuloFunzioni.GUID_NULLO

    '   fornitore in cui sarà inviato il messaggio
    Private SIDFornitoreCorrente_internal As System.Guid = ModuloFunzioni.GUID_NULLO

    '   contratto interessato nel messaggio
    Private SIDContrattoCorrente_internal As System.Guid = ModuloFunzioni.GUID_NULLO

    'FLAG CHE SEGNALA SE IL TEMPLATE È SOVRASCRITTO DA UN LIVELLO SUPERIORE
    '   se il template corrente è sovrascritto da un livello superiore, il controllo deve visualizzare
    '   un avviso ed impedire la modifica (i comandi vengono spenti).
    Private SwTemplateSovrascritto_internal As Boolean = False

    '   tipo della configurazione attuale del servizio
    Private TipoConfigurazioneReale_internal As ConfigurazioneLanleRix

    '   tipo della configurazione emulata del servizio
    Private TipoConfigurazioneEmulata_internal As ConfigurazioneLanleRix

    '   classe principale di StoredProcedures
    Private LogiXSP_internal As SP

    '   classe globalizzata delle costanti dei token
    Private LogiXSP_MailTokenP35_Globalizzati_internal As MailToken35_Globalizzati

    '   classe globalizzata delle icone degli alert e dei ticket
    Private Icone_internal As Icone

    'CONTROLLO CORRENTEMENTE IN FOCUS
    '   indica il controllo che è stato selezionato dall'utente 
    Private TextBoxConFocus_internal As System.Windows.Forms.TextBox

#End Region 'VARIABILI DEL CONTROLLO

    '****************************************************************************************************************************
    '                                                                                                                           *
    '                                             EVENTI GLOBALI DEL CONTROLLO                                                  *
    '                                                                                                                           *
    '****************************************************************************************************************************

#Region "EVENTI GLOBALI DEL CONTROLLO"

    'EVENTO CHE SEGNALA CHE I DATI DEL CONTROLLO SONO STATI MODIFICATI
    '   lanciato quando cambiano i valori all'interno del controllo
    Public Event ValoriModificati()

    'EVENTO CHE SEGNALA CHE I DATI DEL CONTROLLO SONO STATI SALVATI
    '   lanciato quando i dati sono stati caricati o salvati
    Public Event ValoriSalvati()

#End Region 'EVENTI GLOBALI DEL CONTROLLO

    '****************************************************************************************************************************
    '                                                                                                                           *
    '                                             METODI DI INIZIALIZZAZIONE DEL CONTROLLO                                      *
    '                                                                                                                           *
    '****************************************************************************************************************************

#Region "METODI DI INIZIALIZZAZIONE DEL CONTROLLO"

    'EVENTO: CARICAMENTO DEL CONTROLLO
    '   esegue la globalizzazione ed una serie di inizializzazioni estetiche
    Private Sub MailForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'inizializza la gloalizzazione dei controlli
        GlobalizzaControlli()

        'CONFIGURAZIONE ESTETICA DEL CONTROLLO
        '   rende trasparente il colore di sfondo (eredita quello del contenitore)
        CheckBoxOpzioniSwDisattivato.BackColor = System.Drawing.Color.Transparent
        ' The designer paints these labels and check boxes with a solid colour. They are set
        ' transparent at run time so they show the container background instead.
        CheckBoxOpzioniSwSovrascriviInferiori.BackColor = System.Drawing.Color.Transparent
        CheckBoxOpzioniSwNonInviare.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneTipoEvento.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneTipoOggetto.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneTipoInvio.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneOrganizzazione.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneFornitore.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneContratto.BackColor = System.Drawing.Color.Transparent
        LabelFormatoData.BackColor = System.Drawing.Color.Transparent
        LabelFormatoNumerico.BackColor = System.Drawing.Color.Transparent

        'CONFIGURAZIONE DEL TABINDEX DEI COMPONENTI 
        '   il tabindex è editato nella seguente maniera
        Dim TabIndex As Int32 = 0

        ' Tab order is rebuilt here, whatever the designer holds. Counting from 0 gives
        ' Disattivato 0, SovrascriviInferiori 1, NonInviare 2, TipoMessaggio 3, Ambito 4, Corpo 5,
        ' FormatoData 6 and FormatoNumerico 7. A control inserted in the middle shifts every later
        ' index by one.
        CheckBoxOpzioniSwDisattivato.TabIndex = TabIndex
        TabIndex += 1
        CheckBoxOpzioniSwSovrascriviInferiori.TabIndex = TabIndex
        TabIndex += 1
        CheckBoxOpzioniSwNonInviare.TabIndex = TabIndex
        TabIndex += 1
        GroupBoxTipoMessaggio.TabIndex = TabIndex
        TabIndex += 1
        GroupBoxAmbito.TabIndex = TabIndex
        TabIndex += 1
        GroupBoxCorpo.TabIndex = TabIndex
        TabIndex += 1

        TextBoxFormatoData.TabIndex = TabIndex
        TabIndex += 1
        ' Numeric format is the last stop in the tab order, after the date format.
        TextBoxFormatoNumerico.TabIndex = TabIndex
    End Sub

    'METODO: GLOBALIZZA TUTTI I CONTROLLI
    '   chiamato nel metodo Load() sostituisce i testi impostati nel designer
    '   con quelli globalizzati
    Public Sub GlobalizzaControlli()

        '   FLAG RENTADOR del template
        CheckBoxOpzioniSwDisattivato.Text = My.Resources.Disattivato     'Disattivato
        ' Every caption set here overwrites the designer text. Calling GlobalizzaControlli again
        ' simply reapplies the resource strings.
        CheckBoxOpzioniSwSovrascriviInferiori.Text = My.Resources.Sovrascrivi_i_livelli_inferiori     'Sovrascrivi i livelli inferiori
        CheckBoxOpzioniSwNonInviare.Text = My.Resources.Non_inviare_questo_messaggio       'Non inviare questo messaggio

        '   AVVISO DI SOVRASCRITTURA
        LabelAvvisoSovrascrittura.Text = My.Resources.Questo_template_è_sovrascritto_da_un_livello_superiore    'Questo template è sovrascritto da un livello superiore

        '  GROUP BOX TIPO MESSAGGIO
        GroupBoxTipoMessaggio.Text = My.Resources.Tipo_messaggio    'Tipo messaggio

        '   informazioni sul tipo evento, tipo oggetto e tipo invio
        LabelDescrizioneTipoEvento.Text = My.Resources.Tipo_evento  'Tipo evento
        LabelDescrizioneTipoOggetto.Text = My.Resources.Tipo_oggetto    'Tipo oggetto
        LabelDescrizioneTipoInvio.Text = My.Resources.Tipo_invio    'Tipo invio

        '   GROUP BOX AMBITO
        GroupBoxAmbito.Text = My.Resources.Ambito    'Ambito

        '   informazioni su organizzazione, fornitore e contratto
        LabelDescrizioneOrganizzazione.Text = My.Resources.Organizzazione   'Organizzazione
        LabelDescrizioneFornitore.Text = My.Resources.Fornitore 'Fornitore
        LabelDescrizioneContratto.Text = My.Resources.Contratto 'Contratto

        'FORMATI DATA E NUMERI
        LabelFormatoData.Text = My.Resources.Formato_data   'Formato data
        ' The value labels filled by the Carica* methods are not touched here. They keep the
        ' designer placeholder until CaricaDati runs.
        LabelFormatoNumerico.Text = My.Resources.Formato_numerico    'Formato numerico
    End Sub

    'METODO: INIZIALIZZA IL CONTROLLO
    '   verifica se il controllo è già inizzializzato e lo inizializza se necessario
    '   MODIFICA 23/06/11: le variabili di connessione sono automatizzate
    '   MODIFICA 28/02/14: inserita l'impostazione del TimeOut di connessione normale
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)

        'verifica se il modulo è già inizializzato
        If SwControlloInizializzato_internal Then
            'già inizializzato
            Return
        End If

        'il modulo non è inizializzato
        '   ne segnala lo stato
        SwControlloInizializzato_internal = True

        'apre il modulo
        NomeServer_internal = NomeServer
        ' Connection data are stored only on the first call. Later CaricaDati calls that pass
        ' another server, database or timeout keep these first values for every lookup and save.
        ' The SP object is also built only once, with the first timeout.
        NomeDatabase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut

        'inizializza il modulo StoredProcedures
        LogiXSP_internal = New SP(ConnectionTimeOut)

        'inizializza la classe globalizzata ed interna dei token
        LogiXSP_MailTokenP35_Globalizzati_internal = New MailToken35_Globalizzati

        'inizializza la classe delle icone
        Icone_internal = New Icone

        Return
    End Sub

    'METODO: CARICA NEL CONTROLLO I DATI DA VISUALIZZARE (DELLA SESSIONE DI MODIFICA)
    '   carica nel controllo tutti i dati relativi al template passato come parametro
    '   MODIFICA 23/06/11: le variabili di connessione sono automatizzate
    '   MODIFICA 28/02/14: inserita l'impostazione del TimeOut di connessione normale
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal TipoEvento As MailTipoEvento, ByVal TipoInvio As MailTipoInvio, ByVal TipoOggetto As TipoOggettoChiamata, ByVal SIDOrganizzazione As System.Guid, ByVal SIDFornitore As System.Guid, ByVal SIDContratto As System.Guid)

        'se la classe non è inizializzata, la inizializza
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        'segnala che la classe è in caricamento
        SwControlloInCaricamento_internal = True

        'inserisce i valori relativi al modello attuale
        TipoEventoCorrente_internal = TipoEvento
        ' From here to the end of CaricaDati the loading flag is set. The TextChanged and
        ' CheckedChanged handlers therefore raise nothing, and the host sees only ValoriSalvati.
        TipoInvioCorrente_internal = TipoInvio
        TipoOggettoCorrente_internal = TipoOggetto
        ' These six fields form the key of the template. CaricaDatiPerModifica, Modifica and
        ' SalvaCome all read them, so they must be set before the load below.
        SIDOrganizzazioneCorrente_internal = SIDOrganizzazione
        SIDContrattoCorrente_internal = SIDContratto
        SIDFornitoreCorrente_internal = SIDFornitore

        'legge la configurazione del servizio
        LogiXSP_internal.SPLeggiConfigurazione(NomeServer, NomeDatabase, TipoConfigurazioneReale_internal, TipoConfigurazioneEmulata_internal)

        'carica i dati relativi alla modifica
        CaricaDatiPerModifica()

        'lancia l'evento di salvataggio per segnalare che i dati sono stati caricati
        RaiseEvent ValoriSalvati()

        'segnala internamente che il codice ha finito di caricare
        SwControlloInCaricamento_internal = False

    End Sub

    'METODO: CARICA NEL CONTROLLO I DATI DA VISUALIZZARE (DELLA SESSIONE DI MODIFICA)
    '   carica nel controllo tutti i dati relativi al template attualmente in modifica
    '   questo codice viene chiamato nuovamente ogni volta che viene modificata la gerarchia (es. scelto nuovo contratto)
    '   MODIFICA 20/01/14: inserita in questo codice la lettura e l'impostazione del formato data e numerico
    Private Sub CaricaDatiPerModifica()
        ' The locals start empty or False. They are passed to LeggiValoriTemplate and copied into
        ' the controls only when it reports that the template exists.
        Dim SwTemplateDisattivato As Boolean = False
        Dim SwTemplateSovrascrivePadri As Boolean = False
        Dim SwNonInviare As Boolean = False
        Dim SwInviaComeHTML As Boolean = False
        Dim IndirizzoTO As String = ""
        Dim IndirizzoCC As String = ""
        Dim IndirizzoCCN As String = ""
        Dim OggettoMessaggio As String = ""
        Dim CorpoMessaggio As String = ""
        Dim FormatoNumerico As String = ""
        Dim FormatoData As String = ""

        'carica i valori del tipo evento, tipo oggetto, tipo invio ecc...
        CaricaTipoEvento()
        ' The type and scope labels are filled before the template read. They show the current key
        ' even when no template exists at this level.
        CaricaTipoInvio()
        CaricaTipoOggetto()
        CaricaOrganizzazione()
        CaricaFornitore()
        CaricaContratto()

        'legge i dati del template corrente
        If ModuloFunzioni.LeggiValoriTemplate(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, _
            TipoEventoCorrente_internal, _
            TipoInvioCorrente_internal, _
            TipoOggettoCorrente_internal, _
            SIDOrganizzazioneCorrente_internal, _
            SIDFornitoreCorrente_internal, _
            SIDContrattoCorrente_internal, SwTemplateDisattivato, SwTemplateSovrascritto_internal, SwTemplateSovrascrivePadri, SwNonInviare, SwInviaComeHTML, IndirizzoTO, IndirizzoCC, IndirizzoCCN, OggettoMessaggio, CorpoMessaggio, FormatoNumerico, FormatoData) Then

            'imposta i flag rentador del pannello
            CheckBoxOpzioniSwDisattivato.Checked = SwTemplateDisattivato
            ' The check boxes are set before AnalizzaDisattivazioneControlli, because that method
            ' decides what to enable from their Checked state. During CaricaDati the
            ' CheckedChanged handlers return early, so the explicit call below is the only one
            ' that runs. When this method is reached from SalvaCome the loading flag is off, so
            ' these assignments also raise ValoriModificati.
            CheckBoxOpzioniSwSovrascriviInferiori.Checked = SwTemplateSovrascrivePadri
            CheckBoxOpzioniSwNonInviare.Checked = SwNonInviare

            'in base ai flag abilita o disabilita la modifica dei controlli
            ControlloCorpoMail.Enabled = True
            AnalizzaDisattivazioneControlli()

            'carica i dati del messaggio nel controllo del corpo della mail
            ControlloCorpoMail.CaricaDatiIniziali(TipoEventoCorrente_internal, TipoOggettoCorrente_internal, TipoInvioCorrente_internal, IndirizzoTO, IndirizzoCC, IndirizzoCCN, OggettoMessaggio, CorpoMessaggio, SwInviaComeHTML, False)

            'imposta i dati del formato numerico e data che sono stati letti nel database
            TextBoxFormatoNumerico.Text = FormatoNumerico
            ' The format boxes are filled last. Under CaricaDati their TextChanged events are
            ' ignored; from SalvaCome they raise ValoriModificati before SalvaCome raises
            ' ValoriSalvati.
            TextBoxFormatoData.Text = FormatoData


        Else
            'IL TEMPLATE NON ESISTE AL LIVELLO ATTUALE 
            'azzera e disattiva le opzioni
            CheckBoxOpzioniSwDisattivato.Checked = False
            ' With the check boxes disabled the user cannot change this state. Only a later
            ' successful read, which goes through AnalizzaDisattivazioneControlli, enables them
            ' again.
            CheckBoxOpzioniSwDisattivato.Enabled = False
            CheckBoxOpzioniSwSovrascriviInferiori.Checked = False     'non c'è l'opzione precedentemente settata nel database
            CheckBoxOpzioniSwSovrascriviInferiori.Enabled = False
            CheckBoxOpzioniSwNonInviare.Checked = False    'non c'è l'opzione precedentemente settata nel database
            CheckBoxOpzioniSwNonInviare.Enabled = False

            'il template non esiste e non può essere modificato: il corpo del messaggio viene svuotato e disattivato
            ControlloCorpoMail.CaricaDatiIniziali(LanleRix.StoredProcedures.MailTipoEvento.ASSET_INSERIMENTO_OGGETTO_HARDWARE, LanleRix.StoredProcedures.TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO, LanleRix.StoredProcedures.MailTipoInvio.INVIO_PERSONALIZZATO, "", "", "", "", "", False, False)
            ' The body is cleared with the same default event, object and send types that the
            ' fields start with. It is then disabled so no text can be entered for a template that
            ' is missing at this level.
            ControlloCorpoMail.Enabled = False

            'ripulisce i controlli del formato numerico e data
            TextBoxFormatoNumerico.Text = ""
            TextBoxFormatoNumerico.Enabled = False
            TextBoxFormatoData.Text = ""
            TextBoxFormatoData.Enabled = False

        End If

    End Sub

    'SOTTO-SUB: IMPOSTA IL FOCUS INIZIALE
    '   imposta il focus al controllo che è la prima parte che interessa all'utente quando visualizza questo pannello
    Public Sub SetFocusIniziale()
        ' Focus goes to the date format box even though it is seventh in tab order. If that box is
        ' disabled, Focus returns False and the focus does not move.
        TextBoxFormatoData.Focus()
    End Sub

    'METODO: RECUPERA IL NOME DEL TIPO EVENTO DEL MODELLO ATTUALE
    '   determina il nome del tipo di evento in uso dal modello attualmente
    '   caricato ed archiviato nel campo TipoEventoCorrente_internal, e lo visualizza 
    '   nella relativa Label
    Private Sub CaricaTipoEvento()
        ' There is no Case Else. An event type not listed leaves the label unchanged, showing
        ' either the previous template's text or the designer placeholder.
        Select Case TipoEventoCorrente_internal
            Case MailTipoEvento.ASSET_INSERIMENTO_OGGETTO_HARDWARE
                ' The label is the group name followed by the lowercased event name in brackets.
                ' For example, resources "Ticket di supporto" and "Apertura" give "Ticket di
                ' supporto (apertura)". ToLower uses the current culture.
                LabelTipoEvento.Text = My.Resources.Gestione_asset & " (" & My.Resources.Nuovo_oggetto_hardware.ToLower & ")"    'Gestione asset (Nuovo oggetto hardware)
            Case MailTipoEvento.ASSET_INSERIMENTO_POSTAZIONE
                LabelTipoEvento.Text = My.Resources.Gestione_asset & " (" & My.Resources.Nuova_postazione.ToLower & ")"   'Gestione asset (Nuova postazione)
            Case MailTipoEvento.TICKET_APERTURA
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Apertura.ToLower & ")"    'Ticket di supporto (Apertura)
            Case MailTipoEvento.TICKET_MODIFICA
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Modifica.ToLower & ")"     'Ticket di supporto (Modifica)
            Case MailTipoEvento.TICKET_MODIFICA_TIPO_PROBLEMA
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Modifica_del_tipo_di_problema.ToLower & ")"   'Ticket di supporto (Modifica del tipo di problema)
            Case MailTipoEvento.TICKET_MODIFICA_OGGETTO
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Modifica_dell_oggetto.ToLower & ")"   'Ticket di supporto (Modifica dell'oggetto)
            Case MailTipoEvento.TICKET_MODIFICA_FORNITORE_O_CONTRATTO
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Modifica_del_fornitore_o_del_contratto.ToLower & ")"   'Ticket di supporto (Modifica del fornitore o del contratto)
            Case MailTipoEvento.TICKET_APPROVAZIONE
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Approvazione.ToLower & ")"    'Ticket di supporto (Approvazione)
            Case MailTipoEvento.TICKET_DISAPPROVAZIONE_E_CHIUSURA
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Disapprovazione_e_chiusura.ToLower & ")"    'Ticket di supporto (Disapprovazione e chiusura)
            Case MailTipoEvento.TICKET_RIMOZIONE_APPROVAZIONE
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Rimozione_approvazione.ToLower & ")"    'Ticket di supporto (Rimozione approvazione)
            Case MailTipoEvento.TICKET_RIMOZIONE_DISAPPROVAZIONE_E_RIAPERTURA
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Rimozione_della_disapprovazione_e_riapertura.ToLower & ")"    'Ticket di supporto (Rimozione della disapprovazione e riapertura)
            Case MailTipoEvento.TICKET_RIASSEGNAZIONE_A_GRUPPO_SUPPORTO
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Riassegnazione_a_gruppo_di_supporto.ToLower & ")"    'Ticket di supporto (Riassegnazione a gruppo di supporto)
            Case MailTipoEvento.TICKET_ASSEGNAZIONE_A_OPERATORE
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Assegnazione_a_operatore.ToLower & ")"    'Ticket di supporto (Assegnazione a operatore)
            Case MailTipoEvento.TICKET_AVVIO_LAVORAZIONE
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Avvio_della_lavorazione.ToLower & ")"    'Ticket di supporto (Avvio della lavorazione)
            Case MailTipoEvento.TICKET_ARRESTO_LAVORAZIONE
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Arresto_della_lavorazione.ToLower & ")"    'Ticket di supporto (Arresto della lavorazione)
            Case MailTipoEvento.TICKET_INSERIMENTO_MANUALE_PERIODO_LAVORAZIONE
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Inserimento_manuale_di_un_periodo_di_lavorazione.ToLower & ")"    'Ticket di supporto (Inserimento manuale di un periodo di lavorazione)
            Case MailTipoEvento.TICKET_SOSPENSIONE
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Sospensione.ToLower & ")"    'Ticket di supporto (Sospensione)
            Case MailTipoEvento.TICKET_RIATTIVAZIONE
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Riattivazione.ToLower & ")"    'Ticket di supporto (Riattivazione)
            Case MailTipoEvento.TICKET_CHIUSURA
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Chiusura.ToLower & ")"   'Ticket di supporto (Chiusura)
            Case MailTipoEvento.TICKET_VALUTAZIONE_CHIUSURA
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Valutazione.ToLower & ")"   'Ticket di supporto (Valutazione)
            Case MailTipoEvento.TICKET_RIAPERTURA
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Riapertura.ToLower & ")"   'Ticket di supporto (Riapertura)
            Case MailTipoEvento.TICKET_INSERIMENTO_NOTA
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Aggiunta_di_una_nota_di_lavorazione.ToLower & ")"  'Ticket di supporto (Aggiunta di una nota di lavorazione)
            Case MailTipoEvento.TICKET_INSERIMENTO_DOCUMENTO
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Aggiunta_di_un_documento.ToLower & ")"    'Ticket di supporto (Aggiunta di un documento)
            Case MailTipoEvento.TICKET_RIMOZIONE_DOCUMENTO
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Rimozione_di_un_documento.ToLower & ")"    'Ticket di supporto (Rimozione di un documento)
            Case MailTipoEvento.TICKET_INSERIMENTO_CONDIVISIONE
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Aggiunta_di_una_condivisione.ToLower & ")"  'Ticket di supporto (Aggiunta di una condivisione)
            Case MailTipoEvento.TICKET_RIMOZIONE_CONDIVISIONE
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Rimozione_di_una_condivisione.ToLower & ")"  'Ticket di supporto (Rimozione di una condivisione)
            Case MailTipoEvento.TICKET_INSERIMENTO_SERVIZIO_ACCESSORIO
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Inserimento_di_un_servizio_accessorio.ToLower & ")"    'Ticket di supporto (Inserimento di un servizio accessorio)
            Case MailTipoEvento.TICKET_RIMOZIONE_SERVIZIO_ACCESSORIO
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Rimozione_di_un_servizio_accessorio.ToLower & ")"    'Ticket di supporto (Rimozione di un servizio accessorio)
            Case MailTipoEvento.TICKET_ANNULLAMENTO
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Annullamento.ToLower & ")"    'Ticket di supporto (Annullamento)
            Case MailTipoEvento.TICKET_RIPRISTINO
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Ripristino.ToLower & ")"  'Ticket di supporto (Ripristino)
            Case MailTipoEvento.TICKET_ELIMINAZIONE
                LabelTipoEvento.Text = My.Resources.Ticket_di_supporto & " (" & My.Resources.Eliminazione.ToLower & ")"  'Ticket di supporto (Eliminazione)
        End Select

    End Sub

    'METODO: RECUPERA IL NOME DEL TIPO INVIO DEL MODELLO ATTUALE
    '   determina il nome del tipo di invio in uso dal modello attualmente
    '   caricato ed archiviato nel campo TipoInvioCorrente_internal, e lo visualizza 
    '   nella relativa Label
    Private Sub CaricaTipoInvio()
        ' There is no Case Else. A send type not listed keeps whatever text the label already had.
        Select Case TipoInvioCorrente_internal
            Case LanleRix.StoredProcedures.MailTipoInvio.INVIO_PERSONALIZZATO
                LabelTipoInvio.Text = My.Resources.Invio_personalizzato  'Invio personalizzato
            Case LanleRix.StoredProcedures.MailTipoInvio.INVIO_A_UTENTE
                LabelTipoInvio.Text = My.Resources.Invio_all_utente  'Invio all'utente
            Case LanleRix.StoredProcedures.MailTipoInvio.INVIO_A_OPERATORE
                LabelTipoInvio.Text = My.Resources.Invio_all_operatore   'Invio all'operatore
            Case LanleRix.StoredProcedures.MailTipoInvio.INVIO_A_OPERATORE_PRECEDENTE
                LabelTipoInvio.Text = My.Resources.Invio_all_operatore_precedente  'Invio all'operatore precedente
            Case LanleRix.StoredProcedures.MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
                LabelTipoInvio.Text = My.Resources.Invio_al_gruppo_di_supporto   'Invio al gruppo di supporto
            Case LanleRix.StoredProcedures.MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO_PRECEDENTE
                LabelTipoInvio.Text = My.Resources.Invio_al_gruppo_di_supporto_precedente   'Invio al gruppo di supporto precedente
            Case LanleRix.StoredProcedures.MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
                LabelTipoInvio.Text = My.Resources.Invio_alle_persone_in_condivisione
        End Select
    End Sub

    'METODO: RECUPERA IL NOME DEL TIPO OGGETTO DEL MODELLO ATTUALE
    '   determina il nome del tipo di oggetto in uso dal modello attualmente
    '   caricato ed archiviato nel campo TipoOggettoCorrente_internal, e lo visualizza 
    '   nella relativa Label
    Private Sub CaricaTipoOggetto()
        ' Only four object types are mapped. Any other value leaves the label text unchanged.
        Select Case TipoOggettoCorrente_internal
            Case LanleRix.StoredProcedures.TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
                LabelTipoOggetto.Text = My.Resources.Tutti_i_tipi_di_oggetto_messaggio_generico   'Tutti i tipi di oggetto (messaggio generico)
            Case LanleRix.StoredProcedures.TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                LabelTipoOggetto.Text = My.Resources.Servizio_enterprise    'Servizio enterprise
            Case LanleRix.StoredProcedures.TipoOggettoChiamata.Postazione
                LabelTipoOggetto.Text = My.Resources.Postazione  '"Postazione"
            Case LanleRix.StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE
                LabelTipoOggetto.Text = My.Resources.Oggetto_hardware  '"Oggetto hardware"

        End Select
    End Sub

    'METODO: RECUPERA E VISUALIZZA IL NOME DELL'ORGANIZZAZIONE DEL MODELLO ATTUALE
    '   recupera la descrizione associata all'organizzazione specificata dal GUID nel campo
    '   SIDOrganizzazioneCorrente_internal
    Private Sub CaricaOrganizzazione()
        ' GUID_NULLO as the organization SID means the template applies to every organization. No
        ' database lookup is made in that case.
        If SIDOrganizzazioneCorrente_internal = ModuloFunzioni.GUID_NULLO Then
            LabelOrganizzazione.Text = My.Resources.TUTTE_LE_ORGANIZZAZIONI   'TUTTE LE ORGANIZZAZIONI
        Else
            ' Each load queries the database for the description, including the reload that
            ' follows SalvaCome.
            LabelOrganizzazione.Text = ModuloFunzioni.LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazioneCorrente_internal)
        End If
    End Sub

    'METODO: RECUPERA E VISUALIZZA IL NOME DEL FORNITORE DEL MODELLO ATTUALE
    '   recupera la descrizione associata al fornitore specificato dal GUID nel campo
    '   SIDFornitoreCorrente_internal
    Private Sub CaricaFornitore()
        If SIDFornitoreCorrente_internal = ModuloFunzioni.GUID_NULLO Then
            LabelFornitore.Text = My.Resources.TUTTI_I_FORNITORI   'TUTTI I FORNITORI
        Else
            ' The supplier description is looked up together with the organization SID. The
            ' organization SID is passed even when it is GUID_NULLO.
            LabelFornitore.Text = ModuloFunzioni.LeggiDescrizioneFornitore(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazioneCorrente_internal, SIDFornitoreCorrente_internal)
        End If
    End Sub

    'METODO: RECUPERA E VISUALIZZA IL NOME DEL CONTRATTO DEL MODELLO ATTUALE
    '   recupera la descrizione associata al contratto specificato dal GUID nel campo
    '   SIDContrattoCorrente_internal
    Private Sub CaricaContratto()

        If SIDContrattoCorrente_internal = ModuloFunzioni.GUID_NULLO Then
            LabelContratto.Text = My.Resources.TUTTI_I_CONTRATTI   'TUTTI I CONTRATTI
        Else
            ' The contract description depends on all three SIDs, so the organization and supplier
            ' fields must already hold the current scope.
            LabelContratto.Text = ModuloFunzioni.LeggiDescrizioneContratto350(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, _
              SIDOrganizzazioneCorrente_internal, _
              SIDFornitoreCorrente_internal, _
              SIDContrattoCorrente_internal)
        End If
    End Sub

#End Region 'METODI DI INIZIALIZZAZIONE DEL CONTROLLO

    '****************************************************************************************************************************
    '                                                                                                                           *
    '                                             PROPRIETÀ PUBBLICHE DEL CONTROLLO                                             *
    '                                                                                                                           *
    '****************************************************************************************************************************

#Region "PROPRIETÀ PUBBLICHE DEL CONTROLLO"

    'PROPRIETÀ: ELENCO DEI DESTINATARI PRINCIPALI DEL MESSAGGIO
    '   indica l'elenco dei destinatari secondo il formato classico dell'RFC 822, dove i 
    '   diversi destinatari sono concatenati da una virgola.
    '
    '   L'elenco può lasciare indicato il DisplayName, ma in tal caso la virgola è inclusa 
    '   nelle doppie virgolette.
    Public ReadOnly Property IndirizzoTO() As String
        Get
            'il valore corrente del destinatario è letto dal controllo ControlloCorpoMail
            Return ControlloCorpoMail.IndirizzoTO
        End Get
    End Property

    'PROPRIETÀ: ELENCO DEI DESTINATARI IN COPIA DEL MESSAGGIO
    '   indica l'elenco dei destinatari in copia secondo il formato classico dell'RFC 822, 
    '   dove i diversi destinatari sono concatenati da una virgola.
    '
    '   L'elenco può lasciare indicato il DisplayName, ma in tal caso la virgola è inclusa 
    '   nelle doppie virgolette.
    Public ReadOnly Property IndirizzoCC() As String
        Get
            'il valore corrente del destinatario è letto dal controllo ControlloCorpoMail
            Return ControlloCorpoMail.IndirizzoCC
        End Get
    End Property

    'PROPRIETÀ: ELENCO DEI DESTINATARI IN COPIA NASCOSTA DEL MESSAGGIO
    '   indica l'elenco dei destinatari in copia nascosta secondo il formato classico dell'RFC 822, 
    '   dove i diversi destinatari sono concatenati da una virgola.
    '
    '   L'elenco può lasciare indicato il DisplayName, ma in tal caso la virgola è inclusa 
    '   nelle doppie virgolette.
    Public ReadOnly Property IndirizzoCCN() As String
        Get
            'il valore corrente del destinatario è letto dal controllo ControlloCorpoMail
            Return ControlloCorpoMail.IndirizzoCCN
        End Get
    End Property

    'PROPRIETÀ: OGGETTO CONTENUTO NEL MESSAGGIO
    '   contiene l'oggetto vero e proprio del messaggio...
    Public ReadOnly Property OggettoMail() As String
        Get
            'l'oggetto del messaggio è letto dal controllo ControlloCorpoMail
            Return ControlloCorpoMail.OggettoMessaggioAssoluto
        End Get
    End Property

    'PROPRIETÀ: FLAG CHE DEFINISCE IL TESTO DEL MESSAGGIO COME HTML
    '   contiene il flag che definisce che il corpo della mail debba essere inviato
    '   in formato HTML
    Public ReadOnly Property InviaComeHTML() As Boolean
        Get
            ' All the public properties read the body control live. They return unsaved edits, not
            ' the values last stored in the database.
            Return ControlloCorpoMail.InviaComeHTML
        End Get
    End Property

    'PROPRIETÀ: TESTO CONTENUTO NEL MESSAGGIO
    '   contiene il testo vero e proprio del messaggio...
    Public ReadOnly Property TestoMail() As String
        Get
            'il corpo del messaggio è letto dal controllo ControlloCorpoMail
            Return ControlloCorpoMail.CorpoMessaggioAssoluto
        End Get
    End Property

#End Region 'PROPRIETÀ PUBBLICHE DEL CONTROLLO

    '****************************************************************************************************************************
    '                                                                                                                           *
    '                                             EVENTI DEL CONTROLLO - RAISE EVENTI DA ALTRI CONTROLLI                       *
    '                                                                                                                           *
    '****************************************************************************************************************************

#Region "EVENTI DEL CONTROLLO - RAISE EVENTI DA ALTRI CONTROLLI"

    'EVENTO: FORMATO DATA MODIFICATO
    '   questo evento capita sia quando l'utente modifica il formato data, 
    '   sia quando ne vengono caricati di nuovi
    Private Sub TextBoxFormatoData_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFormatoData.TextChanged

        'PASSAGGIO 1: SE IL CONTROLLO È IN CARICAMENTO, IGNORA L'EVENTO
        'verifica che non ci siano i flag di caricamento
        If SwControlloInCaricamento_internal Then
            'il controllo è in caricamento, ignora questo evento (qualunque esso sia)
            Return
        End If

        'PASSAGGIO 2: SEGNALA LA MODIFICA
        'segnala che i dati sono stati modificati e possono essere salvati
        RaiseEvent ValoriModificati()
    End Sub

    'EVENTO: FORMATO NUMERICO MODIFICATO
    '   questo evento capita sia quando l'utente modifica il formato numerico, 
    '   sia quando ne vengono caricati di nuovi
    Private Sub TextBoxFormatoNumerico_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFormatoNumerico.TextChanged

        'PASSAGGIO 1: SE IL CONTROLLO È IN CARICAMENTO, IGNORA L'EVENTO
        'verifica che non ci siano i flag di caricamento
        If SwControlloInCaricamento_internal Then
            'il controllo è in caricamento, ignora questo evento (qualunque esso sia)
            Return
        End If

        'PASSAGGIO 2: SEGNALA LA MODIFICA
        'segnala che i dati sono stati modificati e possono essere salvati
        RaiseEvent ValoriModificati()
    End Sub

    'PASSAGGIO: SALVA IL MODELLO CON DATI DIVERSI (SALVA COME) E RESTA IN MODIFICA
    '   salva il modello corrente con tipo e ambito scelti dall'utente
    Public Function SalvaCome() As Boolean
        'carica i dati obbligatori per l'apertura del pannello
        Dim NewTipoEvento As MailTipoEvento = TipoEventoCorrente_internal
        ' The current key is copied into locals and passed to the dialog. The fields are replaced
        ' only after the database write succeeds, so a cancelled dialog or a failed write leaves
        ' the control on the old template.
        Dim NewTipoInvio As MailTipoInvio = TipoInvioCorrente_internal
        Dim NewTipoOggetto As TipoOggettoChiamata = TipoOggettoCorrente_internal
        Dim NewSIDOrganizzazione As System.Guid = SIDOrganizzazioneCorrente_internal
        Dim NewSIDFornitore As System.Guid = SIDFornitoreCorrente_internal
        Dim NewSIDContratto As System.Guid = SIDContrattoCorrente_internal
        ' ErroreProcedura starts False. If the user cancels the dialog, nothing is written and
        ' SalvaCome still returns True.
        Dim ErroreProcedura As Boolean

        'apre il Form
        With New FormProprietàEMailServer350ModelloSalvaCome350

            'lancia il Form e verifica che l'utente abbia premuto il tasto OK
            If .ShowDialogConDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, NewTipoEvento, NewTipoInvio, NewTipoOggetto, NewSIDOrganizzazione, NewSIDFornitore, NewSIDContratto) Then

                'l'utente ha premuto il tasto OK, quindi desidera aprire o creare il modello.
                '   apre e se necessario crea il modello con i valori specificati.
                LogiXSP_internal.SPMailModelloMessaggioCreaOModifica(NomeServer_internal, NomeDatabase_internal, False, NewTipoEvento, NewTipoInvio, NewTipoOggetto, NewSIDOrganizzazione, NewSIDFornitore, NewSIDContratto, CheckBoxOpzioniSwDisattivato.Checked, CheckBoxOpzioniSwSovrascriviInferiori.Checked, CheckBoxOpzioniSwNonInviare.Checked, ControlloCorpoMail.InviaComeHTML, ControlloCorpoMail.IndirizzoTO, ControlloCorpoMail.IndirizzoCC, ControlloCorpoMail.IndirizzoCCN, ControlloCorpoMail.OggettoMessaggioAssoluto, ControlloCorpoMail.CorpoMessaggioAssoluto, TextBoxFormatoNumerico.Text, TextBoxFormatoData.Text)
                ' The error state is read from the shared SP object right after the call. Any
                ' later call on it would replace the value.
                ErroreProcedura = LogiXSP_internal.ErroreProcedura

                'se c'è stato un errore, lo segnala
                If ErroreProcedura Then
                    ' On failure the key fields, the controls and the events are all left
                    ' untouched. The host still sees the edits as unsaved.
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Else
                    'gestisce l'operazione andata a buon fine
                    'imposta i valori del nuovo modello creato con "salva come..."
                    TipoEventoCorrente_internal = NewTipoEvento
                    ' The new key must be stored before CaricaDatiPerModifica, which reloads
                    ' labels and values from these fields.
                    TipoInvioCorrente_internal = NewTipoInvio
                    TipoOggettoCorrente_internal = NewTipoOggetto
                    SIDOrganizzazioneCorrente_internal = NewSIDOrganizzazione
                    SIDContrattoCorrente_internal = NewSIDContratto
                    SIDFornitoreCorrente_internal = NewSIDFornitore

                    'ricarica i dati al nuovo template al quale è stata fatto il "salva come..."
                    CaricaDatiPerModifica()

                    'informa l'utente che l'operazione è riuscita
                    MsgBox(My.Resources.Il_modello_è_stato_salvato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)

                    'lancia l'evento di salvataggio dei dati
                    RaiseEvent ValoriSalvati()
                End If
            End If

            'rilascia il Form
            .Dispose()
        End With

        'ritorna il valore richiesto
        Return Not ErroreProcedura

    End Function

    'PASSAGGIO: SALVA LE MODIFICHE
    '   salva le modifiche al modello senza uscire dal modello
    Public Function Modifica() As Boolean
        ' ErroreProcedura starts False and is set only from the SP object after the write.
        Dim ErroreProcedura As Boolean

        'tenta di scrivere il modello sul database e crearlo se non esiste
        LogiXSP_internal.SPMailModelloMessaggioCreaOModifica(NomeServer_internal, NomeDatabase_internal, False, TipoEventoCorrente_internal, TipoInvioCorrente_internal, TipoOggettoCorrente_internal, SIDOrganizzazioneCorrente_internal, SIDFornitoreCorrente_internal, SIDContrattoCorrente_internal, CheckBoxOpzioniSwDisattivato.Checked, CheckBoxOpzioniSwSovrascriviInferiori.Checked, CheckBoxOpzioniSwNonInviare.Checked, ControlloCorpoMail.InviaComeHTML, ControlloCorpoMail.IndirizzoTO, ControlloCorpoMail.IndirizzoCC, ControlloCorpoMail.IndirizzoCCN, ControlloCorpoMail.OggettoMessaggioAssoluto, ControlloCorpoMail.CorpoMessaggioAssoluto, TextBoxFormatoNumerico.Text, TextBoxFormatoData.Text)
        ' Modifica always writes to the current key with the values on screen, including a cleared
        ' and disabled template, with the same procedure and argument order as SalvaCome.
        ErroreProcedura = LogiXSP_internal.ErroreProcedura

        'se c'è stato un errore, lo segnala
        If ErroreProcedura Then
            ' On failure ValoriSalvati is not raised, so the host keeps treating the data as
            ' modified.
            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            'gestisce l'operazione andata a buon fine

            'lancia l'evento di salvataggio dei dati
            RaiseEvent ValoriSalvati()
        End If

        ' True means the write succeeded and ValoriSalvati was raised.
        Return Not ErroreProcedura
    End Function

#End Region 'EVENTI DEL CONTROLLO - RAISE EVENTI DA ALTRI CONTROLLI

    '****************************************************************************************************************************
    '                                                                                                                           *
    '                                             EVENTI DEL CONTROLLO - FLAG GLOBALI DEL PANNELLO                            *
    '                                                                                                                           *
    '****************************************************************************************************************************

#Region "EVENTI DEL CONTROLLO - FLAG GLOBALI DEL PANNELLO"

    'EVENTO: CHECK BOX DISATTIVATO MODIFICATA
    '   segnala che le opzioni (disattivato, ecc.) sono cambiate
    Private Sub CheckBoxOpzioniSwDisattivato_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxOpzioniSwDisattivato.CheckedChanged

        'se il controllo è in fase di caricamento, esce
        If SwControlloInCaricamento_internal Then Return

        'segnala che i dati sono stati modificati
        RaiseEvent ValoriModificati()

        'analizza quali controlli debbano essere disattivati
        AnalizzaDisattivazioneControlli()
    End Sub

    'EVENTO: CHECK BOX SOVRASCRIVI INFERIORI MODIFICATA
    '   segnala che le opzioni (disattivato, ecc.) sono cambiate
    Private Sub CheckBoxOpzioniSovrascriviInferiori_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxOpzioniSwSovrascriviInferiori.CheckedChanged

        'se il controllo è in fase di caricamento, esce
        If SwControlloInCaricamento_internal Then Return

        'segnala che i dati sono stati modificati
        RaiseEvent ValoriModificati()

        'questa opzione non richiede di analizzare la disattivazione dei controlli
    End Sub

    'EVENTO: CHECK BOX NON INVIARE MODIFICATA
    '   segnala che le opzioni (disattivato, ecc.) sono cambiate
    Private Sub CheckBoxOpzioniSwNonInviare_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxOpzioniSwNonInviare.CheckedChanged
        'se il controllo è in fase di caricamento, esce
        If SwControlloInCaricamento_internal Then Return

        'segnala che i dati sono stati modificati
        RaiseEvent ValoriModificati()

        'analizza quali controlli debbano essere disattivati
        AnalizzaDisattivazioneControlli()
    End Sub

#End Region 'EVENTI DEL CONTROLLO - FLAG GLOBALI DEL PANNELLO

    '****************************************************************************************************************************
    '                                                                                                                           *
    '                                             EVENTI DEL CONTROLLO - RAISE EVENT AI PANNELLI SOTTOSTANTI O SOPRASTANTI     *
    '                                                                                                                           *
    '****************************************************************************************************************************

#Region "EVENTI DEL CONTROLLO - RAISE EVENT AI PANNELLI SOTTOSTANTI O SOPRASTANTI"

    'METODO: ANALIZZA QUALI CONTROLLI DISATTIVARE
    '   indica se bisogna disattivare alcuni controlli sulla base delle opzioni scelte
    Private Sub AnalizzaDisattivazioneControlli()

        'riattiva inizialmente tutte le opzioni
        CheckBoxOpzioniSwDisattivato.Enabled = True
        ' All three options are enabled first, and the branches below only narrow them. Each call
        ' therefore starts from a known state, whatever a previous call disabled.
        CheckBoxOpzioniSwSovrascriviInferiori.Enabled = True
        CheckBoxOpzioniSwNonInviare.Enabled = True

        'IL TEMPLATE NON È MODIFICABILE SE:
        '   - È DISATTIVATO, SEGNALA IL NON INVIO O È SOVRASCRITTO DA UN LIVELLO SUPERIORE
        If CheckBoxOpzioniSwDisattivato.Checked Or CheckBoxOpzioniSwNonInviare.Checked Or SwTemplateSovrascritto_internal Then
            'disattiva tutti i campi modificabili.
            ControlloCorpoMail.DisattivaControlli()

            'disattiva tutto il resto dei controlli
            TextBoxFormatoData.Enabled = False
            ' Any one of disabled, do-not-send or overwritten-from-above locks the body and both
            ' format boxes.
            TextBoxFormatoNumerico.Enabled = False

            ' Disattivato takes precedence. While it is checked the other two options are locked,
            ' but Disattivato itself stays enabled so it can be unchecked, unless the overwrite
            ' check below locks it too. When only NonInviare is checked, both options stay enabled
            ' so NonInviare can be cleared again.
            If CheckBoxOpzioniSwDisattivato.Checked Then
                'se il template è disattivato, inutile avere qualunque opzione scelta sui livelli inferiori
                CheckBoxOpzioniSwSovrascriviInferiori.Enabled = False
                CheckBoxOpzioniSwNonInviare.Enabled = False
            Else
                'qui il template non è disattivato
                '   permette le impostazioni delle altre CheckBox
                CheckBoxOpzioniSwSovrascriviInferiori.Enabled = True
                CheckBoxOpzioniSwNonInviare.Enabled = True
            End If

            'se il template è sovrascritto da un livello superiore, modifica non permessa
            If SwTemplateSovrascritto_internal Then
                'avvisa che il template è sovrascritto
                LabelAvvisoSovrascrittura.Visible = True

                'disabilita tutte le opzioni del template
                CheckBoxOpzioniSwDisattivato.Enabled = False
                ' An overwrite from a higher level locks all three options whatever their Checked
                ' state. The user cannot leave this state from the panel; it changes only when a
                ' new load clears the overwrite flag.
                CheckBoxOpzioniSwSovrascriviInferiori.Enabled = False
                CheckBoxOpzioniSwNonInviare.Enabled = False
            End If
        Else
            'qui il template è modificabile e non è sovrascritto, quindi le opzioni sono possibili
            '   attiva tutti i campi modificabili.
            ControlloCorpoMail.AttivaControlli()

            'nasconde l'avviso di sovrascrittura
            LabelAvvisoSovrascrittura.Visible = False

            'attiva tutto il resto dei controlli
            TextBoxFormatoData.Enabled = True
            ' This is the only place that hides the overwrite warning and enables the format boxes
            ' again after a lock.
            TextBoxFormatoNumerico.Enabled = True

            ' Disattivato was already enabled at the top. Here both remaining options are enabled
            ' as well, so every option is usable in the editable state.
            CheckBoxOpzioniSwSovrascriviInferiori.Enabled = True
            CheckBoxOpzioniSwNonInviare.Enabled = True
        End If
    End Sub

    'EVENTO: VALORI MODIFICATI NEL CORPO DEL MESSAGGIO
    '  se la mail è cambiata, lo segnala
    Private Sub ControlloCorpoMail_ValoriModificati() Handles ControlloCorpoMail.ValoriModificati
        'avvisa che i valori del template sono cambiati
        RaiseEvent ValoriModificati()
    End Sub

#End Region 'EVENTI DEL CONTROLLO - RAISE EVENT AI PANNELLI SOTTOSTANTI O SOPRASTANTI

End Class
