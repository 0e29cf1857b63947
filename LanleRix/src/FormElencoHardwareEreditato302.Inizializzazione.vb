' Builds the hardware list's context menu and prepares the form to show a query's results.
' ShowNoDialogConDati is the entry point: it calls InizializzaControllo, which creates the
' stored-procedure helper, icons, shared modules and application configuration once per form. It
' then stores the server, query strings, progress bar, title and asset in fields and shows the
' form. EseguiLoad attaches the menu to the grid and turns on full-row multi-selection and column
' reordering, which the grid's mouse handlers rely on. EseguiClosing sets the close-request flag
' and resets the caller's progress bar.
Imports LanleRix.Struttura
Imports LanleRix.ModuliStampa
Imports System.Diagnostics.FileVersionInfo

Partial Public Class FormElencoHardwareEreditato302
    Inherits FormElencoHardwareEreditatoGenerico

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(FormElencoHardwareEreditato302))
        Me.ContextMenuStripHardware = New Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripHardwareProprietà = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareTrova = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareTrovaAccessori = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareTrovaAccessoriOvunque = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemoto = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoTelnet = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoHTTP = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoHTTPS = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoFTP = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoPING = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoFiller1 = New Windows.Forms.ToolStripSeparator()
        Me.MenuStripHardwareControlloRemotoConnessione01 = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione02 = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione03 = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione04 = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione05 = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione06 = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione07 = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione08 = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione09 = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione10 = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione11 = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione12 = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione13 = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione14 = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione15 = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareEsporta = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareEsportaOggetto = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareEsportaOggettoSalva = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareEsportaOggettoInviaA = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareEsportaQuery = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareEsportaQuerySalva = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareEsportaQueryInviaA = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareFiller1 = New Windows.Forms.ToolStripSeparator()
        Me.MenuStripHardwareAggiorna = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareColonne = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareColonneGestisci = New Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New Windows.Forms.ToolStripSeparator()
        Me.MenuStripHardwareLayout = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareLayoutSalva = New Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New Windows.Forms.ToolStripSeparator()
        Me.MenuStripHardwareLayoutApplica = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareLayoutElimina = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareFiller2 = New Windows.Forms.ToolStripSeparator()
        Me.MenuStripHardwareTrasferisci = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareScarica = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareListaTrasferimenti = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareFiller3 = New Windows.Forms.ToolStripSeparator()
        Me.MenuStripHardwareApriChiamata = New Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareFiller4 = New Windows.Forms.ToolStripSeparator()
        Me.MenuStripHardwareElimina = New Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripHardware.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripHardware
        '
        Me.ContextMenuStripHardware.Items.AddRange(New Windows.Forms.ToolStripItem() {Me.MenuStripHardwareProprietà, Me.MenuStripHardwareTrova, Me.MenuStripHardwareTrovaAccessori, Me.MenuStripHardwareControlloRemoto, Me.MenuStripHardwareEsporta, Me.MenuStripHardwareFiller1, Me.MenuStripHardwareAggiorna, Me.MenuStripHardwareColonne, Me.MenuStripHardwareFiller2, Me.MenuStripHardwareTrasferisci, Me.MenuStripHardwareScarica, Me.MenuStripHardwareListaTrasferimenti, Me.MenuStripHardwareFiller3, Me.MenuStripHardwareApriChiamata, Me.MenuStripHardwareFiller4, Me.MenuStripHardwareElimina})
        Me.ContextMenuStripHardware.Name = "ContextMenuStripHardware"
        resources.ApplyResources(Me.ContextMenuStripHardware, "ContextMenuStripHardware")
        '
        'MenuStripHardwareProprietà
        '
        resources.ApplyResources(Me.MenuStripHardwareProprietà, "MenuStripHardwareProprietà")
        Me.MenuStripHardwareProprietà.Image = My.Resources.Resources.ICONA_PROPRIETA
        Me.MenuStripHardwareProprietà.Name = "MenuStripHardwareProprietà"
        '
        'MenuStripHardwareTrova
        '
        Me.MenuStripHardwareTrova.Image = My.Resources.Resources.ICONA_TROVA
        Me.MenuStripHardwareTrova.Name = "MenuStripHardwareTrova"
        resources.ApplyResources(Me.MenuStripHardwareTrova, "MenuStripHardwareTrova")
        '
        'MenuStripHardwareTrovaAccessori
        '
        Me.MenuStripHardwareTrovaAccessori.DropDownItems.AddRange(New Windows.Forms.ToolStripItem() {Me.MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico, Me.MenuStripHardwareTrovaAccessoriOvunque})
        Me.MenuStripHardwareTrovaAccessori.Name = "MenuStripHardwareTrovaAccessori"
        resources.ApplyResources(Me.MenuStripHardwareTrovaAccessori, "MenuStripHardwareTrovaAccessori")
        '
        'MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico
        '
        Me.MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Image = My.Resources.Resources.ICONA_TROVA
        Me.MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Name = "MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico"
        resources.ApplyResources(Me.MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico, "MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico")
        '
        'MenuStripHardwareTrovaAccessoriOvunque
        '
        Me.MenuStripHardwareTrovaAccessoriOvunque.Name = "MenuStripHardwareTrovaAccessoriOvunque"
        resources.ApplyResources(Me.MenuStripHardwareTrovaAccessoriOvunque, "MenuStripHardwareTrovaAccessoriOvunque")
        '
        'MenuStripHardwareControlloRemoto
        '
        Me.MenuStripHardwareControlloRemoto.DropDownItems.AddRange(New Windows.Forms.ToolStripItem() {Me.MenuStripHardwareControlloRemotoTelnet, Me.MenuStripHardwareControlloRemotoHTTP, Me.MenuStripHardwareControlloRemotoHTTPS, Me.MenuStripHardwareControlloRemotoFTP, Me.MenuStripHardwareControlloRemotoPING, Me.MenuStripHardwareControlloRemotoFiller1, Me.MenuStripHardwareControlloRemotoConnessione01, Me.MenuStripHardwareControlloRemotoConnessione02, Me.MenuStripHardwareControlloRemotoConnessione03, Me.MenuStripHardwareControlloRemotoConnessione04, Me.MenuStripHardwareControlloRemotoConnessione05, Me.MenuStripHardwareControlloRemotoConnessione06, Me.MenuStripHardwareControlloRemotoConnessione07, Me.MenuStripHardwareControlloRemotoConnessione08, Me.MenuStripHardwareControlloRemotoConnessione09, Me.MenuStripHardwareControlloRemotoConnessione10, Me.MenuStripHardwareControlloRemotoConnessione11, Me.MenuStripHardwareControlloRemotoConnessione12, Me.MenuStripHardwareControlloRemotoConnessione13, Me.MenuStripHardwareControlloRemotoConnessione14, Me.MenuStripHardwareControlloRemotoConnessione15})
        Me.MenuStripHardwareControlloRemoto.Name = "MenuStripHardwareControlloRemoto"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemoto, "MenuStripHardwareControlloRemoto")
        '
        'MenuStripHardwareControlloRemotoTelnet
        '
        Me.MenuStripHardwareControlloRemotoTelnet.Image = My.Resources.Resources.ICONA_CONTROLLO_REMOTO_DOS
        Me.MenuStripHardwareControlloRemotoTelnet.Name = "MenuStripHardwareControlloRemotoTelnet"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoTelnet, "MenuStripHardwareControlloRemotoTelnet")
        '
        'MenuStripHardwareControlloRemotoHTTP
        '
        Me.MenuStripHardwareControlloRemotoHTTP.Image = My.Resources.Resources.ICONA_CONTROLLO_REMOTO_HTTP
        Me.MenuStripHardwareControlloRemotoHTTP.Name = "MenuStripHardwareControlloRemotoHTTP"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoHTTP, "MenuStripHardwareControlloRemotoHTTP")
        '
        'MenuStripHardwareControlloRemotoHTTPS
        '
        Me.MenuStripHardwareControlloRemotoHTTPS.Image = My.Resources.Resources.ICONA_CONTROLLO_REMOTO_HTTPS
        Me.MenuStripHardwareControlloRemotoHTTPS.Name = "MenuStripHardwareControlloRemotoHTTPS"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoHTTPS, "MenuStripHardwareControlloRemotoHTTPS")
        '
        'MenuStripHardwareControlloRemotoFTP
        '
        Me.MenuStripHardwareControlloRemotoFTP.Image = My.Resources.Resources.ICONA_CONTROLLO_REMOTO_DOS
        Me.MenuStripHardwareControlloRemotoFTP.Name = "MenuStripHardwareControlloRemotoFTP"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoFTP, "MenuStripHardwareControlloRemotoFTP")
        '
        'MenuStripHardwareControlloRemotoPING
        '
        Me.MenuStripHardwareControlloRemotoPING.Image = My.Resources.Resources.ICONA_CONTROLLO_REMOTO_DOS
        Me.MenuStripHardwareControlloRemotoPING.Name = "MenuStripHardwareControlloRemotoPING"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoPING, "MenuStripHardwareControlloRemotoPING")
        '
        'MenuStripHardwareControlloRemotoFiller1
        '
        Me.MenuStripHardwareControlloRemotoFiller1.Name = "MenuStripHardwareControlloRemotoFiller1"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoFiller1, "MenuStripHardwareControlloRemotoFiller1")
        '
        'MenuStripHardwareControlloRemotoConnessione01
        '
        Me.MenuStripHardwareControlloRemotoConnessione01.Name = "MenuStripHardwareControlloRemotoConnessione01"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoConnessione01, "MenuStripHardwareControlloRemotoConnessione01")
        '
        'MenuStripHardwareControlloRemotoConnessione02
        '
        Me.MenuStripHardwareControlloRemotoConnessione02.Name = "MenuStripHardwareControlloRemotoConnessione02"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoConnessione02, "MenuStripHardwareControlloRemotoConnessione02")
        '
        'MenuStripHardwareControlloRemotoConnessione03
        '
        Me.MenuStripHardwareControlloRemotoConnessione03.Name = "MenuStripHardwareControlloRemotoConnessione03"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoConnessione03, "MenuStripHardwareControlloRemotoConnessione03")
        '
        'MenuStripHardwareControlloRemotoConnessione04
        '
        Me.MenuStripHardwareControlloRemotoConnessione04.Name = "MenuStripHardwareControlloRemotoConnessione04"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoConnessione04, "MenuStripHardwareControlloRemotoConnessione04")
        '
        'MenuStripHardwareControlloRemotoConnessione05
        '
        Me.MenuStripHardwareControlloRemotoConnessione05.Name = "MenuStripHardwareControlloRemotoConnessione05"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoConnessione05, "MenuStripHardwareControlloRemotoConnessione05")
        '
        'MenuStripHardwareControlloRemotoConnessione06
        '
        Me.MenuStripHardwareControlloRemotoConnessione06.Name = "MenuStripHardwareControlloRemotoConnessione06"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoConnessione06, "MenuStripHardwareControlloRemotoConnessione06")
        '
        'MenuStripHardwareControlloRemotoConnessione07
        '
        Me.MenuStripHardwareControlloRemotoConnessione07.Name = "MenuStripHardwareControlloRemotoConnessione07"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoConnessione07, "MenuStripHardwareControlloRemotoConnessione07")
        '
        'MenuStripHardwareControlloRemotoConnessione08
        '
        Me.MenuStripHardwareControlloRemotoConnessione08.Name = "MenuStripHardwareControlloRemotoConnessione08"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoConnessione08, "MenuStripHardwareControlloRemotoConnessione08")
        '
        'MenuStripHardwareControlloRemotoConnessione09
        '
        Me.MenuStripHardwareControlloRemotoConnessione09.Name = "MenuStripHardwareControlloRemotoConnessione09"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoConnessione09, "MenuStripHardwareControlloRemotoConnessione09")
        '
        'MenuStripHardwareControlloRemotoConnessione10
        '
        Me.MenuStripHardwareControlloRemotoConnessione10.Name = "MenuStripHardwareControlloRemotoConnessione10"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoConnessione10, "MenuStripHardwareControlloRemotoConnessione10")
        '
        'MenuStripHardwareControlloRemotoConnessione11
        '
        Me.MenuStripHardwareControlloRemotoConnessione11.Name = "MenuStripHardwareControlloRemotoConnessione11"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoConnessione11, "MenuStripHardwareControlloRemotoConnessione11")
        '
        'MenuStripHardwareControlloRemotoConnessione12
        '
        Me.MenuStripHardwareControlloRemotoConnessione12.Name = "MenuStripHardwareControlloRemotoConnessione12"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoConnessione12, "MenuStripHardwareControlloRemotoConnessione12")
        '
        'MenuStripHardwareControlloRemotoConnessione13
        '
        Me.MenuStripHardwareControlloRemotoConnessione13.Name = "MenuStripHardwareControlloRemotoConnessione13"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoConnessione13, "MenuStripHardwareControlloRemotoConnessione13")
        '
        'MenuStripHardwareControlloRemotoConnessione14
        '
        Me.MenuStripHardwareControlloRemotoConnessione14.Name = "MenuStripHardwareControlloRemotoConnessione14"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoConnessione14, "MenuStripHardwareControlloRemotoConnessione14")
        '
        'MenuStripHardwareControlloRemotoConnessione15
        '
        Me.MenuStripHardwareControlloRemotoConnessione15.Name = "MenuStripHardwareControlloRemotoConnessione15"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoConnessione15, "MenuStripHardwareControlloRemotoConnessione15")
        '
        'MenuStripHardwareEsporta
        '
        Me.MenuStripHardwareEsporta.DropDownItems.AddRange(New Windows.Forms.ToolStripItem() {Me.MenuStripHardwareEsportaOggetto, Me.MenuStripHardwareEsportaQuery})
        Me.MenuStripHardwareEsporta.Name = "MenuStripHardwareEsporta"
        resources.ApplyResources(Me.MenuStripHardwareEsporta, "MenuStripHardwareEsporta")
        '
        'MenuStripHardwareEsportaOggetto
        '
        Me.MenuStripHardwareEsportaOggetto.DropDownItems.AddRange(New Windows.Forms.ToolStripItem() {Me.MenuStripHardwareEsportaOggettoSalva, Me.MenuStripHardwareEsportaOggettoInviaA})
        Me.MenuStripHardwareEsportaOggetto.Name = "MenuStripHardwareEsportaOggetto"
        resources.ApplyResources(Me.MenuStripHardwareEsportaOggetto, "MenuStripHardwareEsportaOggetto")
        '
        'MenuStripHardwareEsportaOggettoSalva
        '
        Me.MenuStripHardwareEsportaOggettoSalva.Image = My.Resources.Resources.ICONA_SALVA
        Me.MenuStripHardwareEsportaOggettoSalva.Name = "MenuStripHardwareEsportaOggettoSalva"
        resources.ApplyResources(Me.MenuStripHardwareEsportaOggettoSalva, "MenuStripHardwareEsportaOggettoSalva")
        '
        'MenuStripHardwareEsportaOggettoInviaA
        '
        Me.MenuStripHardwareEsportaOggettoInviaA.Image = My.Resources.Resources.ICONA_ALLEGA
        Me.MenuStripHardwareEsportaOggettoInviaA.Name = "MenuStripHardwareEsportaOggettoInviaA"
        resources.ApplyResources(Me.MenuStripHardwareEsportaOggettoInviaA, "MenuStripHardwareEsportaOggettoInviaA")
        '
        'MenuStripHardwareEsportaQuery
        '
        Me.MenuStripHardwareEsportaQuery.DropDownItems.AddRange(New Windows.Forms.ToolStripItem() {Me.MenuStripHardwareEsportaQuerySalva, Me.MenuStripHardwareEsportaQueryInviaA})
        Me.MenuStripHardwareEsportaQuery.Name = "MenuStripHardwareEsportaQuery"
        resources.ApplyResources(Me.MenuStripHardwareEsportaQuery, "MenuStripHardwareEsportaQuery")
        '
        'MenuStripHardwareEsportaQuerySalva
        '
        Me.MenuStripHardwareEsportaQuerySalva.Image = My.Resources.Resources.ICONA_SALVA
        Me.MenuStripHardwareEsportaQuerySalva.Name = "MenuStripHardwareEsportaQuerySalva"
        resources.ApplyResources(Me.MenuStripHardwareEsportaQuerySalva, "MenuStripHardwareEsportaQuerySalva")
        '
        'MenuStripHardwareEsportaQueryInviaA
        '
        Me.MenuStripHardwareEsportaQueryInviaA.Image = My.Resources.Resources.ICONA_ALLEGA
        Me.MenuStripHardwareEsportaQueryInviaA.Name = "MenuStripHardwareEsportaQueryInviaA"
        resources.ApplyResources(Me.MenuStripHardwareEsportaQueryInviaA, "MenuStripHardwareEsportaQueryInviaA")
        '
        'MenuStripHardwareFiller1
        '
        Me.MenuStripHardwareFiller1.Name = "MenuStripHardwareFiller1"
        resources.ApplyResources(Me.MenuStripHardwareFiller1, "MenuStripHardwareFiller1")
        '
        'MenuStripHardwareAggiorna
        '
        Me.MenuStripHardwareAggiorna.Image = My.Resources.Resources.ICONA_AGGIORNA
        Me.MenuStripHardwareAggiorna.Name = "MenuStripHardwareAggiorna"
        resources.ApplyResources(Me.MenuStripHardwareAggiorna, "MenuStripHardwareAggiorna")
        '
        'MenuStripHardwareColonne
        '
        Me.MenuStripHardwareColonne.DropDownItems.AddRange(New Windows.Forms.ToolStripItem() {Me.MenuStripHardwareColonneGestisci, Me.ToolStripMenuItem2, Me.MenuStripHardwareLayout})
        Me.MenuStripHardwareColonne.Image = My.Resources.Resources.ICONA_COLONNE
        Me.MenuStripHardwareColonne.Name = "MenuStripHardwareColonne"
        resources.ApplyResources(Me.MenuStripHardwareColonne, "MenuStripHardwareColonne")
        '
        'MenuStripHardwareColonneGestisci
        '
        Me.MenuStripHardwareColonneGestisci.Image = My.Resources.Resources.ICONA_COLONNE_MOSTRA
        Me.MenuStripHardwareColonneGestisci.Name = "MenuStripHardwareColonneGestisci"
        resources.ApplyResources(Me.MenuStripHardwareColonneGestisci, "MenuStripHardwareColonneGestisci")
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'MenuStripHardwareLayout
        '
        Me.MenuStripHardwareLayout.DropDownItems.AddRange(New Windows.Forms.ToolStripItem() {Me.MenuStripHardwareLayoutSalva, Me.ToolStripMenuItem1, Me.MenuStripHardwareLayoutApplica, Me.MenuStripHardwareLayoutElimina})
        Me.MenuStripHardwareLayout.Name = "MenuStripHardwareLayout"
        resources.ApplyResources(Me.MenuStripHardwareLayout, "MenuStripHardwareLayout")
        '
        'MenuStripHardwareLayoutSalva
        '
        Me.MenuStripHardwareLayoutSalva.Image = My.Resources.Resources.ICONA_SALVA
        Me.MenuStripHardwareLayoutSalva.Name = "MenuStripHardwareLayoutSalva"
        resources.ApplyResources(Me.MenuStripHardwareLayoutSalva, "MenuStripHardwareLayoutSalva")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'MenuStripHardwareLayoutApplica
        '
        Me.MenuStripHardwareLayoutApplica.Name = "MenuStripHardwareLayoutApplica"
        resources.ApplyResources(Me.MenuStripHardwareLayoutApplica, "MenuStripHardwareLayoutApplica")
        '
        'MenuStripHardwareLayoutElimina
        '
        Me.MenuStripHardwareLayoutElimina.Name = "MenuStripHardwareLayoutElimina"
        resources.ApplyResources(Me.MenuStripHardwareLayoutElimina, "MenuStripHardwareLayoutElimina")
        '
        'MenuStripHardwareFiller2
        '
        Me.MenuStripHardwareFiller2.Name = "MenuStripHardwareFiller2"
        resources.ApplyResources(Me.MenuStripHardwareFiller2, "MenuStripHardwareFiller2")
        '
        'MenuStripHardwareTrasferisci
        '
        Me.MenuStripHardwareTrasferisci.Name = "MenuStripHardwareTrasferisci"
        resources.ApplyResources(Me.MenuStripHardwareTrasferisci, "MenuStripHardwareTrasferisci")
        '
        'MenuStripHardwareScarica
        '
        Me.MenuStripHardwareScarica.Image = My.Resources.Resources.ICONA_SCARICO
        Me.MenuStripHardwareScarica.Name = "MenuStripHardwareScarica"
        resources.ApplyResources(Me.MenuStripHardwareScarica, "MenuStripHardwareScarica")
        '
        'MenuStripHardwareListaTrasferimenti
        '
        Me.MenuStripHardwareListaTrasferimenti.Name = "MenuStripHardwareListaTrasferimenti"
        resources.ApplyResources(Me.MenuStripHardwareListaTrasferimenti, "MenuStripHardwareListaTrasferimenti")
        '
        'MenuStripHardwareFiller3
        '
        Me.MenuStripHardwareFiller3.Name = "MenuStripHardwareFiller3"
        resources.ApplyResources(Me.MenuStripHardwareFiller3, "MenuStripHardwareFiller3")
        '
        'MenuStripHardwareApriChiamata
        '
        Me.MenuStripHardwareApriChiamata.Name = "MenuStripHardwareApriChiamata"
        resources.ApplyResources(Me.MenuStripHardwareApriChiamata, "MenuStripHardwareApriChiamata")
        '
        'MenuStripHardwareFiller4
        '
        Me.MenuStripHardwareFiller4.Name = "MenuStripHardwareFiller4"
        resources.ApplyResources(Me.MenuStripHardwareFiller4, "MenuStripHardwareFiller4")
        '
        'MenuStripHardwareElimina
        '
        Me.MenuStripHardwareElimina.Image = My.Resources.Resources.ICONA_ELIMINA
        Me.MenuStripHardwareElimina.Name = "MenuStripHardwareElimina"
        resources.ApplyResources(Me.MenuStripHardwareElimina, "MenuStripHardwareElimina")
        '
        'FormElencoHardwareEreditato302
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormElencoHardwareEreditato302"
        Me.ContextMenuStripHardware.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#Region "MetodiOverriddenInizializzazione"
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        ' Runs only once per form instance; later calls keep the helpers and configuration built
        ' from the first server and database, even if other names are passed.
        If (Not SwControlloInizializzato_internal) Then
            SwControlloInizializzato_internal = True

            TipoQuerySQL_internal = LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_HARDWARE

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut)
            Icone_internal = New IconeHardware.Icone
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)

            ' The configuration is read through the helper created just above, so this step must
            ' stay after it. It uses the parameters rather than the fields.
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)
        End If
    End Sub

    Public Overloads Function ShowNoDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal VersioneDB As Version, ByVal StringaCount As String, ByVal StringaQuery As String, ByRef ProgressBarCaricamento As ProgressBar, ByVal Titolo As String, ByRef PuntaAsset As Asset, ByRef SwMostraSchedaAutomaticamenteSeUnicaRiga As Boolean) As Boolean
        InizializzaControllo(Server, DataBase, ConnTimeOut)

        ' A second query is refused while one is still loading; the caller gets False and no field
        ' of the form is changed.
        If (Not SwCaricamentoGrigliaDatiInEsecuzione_internal) Then
            ' Set again here because the initialization above is skipped on every call after the
            ' first.
            NomeServer_internal = Server
            NomeDataBase_internal = DataBase
            Me.ConnectionTimeOut_internal = ConnTimeOut
            VersioneDataBase_internal = VersioneDB
            ' A fresh table per call, so rows from an earlier query are not kept.
            TabellaHardwareInterno = New TabellaHardware
            SwMostraSchedaAutomatica = SwMostraSchedaAutomaticamenteSeUnicaRiga

            StringaCountSQL_internal = StringaCount
            StringaQuerySQL_internal = StringaQuery
            SwQuerySQLCollegata_internal = True
            ' The caller's progress bar is kept for the life of the form, because EseguiClosing
            ' writes to it.
            ProgressBarCaricamentoDati = ProgressBarCaricamento

            TitoloFinestra_internal = Titolo

            PuntatoreAsset_internal = PuntaAsset

            ' Shown non-modally, so the function returns True at once, not when the form closes.
            MyBase.Show()
            ShowNoDialogConDati = True
        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ShowNoDialogConDati = False
        End If
    End Function
#End Region

#Region "MetodiOverriddenFormCorrente"
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()

        Me.Tag = TipoMDIChild.ELENCO_HARDWARE
        CalcolaDimensioniInizialiFinestra()

        GrigliaDatiVB.Visible = True
        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripHardware

        ' Each column the user drags fires the display-index handler, which saves the full column
        ' order.
        GrigliaDatiVB.AllowUserToOrderColumns = True

        ' With full-row multi-selection, SelectedRows counts whole items. The cell mouse-down
        ' handler enables single-item commands only when this count is exactly 1, and it enables
        ' transfer, unload and call commands only when it is above 1.
        GrigliaDatiVB.MultiSelect = True
        GrigliaDatiVB.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect

        GrigliaDatiVB.Rows.Clear()

    End Sub

    Public Overrides Sub EseguiClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)

        SwRichiestaChiusuraForm = True
        ' The progress bar comes from the caller, so it is reset and hidden when this form closes.
        ProgressBarCaricamentoDati.Value = 0
        ProgressBarCaricamentoDati.Visible = False
    End Sub
#End Region

End Class
