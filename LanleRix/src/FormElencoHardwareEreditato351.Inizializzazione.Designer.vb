Imports LanleRix.StoredProcedures

Partial Public Class FormElencoHardwareEreditato351
    Inherits FormElencoHardwareEreditatoGenerico


    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoHardwareEreditato350))
        Me.ContextMenuStripHardware = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripHardwareProprietà = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareTrova = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareTrovaAccessori = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareTrovaAccessoriOvunque = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemoto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoTelnet = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoHTTP = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoHTTPS = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoFTP = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoPING = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripHardwareControlloRemotoConnessione01 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione02 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione03 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione04 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione05 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione06 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione07 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione08 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione09 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareControlloRemotoConnessione15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareEsporta = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareEsportaOggetto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareEsportaOggettoSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareEsportaOggettoInviaA = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareEsportaQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareEsportaQuerySalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareEsportaQueryInviaA = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripHardwareEstrai = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareUnisciCon = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripHardwareAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareColonne = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareColonneGestisci = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripHardwareColonneLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareColonneLayoutSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripHardwareColonneLayoutApplica = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareColonneLayoutElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareFiller2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripHardwareTrasferisci = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareScarica = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareListaTrasferimenti = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareFiller3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripHardwareApriChiamata = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripHardwareFiller4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripHardwareElimina = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.MenuStripHardwareTrovaAccessori.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico, Me.MenuStripHardwareTrovaAccessoriOvunque})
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
        Me.MenuStripHardwareControlloRemoto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripHardwareControlloRemotoTelnet, Me.MenuStripHardwareControlloRemotoHTTP, Me.MenuStripHardwareControlloRemotoHTTPS, Me.MenuStripHardwareControlloRemotoFTP, Me.MenuStripHardwareControlloRemotoPING, Me.MenuStripHardwareControlloRemotoFiller1, Me.MenuStripHardwareControlloRemotoConnessione01, Me.MenuStripHardwareControlloRemotoConnessione02, Me.MenuStripHardwareControlloRemotoConnessione03, Me.MenuStripHardwareControlloRemotoConnessione04, Me.MenuStripHardwareControlloRemotoConnessione05, Me.MenuStripHardwareControlloRemotoConnessione06, Me.MenuStripHardwareControlloRemotoConnessione07, Me.MenuStripHardwareControlloRemotoConnessione08, Me.MenuStripHardwareControlloRemotoConnessione09, Me.MenuStripHardwareControlloRemotoConnessione10, Me.MenuStripHardwareControlloRemotoConnessione11, Me.MenuStripHardwareControlloRemotoConnessione12, Me.MenuStripHardwareControlloRemotoConnessione13, Me.MenuStripHardwareControlloRemotoConnessione14, Me.MenuStripHardwareControlloRemotoConnessione15})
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
        Me.MenuStripHardwareEsportaQuery.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripHardwareEsportaQuerySalva, Me.MenuStripHardwareEsportaQueryInviaA})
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
        Me.MenuStripHardwareAggiorna.Image = My.Resources.Resources.ICONA_AGGIORNA
        Me.MenuStripHardwareAggiorna.Name = "MenuStripHardwareAggiorna"
        resources.ApplyResources(Me.MenuStripHardwareAggiorna, "MenuStripHardwareAggiorna")
        '
        'MenuStripHardwareColonne
        '
        Me.MenuStripHardwareColonne.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripHardwareColonneGestisci, Me.ToolStripMenuItem2, Me.MenuStripHardwareColonneLayout})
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
        'MenuStripHardwareColonneLayout
        '
        Me.MenuStripHardwareColonneLayout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripHardwareColonneLayoutSalva, Me.ToolStripMenuItem1, Me.MenuStripHardwareColonneLayoutApplica, Me.MenuStripHardwareColonneLayoutElimina})
        Me.MenuStripHardwareColonneLayout.Name = "MenuStripHardwareColonneLayout"
        resources.ApplyResources(Me.MenuStripHardwareColonneLayout, "MenuStripHardwareColonneLayout")
        '
        'MenuStripHardwareColonneLayoutSalva
        '
        Me.MenuStripHardwareColonneLayoutSalva.Image = My.Resources.Resources.ICONA_SALVA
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
        'FormElencoHardwareEreditato351
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormElencoHardwareEreditato351"
        Me.ContextMenuStripHardware.ResumeLayout(False)
        Me.ResumeLayout(False)


    End Sub

    Private Sub InizializzaControllo(ByVal NomeServer As String, _
                            ByVal NomeDatabase As String, _
                            ByVal ConnectionTimeOut As Short)

        If Not Me.SwControlloInizializzato_internal Then

            ' FINESTRA NON ANCORA INIZIALIZZATA

            Me.SwControlloInizializzato_internal = True

            ' INIZIALIZZAZIONE VARIABILI PRIVATE

            Me.TipoQuerySQL_internal = LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_HARDWARE

            Me.NomeServer_internal = NomeServer

            Me.NomeDataBase_internal = NomeDatabase

            Me.ConnectionTimeOut_internal = ConnectionTimeOut

            ' INIZIALIZZAZIONE LIBRERIE

            Me.LogiXSP_internal = New SP(ConnectionTimeOut)

            Me.Icone_internal = New LanleRix.IconeHardware.Icone()

            Me.ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)

            Me.ConfigurazioneLanleRix_internal = Me.LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)

        End If

    End Sub

    Public Function ShowNoDialogConDati(ByVal NomeServer As String, _
                                        ByVal NomeDataBase As String, _
                                        ByVal ConnectionTimeOut As Short, _
                                        ByVal VersioneDB As System.Version, _
                                        ByVal SwQueryWithDistinct As Boolean, _
                                        ByVal StringaFromSQL As String, _
                                        ByVal StringaJoinSQL As String, _
                                        ByVal StringaWhereSQL As String, _
                                        ByRef ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar, _
                                        ByVal Titolo As String, _
                                        ByRef PuntatoreAsset As LanleRix.Struttura.Asset, _
                                        ByRef SwMostraSchedaAutomaticamenteSeUnicaRiga As Boolean) As Boolean

        ' INIZIALIZZAZIONE MODULO SOFTWARE

        Me.InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' VERIFICA STATO FINESTRA IMPEGNATO NEL CARICAMENTO DFEI DATI DALLA BASE DATI

        If Not Me.SwCaricamentoGrigliaDatiInEsecuzione_internal Then

            ' OK! NESSUN IMPEGNO DELLA FINESTRA IN CORSO ...
            ' STIAMO LAVORANDO SULLA FINESTRA CORRETTA ...

            ' DATABASE ATTUALE

            Me.VersioneDataBase_internal = VersioneDB

            ' INIZIALIZZA OGGETTO CONTENENTE ELENCO "ELEMENTI" DISPONIBILI ...

            Me.TabellaHardware_internal = New TabellaHardware()

            Me.SwMostraSchedaAutomatica_internal = SwMostraSchedaAutomaticamenteSeUnicaRiga

            ' VARIABLI INTERNE PER EVITARE IL RI-RICARICAMENTO DATI IN CASO DI MODIFICA "della sola dimensione della finestra" ...

            Me.SwSelectWithDistinct_internal = SwQueryWithDistinct

            Me.StringaFromSQL_internal = StringaFromSQL

            Me.StringaJoinSQL_internal = StringaJoinSQL

            Me.StringaWhereSQL_internal = StringaWhereSQL

            Me.SwQuerySQLCollegata_internal = True

            Me.ProgressBarCaricamentoDati_internal = ProgressBarCaricamentoDati

            Me.TitoloFinestra_internal = Titolo

            ' ASSET

            Me.PuntatoreAsset_internal = PuntatoreAsset

            ' VISUALIZZA FINESTRA "CONTENENTE I DATI DI ELENCO"

            MyBase.Show()

            ShowNoDialogConDati = True

        Else

            ' NO! LA FINESTRA STÀ CARICANDO UN'ALTRA QUERY ...

            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)

            ShowNoDialogConDati = False

        End If


    End Function

    Public Overloads Sub GlobalizzaControlli()

        ' MODIFICA CAPTION FINESTRE

        Me.Text = My.Resources.Elenco_oggetti

        ' CONTEXT MENU STRIP

        Me.MenuStripHardwareProprietà.Text = My.Resources.Proprietà

        Me.MenuStripHardwareTrova.Text = My.Resources.Trova
        Me.MenuStripHardwareTrovaAccessori.Text = My.Resources.Trova_accessori
        Me.MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Text = My.Resources.In_postazioni_di_un_tipo_specifico
        Me.MenuStripHardwareTrovaAccessoriOvunque.Text = My.Resources.Ovunque

        Me.MenuStripHardwareControlloRemoto.Text = My.Resources.Controllo_remoto

        Me.MenuStripHardwareEsporta.Text = My.Resources.Esporta
        Me.MenuStripHardwareEsportaOggetto.Text = My.Resources.Oggetto
        Me.MenuStripHardwareEsportaOggettoSalva.Text = My.Resources.Salva_come + " ..."
        Me.MenuStripHardwareEsportaOggettoInviaA.Text = My.Resources.Invia_a + " ..."
        Me.MenuStripHardwareEsportaQuery.Text = My.Resources.Query
        Me.MenuStripHardwareEsportaQuerySalva.Text = My.Resources.Salva_come + " ..."
        Me.MenuStripHardwareEsportaQueryInviaA.Text = My.Resources.Invia_a + " ..."

        Me.MenuStripHardwareEstrai.Text = My.Resources.Estrai
        Me.MenuStripHardwareUnisciCon.Text = My.Resources.Unisci_con + " ..."

        Me.MenuStripHardwareAggiorna.Text = My.Resources.Aggiorna

        Me.MenuStripHardwareColonne.Text = My.Resources.Colonne
        Me.MenuStripHardwareColonneGestisci.Text = My.Resources.Gestisci
        Me.MenuStripHardwareColonneLayout.Text = My.Resources.Layout
        Me.MenuStripHardwareColonneLayoutSalva.Text = My.Resources.Salva_come + " ..."
        Me.MenuStripHardwareColonneLayoutApplica.Text = My.Resources.Applica_layout
        Me.MenuStripHardwareColonneLayoutElimina.Text = My.Resources.Elimina_layout

        Me.MenuStripHardwareTrasferisci.Text = My.Resources.Sposta

        Me.MenuStripHardwareScarica.Text = My.Resources.Scarica
        Me.MenuStripHardwareListaTrasferimenti.Text = My.Resources.Lista_trasferimenti

        Me.MenuStripHardwareApriChiamata.Text = My.Resources.Apri_ticket

        Me.MenuStripHardwareElimina.Text = My.Resources.Elimina

    End Sub

    Private Sub FormElencoHardwareEreditato350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Public Overrides Sub EseguiLoad()

        MyBase.EseguiLoad()

        ' FINESTRA MDI FIGLIA

        Me.Tag = TipoMDIChild.ELENCO_HARDWARE

        ' FINESTRE SEMPRE INIZIALMENTE MINIMIZZATE FALSE 

        Me.CalcolaDimensioniInizialiFinestra()

        Me.GlobalizzaControlli()

        GrigliaDatiVB.Visible = True

        GrigliaDatiVB.ContextMenuStrip = Me.ContextMenuStripHardware

        GrigliaDatiVB.AllowUserToOrderColumns = True

        GrigliaDatiVB.MultiSelect = True

        GrigliaDatiVB.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        GrigliaDatiVB.Rows.Clear()

    End Sub

End Class
