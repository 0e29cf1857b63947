Imports LanleRix.GestioneRegistro
Imports System.ComponentModel
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.GestioneFile
Imports LanleRix.ModuliComuni.Messaggi
Imports LanleRix.IconeHardware.IconeTreeImageList
Imports LanleRix.IconeHardware.IconeToolBar
Imports LanleRix.IconeHardware.Images
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni.Costanti
Imports LanleRix.Struttura

Partial Public Class FormMDIMain
    Inherits System.Windows.Forms.Form

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents StatusBarPanelOperatore As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' StatusBar and StatusBarPanel belong to the older control set, unlike the ToolStrip-based
    ''' menus and toolbars. Panels go in its Panels collection, not in Items.
    ''' </summary>
    Friend WithEvents StatusBarPrincipale As System.Windows.Forms.StatusBar
    Friend WithEvents MainMenuStripStrumentiCreaDataBase As ToolStripMenuItem
    Friend WithEvents MainMenuStripStrumentiFiller1 As ToolStripSeparator
    Friend WithEvents MainMenuStripStrumentiLanleRixUpdate As ToolStripMenuItem
    Friend WithEvents MainMenuStripStrumentiFiller3 As ToolStripSeparator
    Friend WithEvents MainMenuStripFileApri As ToolStripMenuItem
    Friend WithEvents MainMenuStripStrumentiGestioneConnettori As ToolStripMenuItem
    Friend WithEvents IconaControlloRemotoPredefinita As PictureBox
    ''' <summary>
    ''' Despite the name, this field holds a ToolStripSeparator. Code that expects a
    ''' ToolStripMenuItem from it would fail the cast.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents MainMenuStripFinestreChiudiTutte As ToolStripMenuItem
    Friend WithEvents MainMenuStripStrumentiGestioneConnettoriOpen As ToolStripMenuItem
    Friend WithEvents MainMenuStripQuery As ToolStripMenuItem
    Friend WithEvents MainMenuStripAiutoInformazioniSu As ToolStripMenuItem

#Region "Dichiarazioni Variabili e Proprieta'"

#Region "Private"
    '''<summary>In questa variabile istanziata viene referenziato l'oggetto Help35 della libreria LanleRix.StoredProcedures</summary>
    Private LanleRixHelp_internal As New Help35

    '''<summary>Indica se il bottone delle query e' in fase di pressione</summary>
    Private SwBottoneQueryChiamateInFaseDiPressione_internal As Boolean = False

    '''<summary>Stringa sulla quale viene dichiarato il parametro di chiamata (StringaIterneting) con il quale viene aperta la form mdi</summary>
    Private StringaParametroDiAvvio_internal As String = ""

    '''<summary>In questa variabile viene memorizzato il tempo di Connectiontimeout di tipo INT16 che rappresenta il tempo di attesa massimo di risposta da parte del sistema pr l'esecuzione di un comando.</summary>
    Private ConnectionTimeOut_internal As Int16

    '''<summary>In questa variabile istanziata viene referenziato l'oggetto ChiaviRegistro per accedere alle chiavi del registro.</summary>
    Private ChiaviRegistro_internal As New ChiaviRegistro

    '''<summary>Numero delle query caricate.</summary>
    Private ContaQueryCaricate_internal As Integer = 0

#End Region

#End Region

    ''' <summary>
    ''' InitializeComponent must run first. It creates every WithEvents control declared above, and
    ''' their Handles clauses attach only once those fields are assigned, so any use of a control
    ''' before this call finds Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False on the finalizer path, where other managed objects may already be
        ' finalized, so the container is released only on an explicit Dispose. components stays
        ' Nothing when the designer registered no components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call must run on both paths, even when components is Nothing, so the form's
        ' window handle and child controls are still released.
        MyBase.Dispose(disposing)
    End Sub
    ''' <summary>
    ''' Sets up what the rest of the program reads from the main window and the globals: the shared
    ''' registry settings and timeout, the language (asked on the first start), the saved geometry, the tree's
    ''' configuration, the query menu and the saved connections (with their licence check), under the splash;
    ''' then the automatic update check when the options ask for it.
    ''' </summary>
    Private Sub FormMDIMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ModuloInizio.FinestraMDIMain_global = Me
        ModuloInizio.ChiaviRegistro_public = New ChiaviRegistro
        ConnectionTimeOut_internal = ChiaviRegistro_public.ConnectionTimeOut
        TipoConnessione_public.Lanrotro = ConnectionTimeOut_internal
        If Not ChiaviRegistro_public.DefaultCultureIsDefined Then ChiaviRegistro_public.DefaultCulture = New FormSceltaLinguaDefault().ShowDialogConDati()
        System.Threading.Thread.CurrentThread.CurrentUICulture = ChiaviRegistro_public.DefaultCulture
        GlobalizzaControlli()

        With ChiaviRegistro_public
            'Left/Top -1 = never saved (010's default): keep the designer's geometry
            If .FinestraMDIMain_Left <> -1 AndAlso .FinestraMDIMain_Top <> -1 Then SetBounds(.FinestraMDIMain_Left, .FinestraMDIMain_Top, .FinestraMDIMain_Width, .FinestraMDIMain_Height)
            If .FinestraMDIMain_Maximized Then WindowState = FormWindowState.Maximized
            Asset1.Width = .FinestraMDIMain_Asset_Width
            ToolStripButtonStruttura.Checked = .FinestraMDIMain_Asset_Visible
            PremutoBottoneStruttura()

            .LeggiChiaveCurrentUserGarbeVoControlloRemoto()
            ArrayControlliRemoti_public = .ControlliRemoti
            PercorsoAggiornamentiAutomatici_global = ModuloChiaviRegistro.LeggiChiaveLocalMachineSoftwareGarbeVoPercorsoAggiornamentiAutomatici()
            VersioneLanlerixConsole_public = My.Application.Info.Version
            Dim AssemblyDatabase As String = LanleRix.DBM.RecuperaAssemblyPiùRecente(Application.StartupPath)
            If AssemblyDatabase <> "" Then VersioneLanleRixDatabaseDLLAllegatoPiùRecente_public = System.Reflection.AssemblyName.GetAssemblyName(AssemblyDatabase).Version
            Asset1.VersioneAssemblyAllegatoPiùRecente = VersioneLanleRixDatabaseDLLAllegatoPiùRecente_public

            Asset1.AggiornaFormatiDataEOra(.FormatoDataOraLunga, .FormatoDataOraBreve, .FormatoDataLunga, .FormatoDataBreve)
            Asset1.ConfiguraAssetAccessoRemoto(ArrayControlliRemoti_public)
            Asset1.ConfiguraAssetTipoOrdinamento(.OrdinaOggettiHardwarePerTipoProduttoreModello)
            Asset1.ConfiguraAssetVersioneConsole(VersioneLanlerixConsole_public)
        End With
        Dim Splash As New FormSplash
        Splash.CaricaDati(VersioneLanlerixConsole_public, VersioneLanleRixDatabaseDLLAllegatoPiùRecente_public)
        Splash.Show()

        DisattivaBottoneGrafico()
        DisattivaBottoneFloppy()
        DisattivaBottoneAnteprimaDiStampa()
        DisattivaControlliFormattazione()
        AddHandler Controls.OfType(Of MdiClient)().First().ControlRemoved, Sub(Figlia, Evento) FormMDIMain_MdiChildActivate(Figlia, Evento)
        CaricaMenuQuery()

        ModuloChiaviRegistro.LeggiChiaveCurrentUserGarbeVoConnessioniECaricaAlberoStruttura(Asset1, False, True)
        Splash.AttendiChiusura()
        Splash.Close()
        If ChiaviRegistro_public.EseguiAutoUpdateInAvvio AndAlso Not ChiaviRegistro_public.SaltaAutoUpdateInAvvio Then ControllaAggiornamenti(TipoEsecuzioneControlloAggiornamenti.ESECUZIONE_AUTOMATICA_ALL_AVVIO)
    End Sub

    ''' <summary>
    ''' Keeps the shared loading bar over the right half of the status bar.
    ''' </summary>
    Private Sub FormMDIMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ProgressBarCaricamentoDati.SetBounds(StatusBarPrincipale.Left + StatusBarPrincipale.Width \ 2, StatusBarPrincipale.Top + 2, StatusBarPrincipale.Width \ 2 - 20, StatusBarPrincipale.Height - 4)
        ProgressBarCaricamentoDati.BringToFront()
    End Sub

    ''' <summary>
    ''' Save, Show chart, Print preview and the format toolbar follow the kind (Tag) of the active child:
    ''' Save for the lists and the page designer, Show chart for the lists that draw one, Print preview for
    ''' the charts and the page designer, the format toolbar for the page designer; all off with no child.
    ''' Mono raises no MdiChildActivate when a child closes, so Load joins it to a child leaving the MDI area too.
    ''' </summary>
    Private Sub FormMDIMain_MdiChildActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MdiChildActivate
        DisattivaBottoneFloppy()
        DisattivaBottoneGrafico()
        DisattivaBottoneAnteprimaDiStampa()
        DisattivaControlliFormattazione()
        If ActiveMdiChild Is Nothing Then Return
        ' A child sets its Tag in its Load, which on Windows may come after its first activation.
        If ActiveMdiChild.Tag Is Nothing Then
            AddHandler ActiveMdiChild.Load, Sub() FormMDIMain_MdiChildActivate(Me, EventArgs.Empty)
            Return
        End If
        Select Case CType(ActiveMdiChild.Tag, TipoMDIChild)
            Case TipoMDIChild.MODULO_STAMPA_PAGINA
                AttivaBottoneFloppy()
                AttivaBottoneAnteprimaDiStampa()
                With DirectCast(ActiveMdiChild, FormMDIChildModuloStampaPaginaDesignMode).ControlloComposizionePaginaDiStampa
                    AttivaControlliFormattazione(.NomeFontCorrente, .DimensioneFontCorrente, .FontBoldCorrente, .FontItalicCorrente, .FontUnderlineCorrente, .FontBorderCorrente, .AllineamentoTestoOrizzontale, .AllineamentoTestoVerticale)
                End With
            Case TipoMDIChild.GRAFICO_BARRE_SLA, TipoMDIChild.GRAFICO_BARRE_VALUTAZIONE, TipoMDIChild.GRAFICO_TORTA, TipoMDIChild.GRAFICO_TREND
                AttivaBottoneAnteprimaDiStampa()
            Case TipoMDIChild.ELENCO_COMPOSIZIONE, TipoMDIChild.ELENCO_BACKLOG, TipoMDIChild.ELENCO_SLA, TipoMDIChild.ELENCO_VALUTAZIONE
                AttivaBottoneFloppy()
                AttivaBottoneGrafico()
            Case Else
                AttivaBottoneFloppy()
        End Select
    End Sub

    Private Sub FormMDIMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        AAA_EseguiFineApplicazione()
    End Sub

    ''' <summary>
    ''' Work done on every way out (menu Exit, window closing): the window's geometry and the tree's
    ''' width and visibility are written back for the next start.
    ''' </summary>
    Private Sub AAA_EseguiFineApplicazione()
        Dim Posizione As Rectangle = If(WindowState = FormWindowState.Normal, Bounds, RestoreBounds)
        With ChiaviRegistro_public
            .FinestraMDIMain_Maximized = (WindowState = FormWindowState.Maximized)
            .FinestraMDIMain_Left = Posizione.Left
            .FinestraMDIMain_Top = Posizione.Top
            .FinestraMDIMain_Width = Posizione.Width
            .FinestraMDIMain_Height = Posizione.Height
            .FinestraMDIMain_Asset_Width = Asset1.Width
            .FinestraMDIMain_Asset_Visible = ToolStripButtonStruttura.Checked
        End With
    End Sub

    ''' <summary>
    ''' Fills the Query menu with the saved query files (.lxq, .lxq2) of the folder set in the
    ''' options, at most the number set there; choosing one opens it as File > Open does.
    ''' </summary>
    Private Sub CaricaMenuQuery()
        MainMenuStripQuery.DropDownItems.Clear()
        ContaQueryCaricate_internal = 0
        Dim Cartella As String = ChiaviRegistro_public.PercorsoQueryPersonalizzate
        If Cartella.Trim = "" OrElse Not System.IO.Directory.Exists(Cartella) Then Return
        For Each File As String In System.IO.Directory.GetFiles(Cartella, "*.lxq*")
            If ContaQueryCaricate_internal >= ChiaviRegistro_public.NumeroMassimoQueryPersonalizzate Then Exit For
            Dim FileQuery As String = File
            MainMenuStripQuery.DropDownItems.Add(System.IO.Path.GetFileNameWithoutExtension(File), Nothing, Sub() CaricaFileOggettoXML(FileQuery, ProgressBarCaricamentoDati, Me, Asset1))
            ContaQueryCaricate_internal += 1
        Next
    End Sub
End Class
