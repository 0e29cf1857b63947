' Lists hardware records in a form built on the generic inherited hardware list, adding a
' right-click menu of properties, search, remote control, export, column layout, transfer and
' delete commands. InitializeComponent builds that menu tree and applies its localized resources,
' and EseguiLoad attaches it to the grid. A caller opens the form through ShowNoDialogConDati.
' That method first runs the one-time InizializzaControllo setup, then stores the connection, the
' count and data queries, the title, the asset and the caller's progress bar before showing the
' form. EseguiClosing later resets that same progress bar, so it relies on ShowNoDialogConDati
' having stored it first.
Imports System.Data.SqlClient
Imports System.Math
Imports LanleRix.ModuliComuni
Imports LanleRix.Struttura
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures

Partial Public Class FormElencoHardwareEreditato300
    Inherits FormElencoHardwareEreditatoGenerico

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoHardwareEreditato300))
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
        Me.MenuStripHardwareEsporta = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareEsportaOggetto = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareEsportaOggettoSalva = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareEsportaOggettoInviaA = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareEsportaQuery = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareEsportaQuerySalva = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareEsportaQueryInviaA = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareFiller1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripHardwareAggiorna = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareColonne = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareColonneGestisci = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripHardwareLayout = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareLayoutSalva = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripHardwareLayoutApplica = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripHardwareLayoutElimina = New System.Windows.Forms.ToolStripMenuItem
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
        Me.ContextMenuStripHardware.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripHardwareProprietà, Me.MenuStripHardwareTrova, Me.MenuStripHardwareTrovaAccessori, Me.MenuStripHardwareControlloRemoto, Me.MenuStripHardwareEsporta, Me.MenuStripHardwareFiller1, Me.MenuStripHardwareAggiorna, Me.MenuStripHardwareColonne, Me.MenuStripHardwareFiller2, Me.MenuStripHardwareTrasferisci, Me.MenuStripHardwareScarica, Me.MenuStripHardwareListaTrasferimenti, Me.MenuStripHardwareFiller3, Me.MenuStripHardwareApriChiamata, Me.MenuStripHardwareFiller4, Me.MenuStripHardwareElimina})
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
        Me.MenuStripHardwareControlloRemoto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripHardwareControlloRemotoTelnet, Me.MenuStripHardwareControlloRemotoHTTP, Me.MenuStripHardwareControlloRemotoHTTPS, Me.MenuStripHardwareControlloRemotoFTP, Me.MenuStripHardwareControlloRemotoPING, Me.MenuStripHardwareControlloRemotoFiller1, Me.MenuStripHardwareControlloRemotoConnessione01, Me.MenuStripHardwareControlloRemotoConnessione02, Me.MenuStripHardwareControlloRemotoConnessione03, Me.MenuStripHardwareControlloRemotoConnessione04, Me.MenuStripHardwareControlloRemotoConnessione05, Me.MenuStripHardwareControlloRemotoConnessione06, Me.MenuStripHardwareControlloRemotoConnessione07, Me.MenuStripHardwareControlloRemotoConnessione08, Me.MenuStripHardwareControlloRemotoConnessione09, Me.MenuStripHardwareControlloRemotoConnessione10, Me.MenuStripHardwareControlloRemotoConnessione11, Me.MenuStripHardwareControlloRemotoConnessione12})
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
        Me.MenuStripHardwareColonne.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripHardwareColonneGestisci, Me.ToolStripMenuItem2, Me.MenuStripHardwareLayout})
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
        'MenuStripHardwareLayout
        '
        Me.MenuStripHardwareLayout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripHardwareLayoutSalva, Me.ToolStripMenuItem1, Me.MenuStripHardwareLayoutApplica, Me.MenuStripHardwareLayoutElimina})
        Me.MenuStripHardwareLayout.Name = "MenuStripHardwareLayout"
        resources.ApplyResources(Me.MenuStripHardwareLayout, "MenuStripHardwareLayout")
        '
        'MenuStripHardwareLayoutSalva
        '
        Me.MenuStripHardwareLayoutSalva.Image = My.Resources.ICONA_SALVA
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
        'FormElencoHardwareEreditato300
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormElencoHardwareEreditato300"
        Me.ContextMenuStripHardware.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Sets the query type, the connection values and the data-access helpers. It then reads the
    ''' installation configuration through the stored-procedure helper for the server and database
    ''' passed in.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        ' Runs only on the first call. Later calls with another server or database keep the first
        ' configuration and the SP and ModuliComuni objects built with the first timeout.
        If SwControlloInizializzato_internal = False Then

            'La variabile è settata solo la prima volta che l'utente apre il form 
            '(così se il form rimane "cachato" non riesegue inutilmente l'inizializzazione)
            SwControlloInizializzato_internal = True


            ' The query type is fixed to the hardware list here, whatever count and data queries
            ' the caller supplies later through ShowNoDialogConDati.
            TipoQuerySQL_internal = LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_HARDWARE
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase

            ConnectionTimeOut_internal = ConnectionTimeOut
            ' The stored-procedure helper and ModuliComuni are built with the same timeout that is
            ' kept in ConnectionTimeOut_internal, so both helpers share one timeout value.
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            Icone_internal = New LanleRix.IconeHardware.Icone
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)

            'Reperisco la configurazione dell'impianto selezionato dall'utente
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)


        End If

    End Sub

    ''' <summary>
    ''' Returns True once every setting below is stored and the form is shown, and False when a grid
    ''' load is already running. The parameters passed ByRef are only read here. The progress bar
    ''' and the asset are kept as references for the form's later use.
    ''' </summary>
    Public Function ShowNoDialogConDati(ByVal Server As String, ByVal DataBase As String, _
                                        ByVal ConnTimeOut As Short, ByVal VersioneDB As Version, _
                                        ByVal StringaCount As String, ByVal StringaQuery As String, _
                                        ByRef ProgressBarCaricamento As ProgressBar, _
                                        ByVal Titolo As String, ByRef PuntaAsset As LanleRix.Struttura.Asset, ByRef SwMostraSchedaAutomaticamenteSeUnicaRiga As Boolean) As Boolean

        'Questa routine serve a caricare Hardware MA forzando l'utilizzo di una particolare query SQL al posto della query generica.

        'Faccio l'inizializzazione delle strutture sul data-base corretto
        InizializzaControllo(Server, DataBase, ConnTimeOut)

        ' A second query is refused while the grid is still loading. The refusal leaves every
        ' saved setting as it was.
        If Me.SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            'Sono in grado di caricare i dati perchè non ci sono altri caricamenti in corso

            'Salvo i valori di impianto in uso al momento
            Me.NomeServer_internal = Server
            ' These fields are overwritten on every accepted call, unlike the first-call setup in
            ' InizializzaControllo. So they can name a different server or database than the one
            ' the stored configuration was read from.
            Me.NomeDataBase_internal = DataBase
            Me.ConnectionTimeOut_internal = ConnTimeOut
            Me.VersioneDataBase_internal = VersioneDB

            'Inizializzo la tabella indicando le colonne visibili e la formattazione iniziale
            Me.TabellaHardwareInterno = New TabellaHardware

            'Salvo il valore della variabile che mi dice se occorre o meno mostrare automaticamente la scheda identificativa 
            'se come risultato della query è stata trovata solo una riga
            Me.SwMostraSchedaAutomatica = SwMostraSchedaAutomaticamenteSeUnicaRiga


            'Salvo le query SQL da usare
            Me.StringaCountSQL_internal = StringaCount
            Me.StringaQuerySQL_internal = StringaQuery
            ' This marks that the count and data queries passed in are used instead of the generic
            ' hardware query.
            Me.SwQuerySQLCollegata_internal = True

            'Salvo il puntatore alla barra di caricamento dati
            Me.ProgressBarCaricamentoDati = ProgressBarCaricamento

            'Salvo il titolo da usare per la finestra
            Me.TitoloFinestra_internal = Titolo

            'Salvo l'asset che voglio associare al form per il caricamento delle azioni possibili !
            Me.PuntatoreAsset = PuntaAsset

            'Abilito "Trova accessori in postazioni del tipo specifico" solo se la versione del database è successiva alla 3.0.0
            If Me.VersioneDataBase_internal <= New Version(3, 0, 0) Then
                Me.MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Enabled = False
            Else
                Me.MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Enabled = True
            End If

            ' The form is shown only after all the query settings above are stored.
            Me.Show()

            'Carica tutte le informazioni nella griglia
            Return True


        Else
            'Non posso caricare i dati perchè ci sono altri caricamenti in corso
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ' False tells the caller that nothing was loaded and the form was not shown again.
            Return False

        End If

    End Function

    ''' <summary>
    ''' Runs the base load first, then tags the form for the dynamic menus and sizes it. It attaches
    ''' the hardware context menu and prepares the grid for whole-row, multi-row selection, ending
    ''' with an empty grid.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()

        'Indico ai programmi di sistema che risiedo nella zona di LanleRix corrispondente ai "Menu contestuali dinamici"
        Me.Tag = TipoMDIChild.ELENCO_HARDWARE

        ' This runs after the base load, so it works on the base form's initial state.
        CalcolaDimensioniInizialiFinestra()

        'Associo il menu di tipo tasto destro
        Me.GrigliaDatiVB.ContextMenuStrip = Me.ContextMenuStripHardware

        'Inizializzo le proprietà dei controlli del form
        Me.GrigliaDatiVB.AllowUserToOrderColumns = True
        Me.GrigliaDatiVB.Visible = True
        ' Combined with FullRowSelect, a selection is always made of whole records, even when the
        ' user clicks a single cell.
        Me.GrigliaDatiVB.MultiSelect = True
        Me.GrigliaDatiVB.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        'Pulisco la griglia
        Me.GrigliaDatiVB.Rows.Clear()

    End Sub

    ''' <summary>
    ''' Runs the base closing logic before it sets the closing flag and resets the progress bar that
    ''' ShowNoDialogConDati stored.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)
        'Indico al programma che voglio che le routine di salvataggio dati vengano eseguite, indipendentemente dal messaggio "contenuto variato"
        'visto che si tratta di uan chiusura form
        SwRichiestaChiusuraForm = True

        'Azzero la barra di avanzamento
        ProgressBarCaricamentoDati.Value = 0
        ' The progress bar belongs to the caller, so it is reset and hidden here so it does not
        ' show progress from a form that is closing.
        ProgressBarCaricamentoDati.Visible = False

    End Sub

End Class
