' Sets up a hardware-list window built on a generic list form. The designer code builds the grid's
' context menu, with nested submenus for search, remote control, export, columns and transfers.
' InizializzaControllo fixes the connection settings and helper objects once per instance.
' ShowNoDialogConDati then stores the query fragments and display options and shows the window
' without blocking. EseguiLoad runs the base load, localises the menu texts, attaches the menu to
' the grid and sets its selection rules, with all state held in *_internal fields that outlive
' each call.
Imports LanleRix.ModuliComuni
Imports LanleRix.Struttura
Imports LanleRix.StoredProcedures


Partial Public Class FormElencoHardwareEreditato350
    Inherits FormElencoHardwareEreditatoGenerico

#Region " Codice generato da Progettazione Windows Form "

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoHardwareEreditato350))
        Me.ContextMenuStripHardware = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripHardwareProprietà = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareTrova = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareTrovaAccessori = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareTrovaAccessoriOvunque = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareControlloRemoto = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareControlloRemotoTelnet = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareControlloRemotoHTTP = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareControlloRemotoHTTPS = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareControlloRemotoFTP = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareControlloRemotoPING = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareControlloRemotoFiller1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripHardwareControlloRemotoConnessione01 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareControlloRemotoConnessione02 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareControlloRemotoConnessione03 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareControlloRemotoConnessione04 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareControlloRemotoConnessione05 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareControlloRemotoConnessione06 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareControlloRemotoConnessione07 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareControlloRemotoConnessione08 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareControlloRemotoConnessione09 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareControlloRemotoConnessione10 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareControlloRemotoConnessione11 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareControlloRemotoConnessione12 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareControlloRemotoConnessione13 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareControlloRemotoConnessione14 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareControlloRemotoConnessione15 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareEsporta = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareEsportaOggetto = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareEsportaOggettoSalva = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareEsportaOggettoInviaA = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareEsportaQuery = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareEsportaQuerySalva = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareEsportaQueryInviaA = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripHardwareEstrai = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareUnisciCon = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareFiller1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripHardwareAggiorna = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareColonne = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareColonneGestisci = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripHardwareColonneLayout = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareColonneLayoutSalva = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripHardwareColonneLayoutApplica = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareColonneLayoutElimina = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareFiller2 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripHardwareTrasferisci = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareScarica = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareListaTrasferimenti = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareFiller3 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripHardwareApriChiamata = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareFiller4 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripHardwareElimina = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripHardware.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripHardware
        '
        Me.ContextMenuStripHardware.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripHardwareProprietà, Me.MenuStripHardwareTrova, Me.MenuStripHardwareTrovaAccessori, Me.MenuStripHardwareControlloRemoto, Me.MenuStripHardwareEsporta, Me.ToolStripMenuItem3, Me.MenuStripHardwareEstrai, Me.MenuStripHardwareUnisciCon, Me.MenuStripHardwareFiller1, Me.MenuStripHardwareAggiorna, Me.MenuStripHardwareColonne, Me.MenuStripHardwareFiller2, Me.MenuStripHardwareTrasferisci, Me.MenuStripHardwareScarica, Me.MenuStripHardwareListaTrasferimenti, Me.MenuStripHardwareFiller3, Me.MenuStripHardwareApriChiamata, Me.MenuStripHardwareFiller4, Me.MenuStripHardwareElimina})
        Me.ContextMenuStripHardware.Name = "ContextMenuStripHardware"
        resources.ApplyResources(Me.ContextMenuStripHardware, "ContextMenuStripHardware")
        '
        'MenuStripHardwareProprietà
        '
        resources.ApplyResources(Me.MenuStripHardwareProprietà, "MenuStripHardwareProprietà")
        Me.MenuStripHardwareProprietà.Image = My.Resources.ICONA_PROPRIETA
        Me.MenuStripHardwareProprietà.Name = "MenuStripHardwareProprietà"
        '
        'MenuStripHardwareTrova
        '
        Me.MenuStripHardwareTrova.Image = My.Resources.ICONA_TROVA
        Me.MenuStripHardwareTrova.Name = "MenuStripHardwareTrova"
        resources.ApplyResources(Me.MenuStripHardwareTrova, "MenuStripHardwareTrova")
        '
        'MenuStripHardwareTrovaAccessori
        '
        Me.MenuStripHardwareTrovaAccessori.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico, Me.MenuStripHardwareTrovaAccessoriOvunque})
        Me.MenuStripHardwareTrovaAccessori.Name = "MenuStripHardwareTrovaAccessori"
        resources.ApplyResources(Me.MenuStripHardwareTrovaAccessori, "MenuStripHardwareTrovaAccessori")
        '
        'MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico
        '
        Me.MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Image = My.Resources.ICONA_TROVA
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
        Me.MenuStripHardwareControlloRemoto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripHardwareControlloRemotoTelnet, Me.MenuStripHardwareControlloRemotoHTTP, Me.MenuStripHardwareControlloRemotoHTTPS, Me.MenuStripHardwareControlloRemotoFTP, Me.MenuStripHardwareControlloRemotoPING, Me.MenuStripHardwareControlloRemotoFiller1, Me.MenuStripHardwareControlloRemotoConnessione01, Me.MenuStripHardwareControlloRemotoConnessione02, Me.MenuStripHardwareControlloRemotoConnessione03, Me.MenuStripHardwareControlloRemotoConnessione04, Me.MenuStripHardwareControlloRemotoConnessione05, Me.MenuStripHardwareControlloRemotoConnessione06, Me.MenuStripHardwareControlloRemotoConnessione07, Me.MenuStripHardwareControlloRemotoConnessione08, Me.MenuStripHardwareControlloRemotoConnessione09, Me.MenuStripHardwareControlloRemotoConnessione10, Me.MenuStripHardwareControlloRemotoConnessione11, Me.MenuStripHardwareControlloRemotoConnessione12, Me.MenuStripHardwareControlloRemotoConnessione13, Me.MenuStripHardwareControlloRemotoConnessione14, Me.MenuStripHardwareControlloRemotoConnessione15})
        Me.MenuStripHardwareControlloRemoto.Name = "MenuStripHardwareControlloRemoto"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemoto, "MenuStripHardwareControlloRemoto")
        '
        'MenuStripHardwareControlloRemotoTelnet
        '
        Me.MenuStripHardwareControlloRemotoTelnet.Image = My.Resources.ICONA_CONTROLLO_REMOTO_DOS
        Me.MenuStripHardwareControlloRemotoTelnet.Name = "MenuStripHardwareControlloRemotoTelnet"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoTelnet, "MenuStripHardwareControlloRemotoTelnet")
        '
        'MenuStripHardwareControlloRemotoHTTP
        '
        Me.MenuStripHardwareControlloRemotoHTTP.Image = My.Resources.ICONA_CONTROLLO_REMOTO_HTTP
        Me.MenuStripHardwareControlloRemotoHTTP.Name = "MenuStripHardwareControlloRemotoHTTP"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoHTTP, "MenuStripHardwareControlloRemotoHTTP")
        '
        'MenuStripHardwareControlloRemotoHTTPS
        '
        Me.MenuStripHardwareControlloRemotoHTTPS.Image = My.Resources.ICONA_CONTROLLO_REMOTO_HTTPS
        Me.MenuStripHardwareControlloRemotoHTTPS.Name = "MenuStripHardwareControlloRemotoHTTPS"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoHTTPS, "MenuStripHardwareControlloRemotoHTTPS")
        '
        'MenuStripHardwareControlloRemotoFTP
        '
        Me.MenuStripHardwareControlloRemotoFTP.Image = My.Resources.ICONA_CONTROLLO_REMOTO_DOS
        Me.MenuStripHardwareControlloRemotoFTP.Name = "MenuStripHardwareControlloRemotoFTP"
        resources.ApplyResources(Me.MenuStripHardwareControlloRemotoFTP, "MenuStripHardwareControlloRemotoFTP")
        '
        'MenuStripHardwareControlloRemotoPING
        '
        Me.MenuStripHardwareControlloRemotoPING.Image = My.Resources.ICONA_CONTROLLO_REMOTO_DOS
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
        Me.MenuStripHardwareEsporta.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripHardwareEsportaOggetto, Me.MenuStripHardwareEsportaQuery})
        Me.MenuStripHardwareEsporta.Name = "MenuStripHardwareEsporta"
        resources.ApplyResources(Me.MenuStripHardwareEsporta, "MenuStripHardwareEsporta")
        '
        'MenuStripHardwareEsportaOggetto
        '
        Me.MenuStripHardwareEsportaOggetto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripHardwareEsportaOggettoSalva, Me.MenuStripHardwareEsportaOggettoInviaA})
        Me.MenuStripHardwareEsportaOggetto.Name = "MenuStripHardwareEsportaOggetto"
        resources.ApplyResources(Me.MenuStripHardwareEsportaOggetto, "MenuStripHardwareEsportaOggetto")
        '
        'MenuStripHardwareEsportaOggettoSalva
        '
        Me.MenuStripHardwareEsportaOggettoSalva.Image = My.Resources.ICONA_SALVA
        Me.MenuStripHardwareEsportaOggettoSalva.Name = "MenuStripHardwareEsportaOggettoSalva"
        resources.ApplyResources(Me.MenuStripHardwareEsportaOggettoSalva, "MenuStripHardwareEsportaOggettoSalva")
        '
        'MenuStripHardwareEsportaOggettoInviaA
        '
        Me.MenuStripHardwareEsportaOggettoInviaA.Image = My.Resources.ICONA_ALLEGA
        Me.MenuStripHardwareEsportaOggettoInviaA.Name = "MenuStripHardwareEsportaOggettoInviaA"
        resources.ApplyResources(Me.MenuStripHardwareEsportaOggettoInviaA, "MenuStripHardwareEsportaOggettoInviaA")
        '
        'MenuStripHardwareEsportaQuery
        '
        Me.MenuStripHardwareEsportaQuery.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripHardwareEsportaQuerySalva, Me.MenuStripHardwareEsportaQueryInviaA})
        Me.MenuStripHardwareEsportaQuery.Name = "MenuStripHardwareEsportaQuery"
        resources.ApplyResources(Me.MenuStripHardwareEsportaQuery, "MenuStripHardwareEsportaQuery")
        '
        'MenuStripHardwareEsportaQuerySalva
        '
        Me.MenuStripHardwareEsportaQuerySalva.Image = My.Resources.ICONA_SALVA
        Me.MenuStripHardwareEsportaQuerySalva.Name = "MenuStripHardwareEsportaQuerySalva"
        resources.ApplyResources(Me.MenuStripHardwareEsportaQuerySalva, "MenuStripHardwareEsportaQuerySalva")
        '
        'MenuStripHardwareEsportaQueryInviaA
        '
        Me.MenuStripHardwareEsportaQueryInviaA.Image = My.Resources.ICONA_ALLEGA
        Me.MenuStripHardwareEsportaQueryInviaA.Name = "MenuStripHardwareEsportaQueryInviaA"
        resources.ApplyResources(Me.MenuStripHardwareEsportaQueryInviaA, "MenuStripHardwareEsportaQueryInviaA")
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        '
        'MenuStripHardwareEstrai
        '
        Me.MenuStripHardwareEstrai.Name = "MenuStripHardwareEstrai"
        resources.ApplyResources(Me.MenuStripHardwareEstrai, "MenuStripHardwareEstrai")
        '
        'MenuStripHardwareUnisciCon
        '
        Me.MenuStripHardwareUnisciCon.Name = "MenuStripHardwareUnisciCon"
        resources.ApplyResources(Me.MenuStripHardwareUnisciCon, "MenuStripHardwareUnisciCon")
        '
        'MenuStripHardwareFiller1
        '
        Me.MenuStripHardwareFiller1.Name = "MenuStripHardwareFiller1"
        resources.ApplyResources(Me.MenuStripHardwareFiller1, "MenuStripHardwareFiller1")
        '
        'MenuStripHardwareAggiorna
        '
        Me.MenuStripHardwareAggiorna.Image = My.Resources.ICONA_AGGIORNA
        Me.MenuStripHardwareAggiorna.Name = "MenuStripHardwareAggiorna"
        resources.ApplyResources(Me.MenuStripHardwareAggiorna, "MenuStripHardwareAggiorna")
        '
        'MenuStripHardwareColonne
        '
        Me.MenuStripHardwareColonne.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripHardwareColonneGestisci, Me.ToolStripMenuItem2, Me.MenuStripHardwareColonneLayout})
        Me.MenuStripHardwareColonne.Image = My.Resources.ICONA_COLONNE
        Me.MenuStripHardwareColonne.Name = "MenuStripHardwareColonne"
        resources.ApplyResources(Me.MenuStripHardwareColonne, "MenuStripHardwareColonne")
        '
        'MenuStripHardwareColonneGestisci
        '
        Me.MenuStripHardwareColonneGestisci.Image = My.Resources.ICONA_COLONNE_MOSTRA
        Me.MenuStripHardwareColonneGestisci.Name = "MenuStripHardwareColonneGestisci"
        resources.ApplyResources(Me.MenuStripHardwareColonneGestisci, "MenuStripHardwareColonneGestisci")
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'MenuStripHardwareColonneLayout
        '
        Me.MenuStripHardwareColonneLayout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripHardwareColonneLayoutSalva, Me.ToolStripMenuItem1, Me.MenuStripHardwareColonneLayoutApplica, Me.MenuStripHardwareColonneLayoutElimina})
        Me.MenuStripHardwareColonneLayout.Name = "MenuStripHardwareColonneLayout"
        resources.ApplyResources(Me.MenuStripHardwareColonneLayout, "MenuStripHardwareColonneLayout")
        '
        'MenuStripHardwareColonneLayoutSalva
        '
        Me.MenuStripHardwareColonneLayoutSalva.Image = My.Resources.ICONA_SALVA
        Me.MenuStripHardwareColonneLayoutSalva.Name = "MenuStripHardwareColonneLayoutSalva"
        resources.ApplyResources(Me.MenuStripHardwareColonneLayoutSalva, "MenuStripHardwareColonneLayoutSalva")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'MenuStripHardwareColonneLayoutApplica
        '
        Me.MenuStripHardwareColonneLayoutApplica.Name = "MenuStripHardwareColonneLayoutApplica"
        resources.ApplyResources(Me.MenuStripHardwareColonneLayoutApplica, "MenuStripHardwareColonneLayoutApplica")
        '
        'MenuStripHardwareColonneLayoutElimina
        '
        Me.MenuStripHardwareColonneLayoutElimina.Name = "MenuStripHardwareColonneLayoutElimina"
        resources.ApplyResources(Me.MenuStripHardwareColonneLayoutElimina, "MenuStripHardwareColonneLayoutElimina")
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
        Me.MenuStripHardwareScarica.Image = My.Resources.ICONA_SCARICO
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
        Me.MenuStripHardwareElimina.Image = My.Resources.ICONA_ELIMINA
        Me.MenuStripHardwareElimina.Name = "MenuStripHardwareElimina"
        resources.ApplyResources(Me.MenuStripHardwareElimina, "MenuStripHardwareElimina")
        '
        'FormElencoHardwareEreditato350
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormElencoHardwareEreditato350"
        Me.ContextMenuStripHardware.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region


    ''' <summary>
    ''' Stores the server, database and timeout, and builds the stored-procedure, icon and
    ''' common-module helpers with the same timeout. It then loads the application configuration
    ''' through LX002.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)

        ' Runs only once per instance: later calls with another server or database are ignored,
        ' and the first connection settings stay in force.
        If SwControlloInizializzato_internal = False Then

            ' The flag is set before the objects below are created, so if one of them throws, the
            ' setup is never retried.
            SwControlloInizializzato_internal = True

            'reinizializzo la variabile
            TipoQuerySQL_internal = TipoQuerySQL.ELENCO_HARDWARE

            ' Kept in fields, so later work on this form reuses the settings from the first call.
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ' Only the timeout goes to the constructor; server and database are passed on each
            ' call, as the configuration read below shows.
            LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut)
            Icone_internal = New IconeHardware.Icone
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)

            ' The application configuration is read only here, so it reflects the database given
            ' on the first call.
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer,
                                                                                                                  NomeDatabase)

        End If

    End Sub


    ''' <summary>
    ''' Binds a query to this window. It initialises the connection, copies the version, query
    ''' fragments, title, progress bar and asset into fields, then shows the form. It returns False,
    ''' after a message, only when a grid load is already running.
    ''' </summary>
    Public Overloads Function ShowNoDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDB As Version, ByVal SwQueryWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByRef ProgressBarCaricamentoDati As ProgressBar, ByVal Titolo As String, ByRef PuntatoreAsset As LanleRix.Struttura.Asset, ByRef SwMostraSchedaAutomaticamenteSeUnicaRiga As Boolean) As Boolean

        ' Initialisation comes before the busy check, so even a rejected call can fix the
        ' connection settings if it is the first one.
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' While a load is running, nothing is changed and the caller gets False.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then

            ' Unlike the connection settings, the version is replaced on every accepted call.
            VersioneDataBase_internal = VersioneDB

            ' A new table drops any rows left from an earlier query.
            TabellaHardware_internal = New TabellaHardware

            ' Only stored here; this method opens no detail sheet itself.
            SwMostraSchedaAutomatica_internal = SwMostraSchedaAutomaticamenteSeUnicaRiga

            ' The DISTINCT flag and the fragments are stored exactly as given, with no checks
            ' here, so an empty WHERE string is kept as it is.
            SwSelectWithDistinct_internal = SwQueryWithDistinct
            StringaFromSQL_internal = StringaFromSQL
            StringaJoinSQL_internal = StringaJoinSQL
            StringaWhereSQL_internal = StringaWhereSQL
            ' Marks the FROM, JOIN and WHERE parts above as the query this window must load.
            SwQuerySQLCollegata_internal = True

            ' The progress bar and asset are kept in fields, so the form uses them after this call
            ' returns.
            ProgressBarCaricamentoDati_internal = ProgressBarCaricamentoDati
            ' The title is stored, not applied; GlobalizzaControlli sets Me.Text to a resource
            ' string instead.
            TitoloFinestra_internal = Titolo
            PuntatoreAsset_internal = PuntatoreAsset

            ' Show is non-modal, so True means the window opened, not that the data has loaded.
            MyBase.Show()

            Return True

        Else

            ' The fields and the open window keep the query that is already loading.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)

            Return False

        End If

    End Function


    ''' <summary>
    ''' Replaces the designer texts of the context menu with localised resource strings. Items not
    ''' set here, such as the Telnet, HTTP, FTP and PING entries and the fifteen numbered
    ''' connections, keep the text from ApplyResources.
    ''' </summary>
    Overloads Sub GlobalizzaControlli()

        'globalizzo il titolo del form
        Me.Text = My.Resources.Elenco_oggetti

        'globalizzo i context menu
        MenuStripHardwareProprietà.Text = My.Resources.Proprietà
        MenuStripHardwareTrova.Text = My.Resources.Trova
        MenuStripHardwareTrovaAccessori.Text = My.Resources.Trova_accessori
        MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Text = My.Resources.In_postazioni_di_un_tipo_specifico
        MenuStripHardwareTrovaAccessoriOvunque.Text = My.Resources.Ovunque
        MenuStripHardwareControlloRemoto.Text = My.Resources.Controllo_remoto

        MenuStripHardwareEsporta.Text = My.Resources.Esporta
        MenuStripHardwareEsportaOggetto.Text = My.Resources.Oggetto
        ' Both export submenus share the same save and send strings, with " ..." appended.
        MenuStripHardwareEsportaOggettoSalva.Text = My.Resources.Salva_come & " ..."
        MenuStripHardwareEsportaOggettoInviaA.Text = My.Resources.Invia_a & " ..."
        MenuStripHardwareEsportaQuery.Text = My.Resources.Query
        MenuStripHardwareEsportaQuerySalva.Text = My.Resources.Salva_come & " ..."
        MenuStripHardwareEsportaQueryInviaA.Text = My.Resources.Invia_a & " ..."

        MenuStripHardwareEstrai.Text = My.Resources.Estrai
        MenuStripHardwareUnisciCon.Text = My.Resources.Unisci_con & " ..."
        MenuStripHardwareAggiorna.Text = My.Resources.Aggiorna
        MenuStripHardwareColonne.Text = My.Resources.Colonne
        MenuStripHardwareColonneGestisci.Text = My.Resources.Gestisci
        MenuStripHardwareColonneLayout.Text = My.Resources.Layout
        MenuStripHardwareColonneLayoutSalva.Text = My.Resources.Salva_come & " ..."
        MenuStripHardwareColonneLayoutApplica.Text = My.Resources.Applica_layout
        MenuStripHardwareColonneLayoutElimina.Text = My.Resources.Elimina_layout

        ' The transfer item shows the Sposta text, and the call item below shows Apri_ticket, so
        ' captions and member names differ.
        MenuStripHardwareTrasferisci.Text = My.Resources.Sposta
        MenuStripHardwareScarica.Text = My.Resources.Scarica
        MenuStripHardwareListaTrasferimenti.Text = My.Resources.Lista_trasferimenti

        MenuStripHardwareApriChiamata.Text = My.Resources.Apri_ticket

        MenuStripHardwareElimina.Text = My.Resources.Elimina

    End Sub


    Private Sub FormElencoHardwareEreditato350_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub


    ''' <summary>
    ''' The base load runs first, so the tag, size, texts and grid settings below are applied after
    ''' it for this form.
    ''' </summary>
    Overloads Overrides Sub EseguiLoad()

        'richiamo il metodo della classe base
        MyBase.EseguiLoad()

        ' Marks the form's kind with ELENCO_HARDWARE, the same value InizializzaControllo gives
        ' the query type.
        Me.Tag = TipoMDIChild.ELENCO_HARDWARE

        'imposta le dimensioni iniziali del form
        CalcolaDimensioniInizialiFinestra()

        'globalizzo i controlli
        GlobalizzaControlli()
        ' The grid is emptied here; rows come only from the query given to ShowNoDialogConDati.
        GrigliaDatiVB.Visible = True

        'setto il context menu
        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripHardware

        'permetto il riordinamento delle colonne
        GrigliaDatiVB.AllowUserToOrderColumns = True

        'permetto la selezione di più righe contemporaneamente
        GrigliaDatiVB.MultiSelect = True

        'impostazione per permettere la selezione dell'intera riga quando si clicca su una cella
        GrigliaDatiVB.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        'svuoto la griglia 
        GrigliaDatiVB.Rows.Clear()

    End Sub

End Class
