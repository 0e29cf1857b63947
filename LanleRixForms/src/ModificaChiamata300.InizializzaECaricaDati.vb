'**********************************************************
'* --- MODIFICA CHIAMATA 300 ---
'**********************************************************
Imports LanleRix.Registry

Partial Public Class ModificaChiamata300
    Inherits System.Windows.Forms.UserControl

#Region " --- PROPRIETA' ESTERNE ALLA CLASSE --- "
    '******************************************************************************
    'Proprietà devono essere richiamate obbligatoriamente
    'UTILIZZO DAL FORM O DAL FORM MDI :
    '******************************************************************************
    Public Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        ' Only the first call does anything. Later calls with a different server, database or
        ' timeout leave the earlier values in place. The flag is set after the registry and
        ' database calls below, so if one of them throws, a later call runs the whole block again.
        If SwControlloInizializzato_internal = False Then
            'Registro
            ChiaviRegistro_internal = New ChiaviRegistro
            'SP
            LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut)
            'server e database e timeout
            NomeServer_internal = NomeServer
            ' The server, database and timeout stored here are what RefreshChiamata checks before
            ' loading and what MostraElencoModifiche and MostraElencoSospensioni pass to their
            ' dialogs. A timeout of zero or below stored on the first call means RefreshChiamata
            ' never loads anything, because its guard needs a value above 0.
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            'versione database
            VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)
            'FormatoData testo
            FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga
            ' The four date formats come from the registry defaults once. Because only the first
            ' call runs this block, every later CaricaDati on the same control reuses them.
            FormatoDataLunga_internal = ChiaviRegistro_internal.Default_FormatoDataLunga
            FormatoDataOraBreve_internal = ChiaviRegistro_internal.Default_FormatoDataOraBreve
            FormatoDataBreve_internal = ChiaviRegistro_internal.Default_FormatoDataBreve
            'controllo inizializzato
            SwControlloInizializzato_internal = True
        End If
    End Sub
    ''' <summary>
    ''' The order matters. Initialization comes first so the stored connection values exist before
    ''' RefreshChiamata tests them. Then the organization, year and number of the call are set, then
    ''' the alarm value and the progress bar, and only then the load. Each call reloads the call it
    ''' is given, but server, database and timeout are taken only from the first call.
    ''' ProgressBarMDI is only stored; this method never reassigns the caller's variable.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Numero As Int32, ByRef ProgressBarMDI As ProgressBar)
        '*****************************************
        'proprietà obbligatoria
        '*****************************************
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        '*****************************************
        'proprietà obbligatorie
        '*****************************************
        SIDOrganizzazione = Organizzazione
        ' Year and number, together with SIDOrganizzazione, are the same three values the two log
        ' dialogs receive. A later CaricaDati with another call overwrites them before the reload.
        AnnoRiferimento = Anno
        NumeroChiamata = Numero
        '*****************************************
        'leggo l'allarme chiamate
        '*****************************************
        If LeggiChiaveGarbeVoAllarmeChiamate(AllarmeChiamate) = False Then
            ' When the registry reading returns False, the value is forced to 120 whatever the
            ' call left in it. When the reading returns True, the value is left as the call set
            ' it.
            AllarmeChiamate = 120
        End If
        '*****************************************
        ' carico la variabile pubblica della ProgressBar presa da ModificaChiamata
        '*****************************************
        ProgressBarCaricamentoDati = ProgressBarMDI
        '***********************************************
        'carico la chiamata
        '***********************************************
        RefreshChiamata()
    End Sub
    ''' <summary>
    ''' This is public, so it can also be called alone to reload the call already set by CaricaDati.
    ''' FinestraInCaricamento stays True for the whole load. There is no Try/Finally, so an
    ''' exception from either loader leaves it True.
    ''' </summary>
    Public Sub RefreshChiamata()
        FinestraInCaricamento = True
        '*****************************************
        'c'è tutto per poterlo fare
        '*****************************************
        If ConnectionTimeOut_internal > 0 And _
            NomeServer_internal <> "" And _
            NomeDataBase_internal <> "" Then
            ' The guard uses And, so all three tests run. VB compares a Nothing string as equal to
            ' "". A control that never went through InizializzaControllo therefore has an empty
            ' server name and skips both loaders. The result of CaricaDatiLogiXbase is not
            ' checked; only the genealogy result changes the tabs.
            CaricaDatiLogiXbase()
            If CaricaDatiGenealogia() = False Then
                ' The page is only removed from TabControlChiamata, so a later refresh that does
                ' find genealogy data adds it back.
                TabControlChiamata.TabPages.Remove(TabPageGenealogia)
            ElseIf Not TabControlChiamata.TabPages.Contains(TabPageGenealogia) Then
                ' Add appends at the end of the collection. The Load handler puts
                ' TabPageGenealogia in the last of its ten positions, so the page comes back where
                ' it was when the other nine pages are still present.
                TabControlChiamata.TabPages.Add(TabPageGenealogia)
            End If

        End If
        ' The flag is cleared even when the guard skipped loading, so a refresh without a
        ' connection still ends with FinestraInCaricamento False.
        FinestraInCaricamento = False
    End Sub
    ''' <summary>
    ''' This opens a modal log dialog for the current call, using the connection and identifiers
    ''' stored by InizializzaControllo and CaricaDati. If it is called before CaricaDati, the dialog
    ''' gets whatever those fields hold by default.
    ''' </summary>
    Public Sub MostraElencoModifiche()
        '******************************************************************************
        ' Richiama la form
        '******************************************************************************
        Dim NuovoFrmLogModifiche As New FormLogModifiche
        ' ModuloFunzioni.GUID_NULLO goes in the fifth position, between the organization and the
        ' year. The call blocks until the user closes the dialog.
        NuovoFrmLogModifiche.ShowDialogConDatiModificheChiamata(NomeServer_internal, _
                                                                NomeDataBase_internal, _
                                                                ConnectionTimeOut_internal, _
                                                                SIDOrganizzazione, _
                                                                ModuloFunzioni.GUID_NULLO, _
                                                                AnnoRiferimento, _
                                                                NumeroChiamata)
    End Sub
    ''' <summary>
    ''' Same arguments as MostraElencoModifiche; only the dialog method differs. The two must
    ''' receive the same identifiers to show the same call.
    ''' </summary>
    Public Sub MostraElencoSospensioni()
        '******************************************************************************
        ' Richiama la form
        '******************************************************************************
        Dim FrmLogModifiche As New FormLogModifiche
        FrmLogModifiche.ShowDialogConDatiSospensioniChiamata(NomeServer_internal, _
                                                             NomeDataBase_internal, _
                                                             ConnectionTimeOut_internal, _
                                                             SIDOrganizzazione, _
                                                             ModuloFunzioni.GUID_NULLO, _
                                                             AnnoRiferimento, _
                                                             NumeroChiamata)
    End Sub
    '*************************************************************************************************
    'EVENTI PER L'ESTERNO DELLA FORM O DELLA USER CONTROL PER AGGIORNARE DA ESTERNO ETICHETTE E CAMPI
    '*************************************************************************************************
    'EVENTO PER LO SPOSTAMENTO IN ORGANIZZAZIONI DIVERSE (IN MODO DA COSTRUIRE UN ALBERO DI GENEALOGIA)

#End Region

#Region " --- EVENT HANDLERS --- "
    ''' <summary>
    ''' Setup runs in a fixed order: tree icons, then captions, then tab placement, transparent
    ''' labels, keyboard order and finally the service grid columns. None of it depends on
    ''' CaricaDati, so the control can load before any data is read.
    ''' </summary>
    Private Sub ModificaChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The genealogy tree takes its icons from Icone_internal's image list, so icon indexes
        ' used on its nodes refer to that list.
        Albero.ImageList = Icone_internal.ImageListDinamica
        '**********************************************
        'settaggio caption controlli presenti in Form
        '**********************************************
        GlobalizzaControlli()
        '****************************************************
        'tutti i controlli sono presenti e caricati
        '****************************************************
        Try
            ' Each assignment puts a page at a fixed index, so the on-screen tab order follows
            ' this list. If any assignment throws, for example because the collection has fewer
            ' positions than the index, the remaining pages are left where they were. The
            ' exception is ignored.
            TabControlChiamata.TabPages(0) = TabPageGenerale
            TabControlChiamata.TabPages(1) = TabPageGuasto
            TabControlChiamata.TabPages(2) = TabPageOperatore
            TabControlChiamata.TabPages(3) = TabPageServiziAccessori
            TabControlChiamata.TabPages(4) = TabPageFlag
            TabControlChiamata.TabPages(5) = TabPageSospensione
            TabControlChiamata.TabPages(6) = TabPageChiusura
            TabControlChiamata.TabPages(7) = TabPageSLA
            TabControlChiamata.TabPages(8) = TabPageDocumenti
            ' Genealogia is placed last, which matches RefreshChiamata re-adding it with Add at
            ' the end.
            TabControlChiamata.TabPages(9) = TabPageGenealogia
        Catch ex As Exception
            'niente, neanche
        End Try
        'trasparente
        LabelOrganizzazione1.BackColor = Color.Transparent
        ' The caption labels get a transparent background so the container behind them shows
        ' through, whatever colour the designer gave them.
        LabelNumeroChiamata1.BackColor = Color.Transparent
        LabelScadenzaRisposta1.BackColor = Color.Transparent
        LabelScadenzaChiusura1.BackColor = Color.Transparent
        LabelStatoChiamata1.BackColor = Color.Transparent
        'trasparenti 
        LabelNomeContatto.BackColor = Color.Transparent
        LabelTelefonoContatto.BackColor = Color.Transparent
        LabelEMailContatto.BackColor = Color.Transparent
        LabelGruppoSupporto.BackColor = Color.Transparent
        LabelOperatoreAssegnato1.BackColor = Color.Transparent
        LabelDataAssegnazione1.BackColor = Color.Transparent
        LabelOperatoreAssegnazione1.BackColor = Color.Transparent
        'trasparenti
        LabelServizioAccessorio.BackColor = Color.Transparent
        'trasparenti
        LabelGuasto.BackColor = Color.Transparent
        LabelNoteGuasto.BackColor = Color.Transparent
        LabelDataApertura1.BackColor = Color.Transparent
        LabelOperatoreApertura1.BackColor = Color.Transparent
        'trasparenti
        LabelContratto.BackColor = Color.Transparent
        LabelTipoPriorità.BackColor = Color.Transparent
        LabelTipoCopertura.BackColor = Color.Transparent
        ' LabelMinutiResponse2 and LabelMinutiFix2 are made transparent like the others;
        ' GlobalizzaControlli sets their text from the Risposta and Fix resources.
        LabelMinutiResponse2.BackColor = Color.Transparent
        LabelMinutiFix2.BackColor = Color.Transparent
        'trasparenti
        LabelSospensione.BackColor = Color.Transparent
        LabelNoteSospensione1.BackColor = Color.Transparent
        LabelDataSospensione1.BackColor = Color.Transparent
        LabelOperatoreSospensione1.BackColor = Color.Transparent
        'trasparenti
        LabelRiparazione.BackColor = Color.Transparent
        LabelNoteRiparazione1.BackColor = Color.Transparent
        LabelDataChiusura1.BackColor = Color.Transparent
        LabelOperatoreChiusura1.BackColor = Color.Transparent
        LabelDataUltimaModifica1.BackColor = Color.Transparent
        LabelOperatoreUltimaModifica1.BackColor = Color.Transparent
        'trasparenti
        LabelFlag1.BackColor = Color.Transparent
        LabelFlag2.BackColor = Color.Transparent
        LabelFlag3.BackColor = Color.Transparent
        'trasparenti
        LabelDocumentiChiamata.BackColor = Color.Transparent
        'trasparenti
        LabelComandiOggetto.BackColor = Color.Transparent
        '
        '********************************************************************************
        'inizializzo il TabIndex dei controlli que li voglio ordinare nell'ambito di Form
        '********************************************************************************
        Dim indice As Integer
        ' The counter gives each control the next integer from 0, so Tab visits them in the order
        ' written here. TabIndex orders only controls that share the same parent container, so
        ' controls on different tab pages are not ordered against each other by these numbers. To
        ' insert a control, add its pair of lines at the wanted position; everything after it
        ' shifts by one.
        indice = 0
        TextBoxNomeContatto.TabIndex = indice
        indice = indice + 1
        TextBoxTelefonoContatto.TabIndex = indice
        indice = indice + 1
        TextBoxEMailContatto.TabIndex = indice
        indice = indice + 1
        ButtonInviaEMail.TabIndex = indice
        indice = indice + 1
        ButtonModificaHardware.TabIndex = indice
        indice = indice + 1
        ButtonProprietàPostazione.TabIndex = indice
        indice = indice + 1
        ButtonProprietàOggetto.TabIndex = indice
        indice = indice + 1
        ButtonSpostaOggetto.TabIndex = indice
        indice = indice + 1
        ButtonScaricaOggetto.TabIndex = indice
        indice = indice + 1
        ImageComboTipiGuasto.TabIndex = indice
        indice = indice + 1
        TextBoxNoteGuasto.TabIndex = indice
        indice = indice + 1
        ImageComboGruppiSupporto.TabIndex = indice
        indice = indice + 1
        ButtonAssegnaChiamata.TabIndex = indice
        indice = indice + 1
        ImageComboServiziAccessori.TabIndex = indice
        indice = indice + 1
        ButtonAggiungiServizio.TabIndex = indice
        indice = indice + 1
        ImageComboTipiFlag1.TabIndex = indice
        indice = indice + 1
        TextBoxNoteFlag1.TabIndex = indice
        indice = indice + 1
        ImageComboTipiFlag2.TabIndex = indice
        indice = indice + 1
        TextBoxNoteFlag2.TabIndex = indice
        indice = indice + 1
        ImageComboTipiFlag3.TabIndex = indice
        indice = indice + 1
        TextBoxNoteFlag3.TabIndex = indice
        indice = indice + 1
        ImageComboTipiSospensione.TabIndex = indice
        indice = indice + 1
        TextBoxNoteSospensione.TabIndex = indice
        indice = indice + 1
        ButtonSospendiChiamata.TabIndex = indice
        indice = indice + 1
        ImageComboTipiRiparazione.TabIndex = indice
        indice = indice + 1
        TextBoxNoteRiparazione.TabIndex = indice
        indice = indice + 1
        ButtonChiudiChiamata.TabIndex = indice
        indice = indice + 1
        ImageComboContratti.TabIndex = indice
        indice = indice + 1
        ImageComboTipiPriorità.TabIndex = indice
        indice = indice + 1
        ImageComboTipiCopertura.TabIndex = indice
        indice = indice + 1
        ElencoDocumentiChiamata.TabIndex = indice
        indice = indice + 1
        ButtonAggiungiDocumentoAChiamata.TabIndex = indice
        indice = indice + 1
        ButtonEliminaDocumentoDaChiamata.TabIndex = indice
        indice = indice + 1
        ButtonApriChiamataFiglia.TabIndex = indice
        indice = indice + 1
        ' With 35 controls numbered from 0, the tree ends at TabIndex 34 and is the last stop in
        ' its container.
        AlberoGenealogico.TabIndex = indice

        '****************************************
        'inizializzazione della GridView
        '****************************************
        'setta i colori del datagrid
        ColonnaDescrizioneServizio = New DataGridViewTextBoxColumn
        ColonnaQuantità = New DataGridViewTextBoxColumn
        ColonnaSID = New DataGridViewTextBoxColumn
        GridServiziAccessori.DefaultCellStyle.SelectionBackColor = SystemColors.Highlight
        GridServiziAccessori.DefaultCellStyle.SelectionForeColor = SystemColors.HighlightText
        With ColonnaDescrizioneServizio
            '----------------------------------------------------------------------------
            'colonna descrizione servizio
            '----------------------------------------------------------------------------
            .ValueType = "".GetType
            ' FontStyle.Regular is 0, so the Or leaves the grid font's style unchanged: Bold (1)
            ' Or Regular (0) is still 1. Each column therefore gets its own Font built from the
            ' grid font with the same style.
            .DefaultCellStyle.Font = New Font(GridServiziAccessori.Font, _
               GridServiziAccessori.Font.Style Or FontStyle.Regular)
            .HeaderText = My.Resources.Descrizione_servizio
            .Name = "DescrizioneServizio"
            .Visible = True
            ' AllCells sizes the column to its widest cell, header included, so long service
            ' descriptions widen the grid rather than being cut off.
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        End With
        GridServiziAccessori.Columns.Add(ColonnaDescrizioneServizio)
        With ColonnaQuantità
            '----------------------------------------------------------------------------
            'colonna Quantità
            '----------------------------------------------------------------------------
            .ValueType = "".GetType
            .DefaultCellStyle.Font = New Font(GridServiziAccessori.Font, _
               GridServiziAccessori.Font.Style Or FontStyle.Regular)
            .HeaderText = My.Resources.Quantità
            .Name = "Quantità"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        End With
        GridServiziAccessori.Columns.Add(ColonnaQuantità)
        ' The SID column is added but never shown. It can be reached by its Name "SID" from the
        ' row being read.
        With ColonnaSID
            '----------------------------------------------------------------------------
            'colonna SID
            '----------------------------------------------------------------------------
            .ValueType = "".GetType
            .DefaultCellStyle.Font = New Font(GridServiziAccessori.Font, _
               GridServiziAccessori.Font.Style Or FontStyle.Regular)
            .HeaderText = My.Resources.SID
            .Name = "SID"
            ' Hidden columns take no width, so no AutoSizeMode is set here.
            .Visible = False
        End With
        GridServiziAccessori.Columns.Add(ColonnaSID)
    End Sub
    ''' <summary>
    ''' This is public, so it can be called again to reapply every caption. Each text and image is
    ''' read from My.Resources at call time and follows the resource culture in effect then.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        'qua setto i nomi delle LABEL e delle CAPTION di tutti i controlli presenti nella Form
        'Label
        LabelOrganizzazione1.Text = My.Resources.Organizzazione
        LabelNumeroChiamata1.Text = My.Resources.Numero_ticket
        LabelScadenzaRisposta1.Text = My.Resources.Scadenza_risposta
        LabelScadenzaChiusura1.Text = My.Resources.Scadenza_chiusura
        LabelStatoChiamata1.Text = My.Resources.Status
        LabelUrgenza.Text = My.Resources.Urgenza
        TabPageGenerale.Text = My.Resources.Generale
        TabPageGuasto.Text = My.Resources.Guasto
        TabPageOperatore.Text = My.Resources.Operatore
        TabPageServiziAccessori.Text = My.Resources.Servizi_aggiuntivi
        TabPageFlag.Text = My.Resources.Flag
        TabPageSospensione.Text = My.Resources.Sospensione
        TabPageChiusura.Text = My.Resources.Chiusura
        TabPageSLA.Text = My.Resources.SLA
        TabPageDocumenti.Text = My.Resources.Documenti
        ' The caption stays on the page object even while RefreshChiamata has the page removed, so
        ' a re-added page shows the same text.
        TabPageGenealogia.Text = My.Resources.Genealogia
        LabelNomeContatto.Text = My.Resources.Nome_contatto
        LabelEMailContatto.Text = My.Resources.eMail
        LabelTelefonoContatto.Text = My.Resources.Telefono
        ButtonModificaHardware.Text = My.Resources.Sostituisci_oggetto
        ButtonProprietàPostazione.Text = My.Resources.Postazione
        LabelComandiOggetto.Text = My.Resources.Comandi_dell_oggetto
        ButtonProprietàOggetto.Text = My.Resources.Proprietà
        ButtonSpostaOggetto.Text = My.Resources.Sposta
        ButtonScaricaOggetto.Text = My.Resources.Scarica
        LabelGuasto.Text = My.Resources.Guasto
        LabelNoteGuasto.Text = My.Resources.Note_guasto
        LabelDataApertura1.Text = My.Resources.Data_apertura
        LabelOperatoreApertura1.Text = My.Resources.Operatore_apertura
        LabelGruppoSupporto.Text = My.Resources.Gruppo_supporto
        LabelOperatoreAssegnato1.Text = My.Resources.Operatore_assegnato
        LabelDataAssegnazione1.Text = My.Resources.Data_assegnazione
        LabelOperatoreAssegnazione1.Text = My.Resources.Operatore_assegnazione
        LabelOperatoreAssegnazione1.Text = My.Resources.Operatore_assegnazione
        ButtonAssegnaChiamata.Text = My.Resources.Assegna_operatore
        LabelServizioAccessorio.Text = My.Resources.Descrizione_servizio
        ButtonAggiungiServizio.Text = My.Resources.Aggiungi
        LabelFlag1.Text = My.Resources.Flag1
        LabelFlag2.Text = My.Resources.Flag2
        LabelFlag3.Text = My.Resources.Flag3
        LabelSospensione.Text = My.Resources.Sospensione
        LabelNoteSospensione1.Text = My.Resources.Note_sospensione
        LabelDataSospensione1.Text = My.Resources.Data_sospensione
        LabelOperatoreSospensione1.Text = My.Resources.Operatore_sospensione
        ButtonSospendiChiamata.Text = My.Resources.Sospendi
        ButtonRiattivaChiamata.Text = My.Resources.Riattiva
        LabelRiparazione.Text = My.Resources.Riparazione
        LabelNoteRiparazione1.Text = My.Resources.Note_guasto
        LabelDataChiusura1.Text = My.Resources.Data_chiusura
        LabelOperatoreChiusura1.Text = My.Resources.Operatore_chiusura
        ButtonChiudiChiamata.Text = My.Resources.Chiudi
        LabelContratto.Text = My.Resources.Contratto
        LabelTipoPriorità.Text = My.Resources.Priorità
        LabelTipoCopertura.Text = My.Resources.Copertura
        LabelMinutiResponse2.Text = My.Resources.Risposta
        LabelMinutiFix2.Text = My.Resources.Fix
        '**********************
        'immagini dei pulsanti
        '**********************
        PictureBoxGrafico.Image = My.Resources.IMG_CALENDARIO
        PictureBoxGraficoNascosto.Image = My.Resources.IMG_CALENDARIO
        PictureBoxGraficoNascostoVietato.Image = My.Resources.IMG_CALENDARIO_VIETATO
        LabelDocumentiChiamata.Text = My.Resources.Documenti
        LabelDataUltimaModifica1.Text = My.Resources.Ultima_modifica
        LabelOperatoreUltimaModifica1.Text = My.Resources.Operatore_ultima_modifica
        'pulsante chiamata figlia
        ButtonApriChiamataFiglia.Text = My.Resources.Apri_chiamata_figlia
    End Sub
#End Region

End Class
