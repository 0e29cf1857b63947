' Handlers for the main MDI window's File, View and Tools menu items and toolbar buttons, where
' each menu item and its toolbar twin call the same PremutoBottone routine so both behave alike.
' The external data import counts the server connections among the top-level nodes of Asset1's
' tree, settles on one target (directly when there is one, through a selection dialog when there
' are several), opens a TSV file and passes its stream to the loader form that matches the target
' database version. Other handlers create a database and optionally register it, run the update
' check, show or hide the structure pane and persist that choice, open LanleRix object and query
' files, and exit. Save and print preview act on the active MDI child, chosen by the TipoMDIChild
' value kept in its Tag. During an import, Asset1 and the import menu item stay disabled until the
' loader call returns.
Option Explicit On

Imports LanleRix.Analysis
Imports Microsoft.Win32
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms
Imports LanleRix.Registry
Imports System.IO
Imports LanleRix.Report
Imports LanleRix.Struttura
Imports LanleRix.Configurazione
Imports LanleRix.SistemaGA
Imports System.ServiceProcess
Imports System.Data.SqlClient
Imports LanleRix.CaricamentoDati
Imports System.Runtime.InteropServices
Imports LanleRix.ImportExport
Imports LanleRix.ModuliStampa
Imports LanleRix.IconeHardware
Imports System.Management
Imports LanleRix.ImageControls
Imports LanleRix.ImageControls.ColorEditor
Imports System.Threading.Thread
Imports System.Data.Odbc
Imports LanleRixConsoleServerSchedulatore.CaricamentoDatiLog
Imports System.Drawing.Printing
Imports LanleRix.Forms.Struttura

Partial Public Class FormMDIMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Bulk-loads a TSV file into one connected database, picking the loader form by database
    ''' version; every early exit shows a message or simply returns, and nothing is imported unless
    ''' a target, a readable file and the user's confirmation are all present.
    ''' </summary>
    Private Sub MenuStripStrumentiImportaDatiEsterni_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MainMenuStripStrumentiImportaDatiEsterni.Click
        Dim FormSceltaConnessione As New FormSceltaConnessione
        Dim RitornoFormSceltaConnessione As ElementoConnessione
        Dim NomeServerDestinazione As String = ""
        Dim NomeDataBaseDestinazione As String = ""
        Dim VersioneDataBaseDestinazione As Version


        Dim FinestraLogFileDialog As New Windows.Forms.OpenFileDialog

        Dim streamfinestraLogFileDialog As Stream
        Dim PathAssoluto As String
        Dim NomeFileSenzaPath As String
        Dim ImportazionePressoLogEreditato250 As Boolean = False

        Dim NodoTemp As TreeNode
        Dim NumeroDiConnessioniValide As Int16
        Dim Exc As Exception
        Try
            ' Indexing an empty TreeNodeCollection throws ArgumentOutOfRangeException; it is
            ' caught here so an empty tree takes the same path as "no connections" below.
            NodoTemp = Asset1.Albero.Nodes(0)
        Catch Exc
            NodoTemp = Nothing
        End Try
        If NodoTemp Is Nothing Then
            'si deve gestire diversamente, NON PUO' ESISTERE PERCHE
            'LA VOCE DI MENU E' DISABILITATA PER ASSENZA DI CONNESSIONI (IL MENU SI AGGIORNA IN TEMPO REALE
            'CON GLI EVENTI.
            MsgBox(My.Resources.Non_ci_sono_connessioni_valide_Predisporre_una_connessione_valida_e_ritentare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        Else
            NumeroDiConnessioniValide = 0
            ' Only top-level nodes are visited, through NextNode, so servers nested deeper are
            ' never counted; the first matching node supplies the target used when it turns out to
            ' be the only one.
            Do While NodoTemp IsNot Nothing
                ' Only the three server node types count as valid targets; any other top-level
                ' node is skipped but still advances the walk.
                If NodoTemp.Tag.TipoNodo = TipoNodoAlberoStruttura.ServerAggiornato Or _
                    NodoTemp.Tag.TipoNodo = TipoNodoAlberoStruttura.ServerAggiornabile Or _
                    NodoTemp.Tag.TipoNodo = TipoNodoAlberoStruttura.ServerLegacy Then
                    NumeroDiConnessioniValide += 1
                    If NumeroDiConnessioniValide = 1 Then
                        NomeServerDestinazione = NodoTemp.Tag.NomeServer
                        NomeDataBaseDestinazione = NodoTemp.Tag.NomeDataBase
                        VersioneDataBaseDestinazione = NodoTemp.Tag.VersioneDataBase
                    End If
                End If
                NodoTemp = NodoTemp.NextNode
            Loop
            Select Case NumeroDiConnessioniValide
                Case 0
                    'non dovrebbe capitare, perche - di
                    'solito - se esiste materialmente del menu di sottoprime connessioni
                    'esiste almeno una connessione valida
                    MsgBox(My.Resources.Non_ci_sono_connessioni_valide_su_cui_effettuare_questo_tipo_di_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Case 1
                    RitornoFormSceltaConnessione = New ElementoConnessione(NomeServerDestinazione, NomeDataBaseDestinazione, VersioneDataBaseDestinazione)
                Case Is > 1
                    RitornoFormSceltaConnessione = FormSceltaConnessione.ShowDialogConDati(Asset1, False)
                    If Not RitornoFormSceltaConnessione Is Nothing Then
                        NomeServerDestinazione = RitornoFormSceltaConnessione.NomeServer
                        NomeDataBaseDestinazione = RitornoFormSceltaConnessione.NomeDataBase
                        VersioneDataBaseDestinazione = RitornoFormSceltaConnessione.VersioneDataBase
                    End If
            End Select
            If NumeroDiConnessioniValide >= 1 And Not RitornoFormSceltaConnessione Is Nothing Then
                FinestraLogFileDialog.DefaultExt = "tsv"
                FinestraLogFileDialog.Filter = My.Resources.Tutti_i_file & " (*.*)|*.*|TSV (*.tsv)|*.tsv"
                ' FilterIndex is 1-based, so 2 preselects the TSV entry rather than "all files".
                FinestraLogFileDialog.FilterIndex = 2
                FinestraLogFileDialog.RestoreDirectory = True
                If FinestraLogFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                    PathAssoluto = FinestraLogFileDialog.FileName
                    NomeFileSenzaPath = StringaNomeFileSenzaPath(PathAssoluto)
                    ' Lets pending window messages run after the file dialog closes, before the
                    ' file is opened.
                    Application.DoEvents()
                    Try
                        ' If the file cannot be opened, the flag ImportazionePressoLogEreditato250
                        ' is set here, and only here, to True; everything after the message is
                        ' then skipped, so no stream needs closing.
                        streamfinestraLogFileDialog = FinestraLogFileDialog.OpenFile()
                    Catch exc
                        ImportazionePressoLogEreditato250 = True
                        MsgBox(exc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try
                    If ImportazionePressoLogEreditato250 = False Then
                        If Not streamfinestraLogFileDialog Is Nothing Then
                            If MsgBox(My.Resources.Il_file_di_importazione_deve_essere_nel_formato_TSV_con_le_colonne_ordinate_come_riportato_nella_documentazione_allegata_Consultare_la_guida_prima_per_comprendere_tutte_le_implicazioni_di_una_importazione_massiva_di_dati_dentro_LanleRix_Vuoi_procedere, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                                FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                                Application.DoEvents()
                                Asset1.Enabled = False
                                Me.MainMenuStripStrumentiImportaDatiEsterni.Enabled = False
                                ' Each loader form is opened as an MDI child of the main window.
                                ' For example 2.5.0 gets the 250 form, exactly 3.0.0 gets 300,
                                ' exactly 3.0.1 gets 301, 3.0.2 or 3.0.3 gets 302, and 3.1.0 falls
                                ' to Case Else and gets 350.
                                Select Case VersioneDataBaseDestinazione
                                    Case Is < New Version(3, 0, 0)
                                        Dim FormCaricamentoDatiTabellaLogEreditato250 As New FormCaricamentoDatiTabellaLogEreditato250
                                        FormCaricamentoDatiTabellaLogEreditato250.MdiParent = FinestraMDIMain_global
                                        FormCaricamentoDatiTabellaLogEreditato250.ShowNoDialogConDati(NomeServerDestinazione, NomeDataBaseDestinazione, ConnectionTimeOut_internal, ProgressBarCaricamentoDati, My.Resources.Caricamento_organizzazione, streamfinestraLogFileDialog, PathAssoluto, NomeFileSenzaPath)
                                    Case New Version(3, 0, 0)
                                        Dim FormCaricamentoDatiTabellaLogEreditato300 As New FormCaricamentoDatiTabellaLogEreditato300
                                        FormCaricamentoDatiTabellaLogEreditato300.MdiParent = FinestraMDIMain_global
                                        FormCaricamentoDatiTabellaLogEreditato300.ShowNoDialogConDati(NomeServerDestinazione, NomeDataBaseDestinazione, ConnectionTimeOut_internal, ProgressBarCaricamentoDati, My.Resources.Caricamento_organizzazione, streamfinestraLogFileDialog, PathAssoluto, NomeFileSenzaPath)
                                    Case New Version(3, 0, 1)
                                        Dim FormCaricamentoDatiTabellaLogEreditato301 As New FormCaricamentoDatiTabellaLogEreditato301
                                        FormCaricamentoDatiTabellaLogEreditato301.MdiParent = FinestraMDIMain_global
                                        FormCaricamentoDatiTabellaLogEreditato301.ShowNoDialogConDati(NomeServerDestinazione, NomeDataBaseDestinazione, ConnectionTimeOut_internal, ProgressBarCaricamentoDati, My.Resources.Caricamento_organizzazione, streamfinestraLogFileDialog, PathAssoluto, NomeFileSenzaPath)
                                    Case New Version(3, 0, 2) To New Version(3, 0, 3)
                                        Dim FormCaricamentoDatiTabellaLogEreditato302 As New FormCaricamentoDatiTabellaLogEreditato302
                                        FormCaricamentoDatiTabellaLogEreditato302.MdiParent = FinestraMDIMain_global
                                        FormCaricamentoDatiTabellaLogEreditato302.ShowNoDialogConDati(NomeServerDestinazione, NomeDataBaseDestinazione, ConnectionTimeOut_internal, ProgressBarCaricamentoDati, My.Resources.Caricamento_organizzazione, streamfinestraLogFileDialog, PathAssoluto, NomeFileSenzaPath)
                                    Case Else
                                        Dim FormCaricamentoDatiTabellaLogEreditato350 As New FormCaricamentoDatiTabellaLogEreditato350
                                        FormCaricamentoDatiTabellaLogEreditato350.MdiParent = FinestraMDIMain_global
                                        ' Unlike the other branches, the 350 loader is not passed
                                        ' the bare file name, only the full path.
                                        FormCaricamentoDatiTabellaLogEreditato350.ShowNoDialogConDati(NomeServerDestinazione, NomeDataBaseDestinazione, ConnectionTimeOut_internal, ProgressBarCaricamentoDati, My.Resources.Caricamento_organizzazione, streamfinestraLogFileDialog, PathAssoluto)
                                End Select
                                Me.MainMenuStripStrumentiImportaDatiEsterni.Enabled = True
                                Asset1.Enabled = True
                                AttivaBottoneFloppy()
                                AttivaBottoneRicerca()
                                AttivaBottoneOpzioni()
                                FinestraMDIMain_global.Cursor = Cursors.Default
                            End If
                            ' The stream is closed as soon as the loader call returns, so the
                            ' loader has to be done reading it by then.
                            streamfinestraLogFileDialog.Close()
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the database creation dialog again and again until it reports success or cancellation;
    ''' any other result, such as the still-active state it starts from, reopens it.
    ''' </summary>
    Private Sub MenuStripStrumentiCreaDataBase_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MainMenuStripStrumentiCreaDataBase.Click
        Dim FormCreazione As New LanleRix.DBM.FormCreazione
        Dim RitornoFinestra As LanleRix.DBM.RitornoFinestra
        Dim ServerCreato As String
        Dim DataBaseCreato As String


        RitornoFinestra = LanleRix.DBM.RitornoFinestra.FINESTRA_ANCORA_ATTIVA
        ServerCreato = ""
        DataBaseCreato = ""
        Do Until RitornoFinestra = LanleRix.DBM.RitornoFinestra.CREAZIONE_COMPLETATA_CON_SUCCESSO Or RitornoFinestra = LanleRix.DBM.RitornoFinestra.CANCELLATA
            RitornoFinestra = FormCreazione.ShowDialogConDati(ServerCreato, DataBaseCreato)
        Loop
        ' The server and database names are blank unless the dialog filled them in, so a cancelled
        ' run never offers registration.
        If Trim(ServerCreato) <> "" And Trim(DataBaseCreato) <> "" Then
            If MsgBox(My.Resources.Vuoi_registrare_il_database_creato_in_LanleRix_Console, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                Asset1.AAA_Connetti(ServerCreato, DataBaseCreato, ConnectionTimeOut_internal, DATA_DUMMY, True, True)
                ' The tree is written out after the connect call, so the saved connection list
                ' reflects whatever that call did to Asset1.Albero.
                ScriviChiaveCurrentUserGarbeVoConnessioni(Asset1.Albero)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The same routine runs at start; here it is told the check was requested by hand.
    ''' </summary>
    Private Sub MenuStripStrumentiLanleRixUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MainMenuStripStrumentiLanleRixUpdate.Click
        ControllaAggiornamenti(TipoEsecuzioneControlloAggiornamenti.ESECUZIONE_MANUALE)
    End Sub

    ''' <summary>
    ''' The update check (the menu's, or the automatic one at start) and its follow-up: installing a downloaded update closes the program.
    ''' </summary>
    Private Sub ControllaAggiornamenti(ByVal TipoEsecuzione As TipoEsecuzioneControlloAggiornamenti)
        Dim FormDownloadAggiornamento As New FormUpdateDownload
        Dim PathAssolutoInstallerDaLanciare As String
        Dim RitornoDownload As Boolean

        PathAssolutoInstallerDaLanciare = ""
        FinestraMDIMain_global.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        ' Returns True when an update has been downloaded, and in that case
        ' PathAssolutoInstallerDaLanciare is expected to hold the installer to run.
        RitornoDownload = FormDownloadAggiornamento.ShowDialogConDati(TipoEsecuzione, PathAssolutoInstallerDaLanciare)
        If RitornoDownload = True Then
            If MsgBox(My.Resources.È_necessario_chiudere_LanleRix_Console_al_fine_di_installare_l_aggiornamento_scaricato_Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                ' Shell starts the installer without waiting for it; the last update phase is
                ' written to the registry before Application.Exit so it is recorded even though
                ' the program closes.
                Shell(PathAssolutoInstallerDaLanciare, AppWinStyle.NormalFocus)
                ChiaviRegistro_public.UltimaFaseAutoUpdateEseguita = UltimaAzioneUpdate.FINITO_OK_CON_UPDATE
                Application.Exit()
            Else
                MsgBox(My.Resources.L_aggiornamento_di_LanleRix_Console_è_stato_annullato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                ' If the download call returns False, no update phase is written at all; only the
                ' cursor is restored.
                ChiaviRegistro_public.UltimaFaseAutoUpdateEseguita = UltimaAzioneUpdate.FINITO_OK_SENZA_UPDATE
            End If
        End If
        ' The cursor is restored to Arrow on every path, including right after Application.Exit
        ' has been called.
        FinestraMDIMain_global.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' The menu handlers from here on and the toolbar handlers below only forward to the shared
    ''' PremutoBottone routines, so a change in behaviour belongs in those routines.
    ''' </summary>
    Private Sub MenuStripStrumentiOpzioni_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MainMenuStripStrumentiOpzioni.Click

        PremutoBottoneOpzioni()

    End Sub

    Private Sub MenuStripAzioniNuovaConnessione_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MainMenuStripFileNuovaConnessione.Click

        PremutoBottoneNuovaConnessione()

    End Sub

    Private Sub MenuStripAzioniSalva_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MainMenuStripFileSalva.Click

        PremutoBottoneSalva()

    End Sub

    Private Sub ToolStripButtonStruttura_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonStruttura.Click

        PremutoBottoneStruttura()

    End Sub

    Private Sub ToolStripButtonNuovaConnessione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonNuovaConnessione.Click
        PremutoBottoneNuovaConnessione()
    End Sub

    Private Sub ToolStripButtonMostraGrafico_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonMostraGrafico.Click

        'dipende dal FormMDIChild attivo

        PremutoBottoneMostraGrafico()

    End Sub

    Private Sub ToolStripButtonSalvaTabella_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonSalvaTabella.Click
        PremutoBottoneSalva()
    End Sub

    Private Sub ToolStripButtonOpzioni_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonOpzioni.Click
        PremutoBottoneOpzioni()
    End Sub

    Private Sub ToolStripButtonCerca_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonCerca.Click
        PremutoBottoneRicerca()
    End Sub

    Private Sub ToolStripButtonAnteprimaDiStampa_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonAnteprimaDiStampa.Click
        PremutoBottoneAnteprimaDiStampa()
    End Sub
    Public Sub PremutoBottoneAnteprimaDiStampa()  'dipendentedal FormMDIChildAttivo
        Dim MdiChildCorrente As TipoMDIChild
        ' With no active child nothing happens. Tags not listed below do nothing.
        If Me.ActiveMdiChild Is Nothing Then Exit Sub
        ' Every MDI child is expected to carry its TipoMDIChild value in Tag; a Tag that does not
        ' convert to that enum throws here.
        MdiChildCorrente = Me.ActiveMdiChild.Tag

        Select Case MdiChildCorrente

            Case TipoMDIChild.GRAFICO_BARRE_SLA, TipoMDIChild.GRAFICO_BARRE_VALUTAZIONE, TipoMDIChild.GRAFICO_TORTA, TipoMDIChild.GRAFICO_TREND
                Dim FormAnteprimaDiStampaGrafici As New FormAnteprimaDiStampaGrafici
                Dim RettangoloScreen As New Rectangle
                ' All four chart types are cast to the same FormMDIChildGraficoEreditato base, so
                ' any new chart child must derive from it.
                Dim MdiChildCorrente_grafico As FormMDIChildGraficoEreditato = Me.ActiveMdiChild
                RettangoloScreen = Screen.AllScreens(0).Bounds
                'rimpicciolita del 20%
                Dim DimensioniDaImpegnare As New Size
                DimensioniDaImpegnare.Height = Int(RettangoloScreen.Height * 80 / 100)
                DimensioniDaImpegnare.Width = Int(RettangoloScreen.Width * 80 / 100)
                ' Called before the preview dialog is given the chart's PrintDocument, so the
                ' preview sees the prepared document.
                MdiChildCorrente_grafico.PreparaAnteprimaDiStampa()
                FormAnteprimaDiStampaGrafici.ShowDialogConDati(MdiChildCorrente_grafico.Grafico.Printing.PrintDocument)
            Case TipoMDIChild.MODULO_STAMPA_PAGINA
                Dim MdiChildCorrente_ModuloStampaPagina As FormMDIChildModuloStampaPaginaDesignMode = Me.ActiveMdiChild
                ' The page print module shows its own preview instead of using the chart preview
                ' dialog.
                MdiChildCorrente_ModuloStampaPagina.MostraAnteprimaDiStampa()

        End Select

    End Sub

    Public Sub PremutoBottoneSalva()
        ' Every active child other than a page print module is cast to FormMDIChildGenerico. A
        ' child of any other type throws InvalidCastException; with no child nothing happens.
        If Me.ActiveMdiChild Is Nothing Then Exit Sub
        If Me.ActiveMdiChild.Tag = TipoMDIChild.MODULO_STAMPA_PAGINA Then
            Dim MdiChildCorrente_ModuloStampaPagina As FormMDIChildModuloStampaPaginaDesignMode = Me.ActiveMdiChild
            MdiChildCorrente_ModuloStampaPagina.SalvaModulo()
        Else
            Dim MdiChildCorrente_generico As FormMDIChildGenerico = Me.ActiveMdiChild
            MdiChildCorrente_generico.SalvaTabella()
        End If
    End Sub
    ''' <summary>
    ''' Opens the new server/database connection dialog, passing the shared connection timeout and
    ''' the structure tree Asset1.
    ''' </summary>
    Public Sub PremutoBottoneNuovaConnessione()
        Dim FormNuovoCollegamentoServerDataBase As New FormNuovoCollegamentoServerDataBase

        FormNuovoCollegamentoServerDataBase.ShowDialogConDati(ConnectionTimeOut_internal, Asset1)
    End Sub

    ''' <summary>
    ''' Shows or hides the structure tree and its splitter according to the button's Checked state
    ''' and persists the visibility to the registry. The switch flag makes any call arriving while
    ''' it is set do nothing, so changes made here cannot re-enter the routine.
    ''' </summary>
    Public Sub PremutoBottoneStruttura()
        If Not SwBottoneQueryChiamateInFaseDiPressione_internal Then
            SwBottoneQueryChiamateInFaseDiPressione_internal = True
            If Me.ToolStripButtonStruttura.Checked Then
                Asset1.Visible = True
                Splitter1.Visible = True
                ' Creating a new connection needs the tree, so both the toolbar button and the
                ' menu item follow its visibility.
                Me.ToolStripButtonNuovaConnessione.Enabled = True
                Me.MainMenuStripFileNuovaConnessione.Enabled = True
            Else
                Asset1.Visible = False
                Splitter1.Visible = False
                Me.ToolStripButtonNuovaConnessione.Enabled = False
                Me.MainMenuStripFileNuovaConnessione.Enabled = False
            End If
            ' The saved value is read back from Asset1.Visible after the change, not from the
            ' button state.
            ChiaviRegistro_public.FinestraMDIMain_Asset_Visible = Asset1.Visible
            SwBottoneQueryChiamateInFaseDiPressione_internal = False
        End If
    End Sub

    ''' <summary>
    ''' Unlike PremutoBottoneStruttura, this path does not write the visibility to the registry, and
    ''' it does nothing when the button is already checked.
    ''' </summary>
    Public Sub MostraStrutturaRichiestaDaFinestraMDIClient()   'metodo chiamato dal FormMDICLient, quando si accorge che
        'il FormMDIClient è attivo e nessun asset è visibile, dopodichè MostraStrutturaRichiestaDaFinestraMDIClient come unico scopo e risultato
        'quello di rendere dinuovo  visibile la struttura
        If Not FinestraMDIMain_global.ToolStripButtonStruttura.Checked Then
            Asset1.Show()
            Splitter1.Show()
            Me.ToolStripButtonNuovaConnessione.Enabled = True
            Me.MainMenuStripFileNuovaConnessione.Enabled = True
            ' Checked is set last, after the tree and splitter are already shown.
            Me.ToolStripButtonStruttura.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick a LanleRix object, query or configuration file and hands its path, with
    ''' the progress bar, this window and the tree, to CaricaFileOggettoXML.
    ''' </summary>
    Public Sub PremutoBottoneApri()
        Dim ContenuturaDelComando As String = ""
        Dim FinestraLogFileDialog As New Windows.Forms.OpenFileDialog

        Dim TestQueryXConnessioneQueQuery As Guid = New Guid(GUID_NULLO.ToString)
        Dim CampiSelezionatiSub1 As Guid = New Guid(GUID_NULLO.ToString)
        Dim CampiSelezionati As Guid = New Guid(GUID_NULLO.ToString)
        Dim SPTemp As New SP(ConnectionTimeOut_internal)


        FinestraLogFileDialog.DefaultExt = "lxo"
        ' Filter entries come in description|pattern pairs; the first pair, preselected by
        ' FilterIndex 1, lists both .lxo and .lxq, while .lxq2 and .lxc files are only listed
        ' under their own entries.
        ContenuturaDelComando = My.Resources.Oggetti_o_query_di_LanleRix & " (*.lxo, *,lxq)|*.lxo; *.lxq|"
        ContenuturaDelComando = ContenuturaDelComando & My.Resources.File_oggetto_di_LanleRix & " (*.lxo)|*.lxo|"
        ContenuturaDelComando = ContenuturaDelComando & My.Resources.File_query_di_LanleRix & " (*.lxq)|*.lxq|"
        ContenuturaDelComando = ContenuturaDelComando & My.Resources.File_query_di_LanleRix_v2 & " (*.lxq2)|*.lxq2|"
        ContenuturaDelComando = ContenuturaDelComando & My.Resources.File_configurazione_di_LanleRix_Console & " (*.lxc)|*.lxc"
        FinestraLogFileDialog.Filter = ContenuturaDelComando
        FinestraLogFileDialog.FilterIndex = 1
        ' With RestoreDirectory False, the dialog leaves the current directory at the folder the
        ' user browsed to.
        FinestraLogFileDialog.RestoreDirectory = False
        If FinestraLogFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            CaricaFileOggettoXML(FinestraLogFileDialog.FileName, ProgressBarCaricamentoDati, Me, Asset1)
        End If
    End Sub

    Private Sub ToolStripButtonApri_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonApri.Click
        PremutoBottoneApri()
    End Sub

    Private Sub MenuStripAzioniApri_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MainMenuStripFileApri.Click
        PremutoBottoneApri()
    End Sub

    Private Sub MenuStripVisualizzaCerca_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MainMenuStripVisualizzaCerca.Click
        PremutoBottoneRicerca()
    End Sub

    Private Sub MenuStripVisualizzaMostraGrafico_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MainMenuStripVisualizzaMostraGrafico.Click
        PremutoBottoneMostraGrafico()
    End Sub


    Private Sub MenuStripVisualizzaAnteprimaDiStampa_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MainMenuStripVisualizzaAnteprimaDiStampa.Click
        PremutoBottoneAnteprimaDiStampa()
    End Sub

    Private Sub MenuStripAzioniEsci_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MainMenuStripFileEsci.Click
        ' The End statement that follows stops the process at once, without raising the forms'
        ' closing events, so any cleanup has to happen inside AAA_EseguiFineApplicazione.
        AAA_EseguiFineApplicazione()
        End
    End Sub

End Class
