#Region " Imports "

Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Imports System.Data.SqlClient

#End Region

Partial Public Class OLD_WizardApriChiamata350
    Inherits UserControl

#Region " Eventi "

    ''' <summary>
    ''' Each host button has its own parameterless Disattiva/Attiva pair. The state travels only
    ''' through which of the two events is raised.
    ''' </summary>
    Public Delegate Sub DisattivaBottoneIndietroEventHandler()
    Public Delegate Sub AttivaBottoneIndietroEventHandler()

    Public Delegate Sub DisattivaBottoneEseguiEventHandler()
    Public Delegate Sub AttivaBottoneEseguiEventHandler()

    Public Delegate Sub DisattivaBottoneAnnullaEventHandler()
    Public Delegate Sub AttivaBottoneAnnullaEventHandler()

#End Region

#Region " Funzioni di controllo "

    'Cotrollo impostazioni iniziali generiche
    Private Sub InizializzaControllo(ByVal NomeServer As String, _
                                     ByVal NomeDatabase As String, _
                                     ByVal ConnectionTimeOut As Short)

        ' Only the first call on an instance does anything. A later CaricaDati with another
        ' server, database or time-out still runs the type query against the first values,
        ' while the authorization grid is handed the new ones.
        If SwControlloInizializzato_internal = False Then

            ' The flag is raised before the assignments. If any step below throws, a later
            ' call will not retry the remaining setup.
            SwControlloInizializzato_internal = True

            '### ATTENZIONE: queste impostazioni devono essere prima di qualsiasi
            '### ATTENZIONE: istruzione che dipende dalla stringa di connessione 
            '### ATTENZIONE: e/o dal time-out: non spostarle ###
            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase

            ConnectionTimeOut_internal = ConnectionTimeOut

            'Istanza dei moduli del programma
            LogiXSP_internal = New SP(ConnectionTimeOut)
            ' This reads ConnectionTimeOut_internal, so it has to stay below the assignment of
            ' that field.
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
            ' The short date format comes from the registry, not from the PC regional
            ' settings. It feeds the custom format of the due-date calendar below.
            ChiaviRegistro_internal = New ChiaviRegistro()

            'Impostazioni formato data breve
            FormatoDataBreve_internal = ChiaviRegistro_internal.FormatoDataBreve

            'Impostazione formato date controllo calendario data di scadenza
            ControlloCalendarioDataScadenzaAttività.SetValue(DateTimePickerFormat.Custom, _
                                                             FormatoDataBreve_internal, _
                                                             "", _
                                                             DATA_DUMMY)

        End If

    End Sub

    'Carica dati
    Public Function CaricaDati(ByVal NomeServer As String, _
                               ByVal NomeDataBase As String, _
                               ByVal ConnectionTimeOut As Short, _
                               ByVal VersioneDatabase As Version, _
                               ByVal SIDOrganizzazione As Guid, _
                               ByVal SIDPostazioneContatto As Guid, _
                               ByVal ListaSIDOggetti As System.Collections.Generic.List(Of Guid), _
                               ByVal TipoOggetti As TipoOggettoChiamata, _
                               ByRef ProgressBarAperturaChiamate As ProgressBar) As Boolean

        'Variabili di controllo
        Dim SwErroreCaricamento As Boolean = False

        'Form di selezione del tipo di chiamata
        Dim FormSelezioneTipoChiamata As New FormSceltaTipoChiamata

        '##########################################################################################
        '### ATTENZIONE: Controllo ed inzializzazione dello user control.
        '### ATTENZIONE: Da effettuare prima di ogni inizializzazione. 
        '##########################################################################################
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        '##########################################################################################

        'Caricamento della cache degli Oggetti dell'organizzazione nella griglia autorizzazioni
        '### ATTENZIONE: devu essere effettuata prima del caricamento delle proprietà
        GrigliaAutorizzazioniChiamata.CaricaDatiCacheOggetti(NomeServer, _
                                                             NomeDataBase, _
                                                             ConnectionTimeOut, _
                                                             SIDOrganizzazione)

        'Impostazione delle proprietà custom
        VersioneDatabase_internal = VersioneDatabase
        ' CaricaDatiTipoChiamata passes this field as a query parameter, so it must be set
        ' before the type query runs.
        SIDOrganizzazione_internal = SIDOrganizzazione

        'Visualizzazione e gestione della form di selezione del tipo di chiamata
        SIDTipoChiamata_internal = FormSelezioneTipoChiamata.ShowDialogConDati(NomeServer, _
                                                                               NomeDataBase, _
                                                                               ConnectionTimeOut, _
                                                                               SIDOrganizzazione)

        'Se non c'è un Tipo di chiamata selezionato, NON carica il wizard e restituisce False
        If SIDTipoChiamata_internal <> GUID_NULLO Then

            ' When this returns False, the contact, object list, object type and progress bar
            ' are not stored, and CaricaDati returns False.
            If CaricaDatiTipoChiamata() = True Then

                ' This is the only place the result is set to True. The function therefore
                ' returns True only when a type was chosen and its query ran without an
                ' exception. True does not mean a matching row was found.
                SwErroreCaricamento = True

                'Impostazioni proprietà custom
                SIDPostazioneContatto_internal = SIDPostazioneContatto
                ListaSIDOggetti_internal = ListaSIDOggetti
                TipoOggetti_internal = TipoOggetti
                ' ProgressBar is a reference type, so the field refers to the same ProgressBar
                ' the caller holds. ByRef only lets this method replace the caller's variable.
                ProgressBarAperturaChiamate_internal = ProgressBarAperturaChiamate

                'Azzeramento della griglia di inserimento degli oggetti
                '### ATTENZIONE: deve essere effetuato prima ed al di fuori del caricamento dei pannelli
                '### ATTENZIONE: per evitare che l'oggetto richieda la configurazione insieme alle 
                '### ATTENZIONE: classi C_Oggetto e X_Oggetto e venga escluso dalla compilazione
                GrigliaDocumentiAllegati.InizializzaControllo("", "", 0, TipoFinestraDocumenti.CACHE_OGGETTI)

                'Il caricamento del Wizard avviene tramite l'evento on Load del controllo

            End If

        End If

        'Restituzione del risultato della procedura di caricamento
        Return SwErroreCaricamento

    End Function

    'Informazioni su tipo di chiamata e cancello preselzionato
    'e flag corrispondenti.
    Private Function CaricaDatiTipoChiamata() As Boolean

        'Dichiarazione variabili connessione e record
        Dim ConnessioneDatabase As SqlConnection
        Dim ComandoSelect As SqlCommand
        ' It starts as Nothing so the variable has a value even when ExecuteReader throws. It
        ' is read only when the query succeeded.
        Dim RecordTipoChiamata As SqlDataReader = Nothing

        'Dichiarazione delle variabili
        Dim QueryString As String = ""
        Dim StringaConnessione As String
        Dim SwErroreEsecuzione As Boolean = False

        'Creazione della connessione
        StringaConnessione = LogiXSP_internal.StringaConnessione(NomeServer_internal, _
                                                                 NomeDatabase_internal)
        ConnessioneDatabase = New SqlConnection(StringaConnessione)

        'Azione protetta
        Try
            ' A failed open makes the method return False and the exception message is
            ' exposed through DescrizioneErrore. Close is not called on this path because the connection never
            ' opened.
            ConnessioneDatabase.Open()
        Catch ExceptionApertura As Exception
            'Errore di connessione al database
            SwErroreEsecuzione = True
            Dim MessaggioErrore As String = ExceptionApertura.Message
            SwErroreProcedura_internal = True
            StringaDescrizioneErrore_internal = MessaggioErrore
        End Try

        'Se non ci sono errori carica i dati del tipo di chiamata
        If SwErroreEsecuzione = False Then

            'Costruzione selezione
            QueryString = "Select CodiceTipoChiamata, DescrizioneTipoChiamata"
            ' The filter uses both organization and type, so a type SID belonging to another
            ' organization returns no row.
            QueryString += " from TipiChiamata"
            QueryString += " where SIDOrganizzazione = @SIDOrganizzazione"
            QueryString += "   and SIDTipoChiamata = @SIDTipoChiamata"

            'Reset della variabile di controllo
            SwErroreEsecuzione = False

            'Creazione oggetto comando ed inizio transazione
            ComandoSelect = New SqlCommand(QueryString, ConnessioneDatabase)
            ' The values go in as parameters rather than being joined into the SQL text.
            ' AddWithValue infers uniqueidentifier from the Guid.
            ComandoSelect.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            ComandoSelect.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_internal)

            'Azione protetta
            Try
                ' If the reader cannot be created, the Else branch below still closes the
                ' connection. No path that opened it leaves it open.
                RecordTipoChiamata = ComandoSelect.ExecuteReader()
            Catch ExceptionEsecuzione As Exception
                'Errore di connessione al database
                SwErroreEsecuzione = True
                Dim MessaggioErrore As String = ExceptionEsecuzione.Message
                SwErroreProcedura_internal = True
                StringaDescrizioneErrore_internal = MessaggioErrore

            End Try

            'Se non ci sono errori carica i dati del tipo di chiamata
            If SwErroreEsecuzione = False Then

                'Carica i dati della prima (ed unica) riga.
                With RecordTipoChiamata
                    ' Only the first row is read and any further matching rows are ignored.
                    ' With no row, the code and both descriptions keep their earlier values
                    ' and the method still reports success.
                    If .HasRows Then

                        'Carica i dati della prima (e unica) riga
                        .Read()
                        ' Both columns must be non-NULL, because GetString throws on a NULL
                        ' and this read sits outside any Try. Trim strips padding, so code "
                        ' HW " becomes "HW".
                        CodiceTipoChiamata_internal = .GetString(0).Trim
                        DescrizioneTipoChiamata_internal = .GetString(1).Trim
                        ' For example, code "HW" and description "Guasto" give "HW - Guasto".
                        ' This text is the second half of every page title.
                        DescrizioneEstesaTipoChiamata_internal = CodiceTipoChiamata_internal & _
                                                                 " - " & _
                                                                 DescrizioneTipoChiamata_internal

                    End If
                    ' The reader is closed whether or not a row was found, before the
                    ' connection is closed below.
                    .Close()
                End With

                RecordTipoChiamata = Nothing

                'Eliminazione oggetto connessione
                ConnessioneDatabase.Close()

            Else

                'Eliminazione oggetto connessione
                ConnessioneDatabase.Close()

            End If

        End If

        'Restituzione del risultato della procedura di caricamento
        Return Not SwErroreEsecuzione

    End Function

#End Region

#Region " Funzioni "

    'Inizializzazione delle variabili di controllo quando 
    'l'evento Load del form wizard é completato
    Public Sub AvviaWizard()

        'Disattivazione dei pulsanti
        RaiseEvent DisattivaBottoneIndietro()
        ' These are raised before the first page is filled, so the host's Back and Execute
        ' buttons start disabled whatever state they were in. With no handler attached,
        ' RaiseEvent does nothing.
        RaiseEvent DisattivaBottoneEsegui()

        'Caricamento ed inizializzazione del controllo del panel 1
        Panel01_CaricaContenuto_InformazioniContatto()

        'Attivazione dei pulsanti in base alle condizioni di ingresso
        If ControlloNullaOstaPerAvanzareAlPannello02_GrigliaOggettiCompleta() = True Then
            RaiseEvent AttivaBottoneAvanti()
        Else
            RaiseEvent DisattivaBottoneAvanti()
        End If

    End Sub

    '##########################################################################################
    '### ATTENZIONE: Preparazione del controllo.
    '### ATTENZIONE: All'avvio del form ogni cosa deve essere funzionante e visibile
    '### ATTENZIONE: e l'utente deve poter accedere a qualisasi funzionalità 
    '### ATTENZIONE: senza alcuna restrizione. 
    '##########################################################################################
    Private Sub TemplateWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Globalizzazione di tutte  gli elementi dell'interfaccia
        GlobalizzaControlli()

        'Variabile di controllo caricamento
        SwControlloInCaricamento_internal = True

        'Impostazione del formato del controllo selezione data di scadenza del supporto (utilizza anche la proprietà
        'Format del controllo stesso, ma abbiamo preferito svincolare il formato visualizzato dalle impostazioni internazionali del PC
        'della postazione .
        'Impostazione formato date controllo calendario data di scadenza
        ControlloCalendarioDataScadenzaAttività.Format = DateTimePickerFormat.Short

        '###########################################################################################
        '#### ATTENZIONE: Preparazione pannelli in due fasi distinte                          ######
        '#### ATTENZIONE: 1-Posizionamento orizzontale e verticale                           ######
        '#### ATTENZIONE: tutti i controlli contenitori (panel / tabcontrol / splitcontainer)######
        '#### ATTENZIONE: vengono posizionati per essere visibili.                          ######  
        '#### ATTENZIONE: 2-Numerazione dei TabIndex dinamicamente/dichiarativamente       ######
        '#### ATTENZIONE: tutti i TabIndex, leggendo progressivamente tutti i controlli    ######
        '#### ATTENZIONE: l'ordine é ricevuto per cui possono essere numerati con un contatore  #
        '###########################################################################################

        'Impostazione a zero delle propriet del pannello 1
        Panel01_InformazioniContatto.Left = 0
        ' All ten pages are placed at the same origin, so they occupy one area of the control.
        ' A panel left at a different position would appear offset from the others.
        Panel01_InformazioniContatto.Top = 0

        'Impostazione a zero delle propriet del pannello 2
        Panel02_ListaOggetti.Left = 0
        Panel02_ListaOggetti.Top = 0

        'Impostazione a zero delle propriet del pannello 3
        Panel03_SelezioneTipoProblema.Left = 0
        Panel03_SelezioneTipoProblema.Top = 0

        'Impostazione a zero delle propriet del pannello 4
        Panel04_NoteProblema.Left = 0
        Panel04_NoteProblema.Top = 0

        'Impostazione a zero delle propriet del pannello 5
        Panel05_GrigliaOggettiCompatibiliConTipoProblema.Left = 0
        Panel05_GrigliaOggettiCompatibiliConTipoProblema.Top = 0

        'Impostazione a zero delle propriet del pannello 6
        Panel06_SupportoEsterno.Left = 0
        Panel06_SupportoEsterno.Top = 0

        'Impostazione a zero delle propriet del pannello 7
        Panel07_SelezioneGruppoSupporto.Left = 0
        Panel07_SelezioneGruppoSupporto.Top = 0

        'Impostazione a zero delle propriet del pannello 8
        Panel08_Flag.Left = 0
        Panel08_Flag.Top = 0

        'Impostazione a zero delle propriet del pannello 9
        Panel09_InserimentoAllegati.Left = 0
        Panel09_InserimentoAllegati.Top = 0

        'Impostazione a zero delle propriet del pannello 10
        Panel10_InserimentoAutorizzazioni.Left = 0
        Panel10_InserimentoAutorizzazioni.Top = 0

        'Rende trasparente lo sfondo delle etichette descrittive Contatto alternativo
        LabelDescrizioneNomeContattoAlternativo.BackColor = Color.Transparent
        ' A transparent BackColor lets the parent panel's background show through the label.
        LabelDescrizioneTelefonoContattoAlternativo.BackColor = Color.Transparent
        LabelDescrizioneEMailContattoAlternativo.BackColor = Color.Transparent
        LabelDescrizioneIndirizzoContattoAlternativo.BackColor = Color.Transparent
        LabelDescrizioneNoteContattoAlternativo.BackColor = Color.Transparent

        'Azzera il contenuto delle caselle di testo del contatto alternativo
        TextBoxNomeContattoAlternativo.Text = ""
        ' This clears any design-time text, so the contact fields start empty when Load runs.
        TextBoxTelefonoContattoAlternativo.Text = ""
        TextBoxEMailContattoAlternativo.Text = ""
        TextBoxIndirizzoContattoAlternativo.Text = ""
        TextBoxNoteContattoAlternativo.Text = ""

        'Azzera il contenuto delle caselle di testo delle note del problema
        TextBoxTitoloProblema.Text = ""
        TextBoxNoteProblema.Text = ""

        'Azzera il contenuto della casella di testo del codice chiamata esterna
        TextBoxCodiceChiamataEsterna.Text = ""

        ' Each control gets the next number in the order its block appears below. This panel
        ' gets 0, the alternate contact notes box 10, Panel02 11, and
        ' ButtonRimuoviCondivisioneDaChiamata 39. TabIndex only orders controls that share a
        ' parent, so one running count keeps every container's order right. Insert a new
        ' control at its place in the sequence instead of editing numbers by hand.
        Dim IndiceTabControl As Integer = 0

        'Indice di tabulazione del pannello contenitore contatto
        Panel01_InformazioniContatto.TabIndex = IndiceTabControl

        'Indice di tabulazione del pulsante aprie chiama contatto postazione
        IndiceTabControl += 1
        CheckBoxContattoSpecificaPostazione.TabIndex = IndiceTabControl

        'Indice di tabulazione del pulsante aprie chiama contatto postazione
        IndiceTabControl += 1
        CheckBoxContattoSpecificaContattoAlternativo.TabIndex = IndiceTabControl

        'Indice di tabulazione del contenitore delle schede contatto
        IndiceTabControl += 1
        TabControlContatto.TabIndex = IndiceTabControl

        'Indice di tabulazione del controllo di selezione della postazione del contatto
        IndiceTabControl += 1
        ControlloSelezionePostazione.TabIndex = IndiceTabControl

        'Indice di tabulazione del pulsante modifica postazione contatto
        IndiceTabControl += 1
        ButtonSfogliaPostazioneContatto.TabIndex = IndiceTabControl


        'Indice di tabulazione della casetla del nome del contatto alternativo
        IndiceTabControl += 1
        TextBoxNomeContattoAlternativo.TabIndex = IndiceTabControl

        'Indice di tabulazione della casetla del telefono del contatto alternativo
        IndiceTabControl += 1
        TextBoxTelefonoContattoAlternativo.TabIndex = IndiceTabControl

        'Indice di tabulazione della casetla dell'indirizzo e-mail del contatto alternativo
        IndiceTabControl += 1
        TextBoxEMailContattoAlternativo.TabIndex = IndiceTabControl

        'Indice di tabulazione della casetla dell'indirizzo del contatto alternativo
        IndiceTabControl += 1
        TextBoxIndirizzoContattoAlternativo.TabIndex = IndiceTabControl

        'Indice di tabulazione della casetla delle note del contatto alternativo
        IndiceTabControl += 1
        TextBoxNoteContattoAlternativo.TabIndex = IndiceTabControl

        'Rende trasparente lo sfondo dell'etichetta descrittiva della lista degli oggetti coinvolti
        LabelDescrizioneListaOggettiCompleta.BackColor = Color.Transparent

        'Indice di tabulazione del pannello contenitore contenitore lista oggetti
        IndiceTabControl += 1
        Panel02_ListaOggetti.TabIndex = IndiceTabControl

        'Indice di tabulazione della griglia a scelta tipo oggetto
        IndiceTabControl += 1
        GrigliaOggettiCompleta.TabIndex = IndiceTabControl

        'Indice di tabulazione del pannello contenitore scelta del tipo del problema
        IndiceTabControl += 1
        Panel03_SelezioneTipoProblema.TabIndex = IndiceTabControl

        'Indice di tabulazione del controllo di selezione del tipo di problema
        IndiceTabControl += 1
        ControlloSelezioneTipoProblema.TabIndex = IndiceTabControl

        'Rende trasparente lo sfondo delle etichette descrittive delle note dei problema
        LabelDescrizioneTitoloProblema.BackColor = Color.Transparent
        LabelDescrizioneNoteProblema.BackColor = Color.Transparent

        'Indice di tabulazione del pannello contenitore delle note del problema 
        IndiceTabControl += 1
        Panel04_NoteProblema.TabIndex = IndiceTabControl

        'Indice di tabulazione della casetla del titolo del problema
        IndiceTabControl += 1
        TextBoxTitoloProblema.TabIndex = IndiceTabControl

        'Indice di tabulazione della casetla del testo dele note del problema
        IndiceTabControl += 1
        TextBoxNoteProblema.TabIndex = IndiceTabControl

        'Rende trasparente lo sfondo dell'etichetta descrittiva della lista degli oggetti compatibili con il tipo di problema scelto
        LabelDescrizioneListaOggettiCompatibiliConTipoProblema.BackColor = Color.Transparent

        'Indice di tabulazione del pannello contenitore della griglia degli oggetti compatibili con il tipo di problema
        IndiceTabControl += 1
        Panel05_GrigliaOggettiCompatibiliConTipoProblema.TabIndex = IndiceTabControl

        'Indice di tabulazione della griglia degli oggetti compatibili con il tipo di problema
        IndiceTabControl += 1
        GrigliaOggettiCompatibiliConTipoProblemaSelezionato.TabIndex = IndiceTabControl

        'Rende trasparente lo sfondo dell'etichetta descrittiva della data scadenza delle attività
        LabelDescrizioneDataScadenzaAttività.BackColor = Color.Transparent
        'Rende trasparente lo sfondo dell'etichetta descrittiva del codice della chiamata esterna
        LabelDescrizioneCodiceChiamataEsterna.BackColor = Color.Transparent

        'Indice di tabulazione della casetla del tipo di assegnazione supporto nessun fornitore e contratto
        IndiceTabControl += 1
        ' In the external support page, each option is followed in tab order by its own input:
        ' no supplier and the due date, object default and the supplier ticket code, specific
        ' choice and the supplier selector. These take numbers 20 to 25.
        RadioButtonSupportoEsternoNessunFornitoreEContratto.TabIndex = IndiceTabControl

        'Indice di tabulazione della casetla della data di scadenza dell'attività di supporto interino
        IndiceTabControl += 1
        ControlloCalendarioDataScadenzaAttività.TabIndex = IndiceTabControl

        'Indice di tabulazione della casetla della selezione del fornitore e del contratto predefinito nella definizione dell'oggetto
        IndiceTabControl += 1
        RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.TabIndex = IndiceTabControl

        'Indice di tabulazione della casetla del codice della chiamata esterna creata dal fornitore/contratto assegnato
        IndiceTabControl += 1
        TextBoxCodiceChiamataEsterna.TabIndex = IndiceTabControl

        'Indice di tabulazione della casetla della selezione manuale del fornitore e del contratto di supporto
        IndiceTabControl += 1
        RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.TabIndex = IndiceTabControl

        'Indice di tabulazione del controllo di selezione del fornitore e del contratto
        IndiceTabControl += 1
        ControlloSelezioneFornitoreEContratto.TabIndex = IndiceTabControl

        'Indice di tabulazione del pannello contenitore selezione gruppo di supporto 
        IndiceTabControl += 1
        Panel07_SelezioneGruppoSupporto.TabIndex = IndiceTabControl

        'Indice di tabulazione della casella del gruppo di supporto interino predefinito nella definizione dell'oggetto
        IndiceTabControl += 1
        RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.TabIndex = IndiceTabControl

        'Indice di tabulazione della casella di selezione manuale del gruppo di supporto interino
        IndiceTabControl += 1
        RadioButtonSupportoInternoSpecificaUnGruppoSupporto.TabIndex = IndiceTabControl

        'Indice di tabulazione della combobox di selezione gruppo di supporto interno
        IndiceTabControl += 1
        ControlloSelezioneGruppoSupporto.TabIndex = IndiceTabControl

        'Indice di tabulazione del pannello contenitore gestione flag
        IndiceTabControl += 1
        Panel08_Flag.TabIndex = IndiceTabControl

        'Indice di tabulazione della combobox gestione flag
        IndiceTabControl += 1
        ControlloSelezioneFlag.TabIndex = IndiceTabControl

        'Rende trasparente lo sfondo dell'etichetta descrittiva della lista dei documenti allegati
        LabelDescrizioneListaDocumentiAllegati.BackColor = Color.Transparent

        'Indice di tabulazione del pannello contenitore lista documenti allegati
        IndiceTabControl += 1
        Panel09_InserimentoAllegati.TabIndex = IndiceTabControl

        'Indice di tabulazione della griglia dei documenti allegati
        IndiceTabControl += 1
        GrigliaDocumentiAllegati.TabIndex = IndiceTabControl

        'Indice di tabulazione del pulsante aggiungi documento
        IndiceTabControl += 1
        ButtonAggiungiDocumentoAChiamata.TabIndex = IndiceTabControl

        'Indice di tabulazione del pulsante rimuovi documento
        IndiceTabControl += 1
        ButtonRimuoviDocumentoDaChiamata.TabIndex = IndiceTabControl

        'Rende trasparente lo sfondo dell'etichetta descrittiva della lista dei diritti di lettura della chiamata
        LabelDescrizioneListaDirittiDiLettura.BackColor = Color.Transparent

        'Indice di tabulazione del pannello contenitore lista diritti di lettura
        IndiceTabControl += 1
        Panel10_InserimentoAutorizzazioni.TabIndex = IndiceTabControl

        'Indice di tabulazione della griglia delle autorizzazioni
        IndiceTabControl += 1
        GrigliaAutorizzazioniChiamata.TabIndex = IndiceTabControl

        'Indice di tabulazione del pulsante aggiungi autorizzazione
        IndiceTabControl += 1
        ButtonAggiungiCondivisioneAChiamata.TabIndex = IndiceTabControl

        'Indice di tabulazione del pulsante rimuovi condivisione
        IndiceTabControl += 1
        ButtonRimuoviCondivisioneDaChiamata.TabIndex = IndiceTabControl

        'Variabile di controllo caricamento
        SwControlloInCaricamento_internal = False

    End Sub

    'Globalizzazione di tutte gli elementi dell'interfaccia
    Public Sub GlobalizzaControlli()

        '####################################################################################
        '### ATTENZIONE: le propriet non vanno messe sull'evento Form1_Load
        '### ATTENZIONE: ma solo nel codice di applicazione chiamante (esempio: "Form1" ).
        '### ATTENZIONE: (Se messe sulll'evento Form1_Load possono essere sovrascritte
        '### ATTENZIONE: da codice di applicazione esterna. )
        '####################################################################################

        'Intestazione del pannello 1, titolo e sottotitolo
        '#### ERRORE/DEFAULT
        Panel01_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo & ": " & DescrizioneEstesaTipoChiamata_internal
        Panel01_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Informazioni_del_contatto

        'Descrizioni di impostazione postazione come contatto e di apertura chiama
        '#### ERRORE/DEFAULT
        CheckBoxContattoSpecificaPostazione.Text = My.Resources.Impostare_una_postazione_come_contatto_per_il_ticket
        ButtonSfogliaPostazioneContatto.Text = My.Resources.Cambia_postazione


        'Titolo schede contatto
        '#### ERRORE/DEFAULT
        TabPageContatto.Text = My.Resources.Contatto
        TabPageContattoAlternativo.Text = My.Resources.Contatto_alternativo

        'Descrizioni di impostazione contatto alternativo
        '#### ERRORE/DEFAULT
        CheckBoxContattoSpecificaContattoAlternativo.Text = My.Resources.Impostare_un_contatto_alternativo_non_presente_come_postazione_nell_organizzazione
        LabelDescrizioneNomeContattoAlternativo.Text = My.Resources.Nome_contatto_alternativo
        LabelDescrizioneTelefonoContattoAlternativo.Text = My.Resources.Telefono_contatto_alternativo
        LabelDescrizioneEMailContattoAlternativo.Text = My.Resources.eMail_contatto_alternativo
        LabelDescrizioneIndirizzoContattoAlternativo.Text = My.Resources.Indirizzo_contatto_alternativo
        LabelDescrizioneNoteContattoAlternativo.Text = My.Resources.Note_contatto_alternativo

        'Intestazione del pannello 2, titolo e sottotitolo
        '#### ERRORE/DEFAULT
        Panel02_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo & ": " & DescrizioneEstesaTipoChiamata_internal
        Panel02_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Lista_oggetti

        'Descrizione della griglia di selezione degli oggetti
        '#### ERRORE/DEFAULT
        LabelDescrizioneListaOggettiCompleta.Text = My.Resources.Lista_oggetti

        'Intestazione del pannello 3, titolo e sottotitolo
        '#### ERRORE/DEFAULT
        Panel03_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo & ": " & DescrizioneEstesaTipoChiamata_internal
        Panel03_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Selezione_tipo_problema

        'Intestazione del pannello 4, titolo e sottotitolo
        '#### ERRORE/DEFAULT
        Panel04_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo & ": " & DescrizioneEstesaTipoChiamata_internal
        Panel04_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Descrizione_del_problema

        'Descrizioni del titolo e delle note del problema
        '#### ERRORE/DEFAULT
        LabelDescrizioneTitoloProblema.Text = My.Resources.Titolo_problema
        LabelDescrizioneNoteProblema.Text = My.Resources.Note_problema

        'Intestazione del pannello 5, titolo e sottotitolo
        '#### ERRORE/DEFAULT
        Panel05_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo & ": " & DescrizioneEstesaTipoChiamata_internal
        Panel05_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Lista_degli_oggetti_compatibili_con_il_tipo_di_problema

        'Descrizioni della griglia degli oggetti compatibili con il tipo di problema scelto
        '#### ERRORE/DEFAULT
        LabelDescrizioneListaOggettiCompatibiliConTipoProblema.Text = My.Resources.Lista_degli_oggetti_compatibili_con_il_tipo_di_problema

        'Intestazione del pannello 6, titolo e sottotitolo
        '#### ERRORE/DEFAULT
        Panel06_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo & ": " & DescrizioneEstesaTipoChiamata_internal
        Panel06_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Selezione_del_fornitore_e_del_contratto

        'Descrizione tipo di assegnazione del supporto (esterno/interno)
        '#### ERRORE/DEFAULT
        RadioButtonSupportoEsternoNessunFornitoreEContratto.Text = My.Resources.Nessun_fornitore_o_contratto_di_supporto

        'Descrizione spec ifca
        '#### ERRORE/DEFAULT
        RadioButtonSupportoEsternoUsaFornitoreEContrattoPredefinitiOggetto.Text = My.Resources.Seleziona_il_fornitore_e_il_contratto_di_supporto_predefiniti_per_l_oggetto
        RadioButtonSupportoEsternoSpecificaUnFornitoreEUnContratto.Text = My.Resources.Seleziona_un_fornitore_e_un_contratto_di_supporto_specifici

        'Descrizione spec ifca
        '#### ERRORE/DEFAULT
        LabelDescrizioneDataScadenzaAttività.Text = My.Resources.Data_scadenza_attività

        'Descrizione codice chiamata esterna
        '#### ERRORE/DEFAULT
        LabelDescrizioneCodiceChiamataEsterna.Text = My.Resources.Codice_ticket_del_fornitore

        'Intestazione del pannello 7, titolo e sottotitolo
        '#### ERRORE/DEFAULT
        Panel07_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo & ": " & DescrizioneEstesaTipoChiamata_internal
        Panel07_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Selezione_del_gruppo_di_supporto

        'Descrizione tipo di assegnazione del supporto (esterno/interno)
        '#### ERRORE/DEFAULT
        RadioButtonSupportoInternoUsaGruppoSupportoPredefinitoOggetto.Text = My.Resources.Seleziona_il_gruppo_di_supporto_predefinito_per_l_oggetto
        RadioButtonSupportoInternoSpecificaUnGruppoSupporto.Text = My.Resources.Seleziona_un_gruppo_di_supporto_specifico

        'Intestazione del pannello 8, titolo e sottotitolo
        '#### ERRORE/DEFAULT
        Panel08_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo & ": " & DescrizioneEstesaTipoChiamata_internal
        Panel08_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Flag

        'Intestazione del pannello 9, titolo e sottotitolo
        '#### ERRORE/DEFAULT
        Panel09_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo & ": " & DescrizioneEstesaTipoChiamata_internal
        Panel09_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Lista_dei_documenti_allegati

        'Descrizioni della griglia di documenti allegati
        '#### ERRORE/DEFAULT
        LabelDescrizioneListaDocumentiAllegati.Text = My.Resources.Lista_dei_documenti_allegati

        'Intestazione del pannello 10, titolo e sottotitolo
        '#### ERRORE/DEFAULT
        Panel10_PanelIntestazione_LabelTitoloIntestazione.Text = My.Resources.Tipo & ": " & DescrizioneEstesaTipoChiamata_internal
        Panel10_PanelIntestazione_LabelSottotitoloIntestazione.Text = My.Resources.Permessi_di_lettura

        'Descrizione della griglia dei diritti di lettura della chiamata
        '#### ERRORE/DEFAULT
        LabelDescrizioneListaDirittiDiLettura.Text = My.Resources.Lista_degli_utenti_con_diritto_di_lettura

    End Sub

#End Region

#Region " Proprietà "

    'Esito della procedura
    Public ReadOnly Property ErroreProcedura() As Boolean
        Get
            Return SwErroreProcedura_internal
        End Get
    End Property

    'Descrizione dell'errore della procedura
    Public ReadOnly Property DescrizioneErrore() As String
        Get
            Return StringaDescrizioneErrore_internal
        End Get
    End Property

#End Region

End Class
