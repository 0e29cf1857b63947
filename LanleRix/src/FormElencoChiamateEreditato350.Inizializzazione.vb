' Builds the right-click menu of the ticket grid and controls how this ticket list form is set up,
' given its query parts and shown. A caller uses ShowNoDialogConDati. It first runs the one-time
' InizializzaControllo, which stores the server, database, timeout, helper objects and
' configuration. Then, unless a grid load is already running, it stores the main and two fallback
' sets of FROM, JOIN and WHERE strings together with the caller's progress bar, and opens the form
' without blocking. EseguiLoad attaches the menu to the grid, sets the captions and selection
' rules, and empties the grid. Closing sets a flag and resets the shared progress bar, and a
' double-click on a data row opens the ticket held in that row's Tag.
Imports LanleRix.ModuliComuni
Imports System.ComponentModel
Imports LanleRix.ModuliComuni.Costanti
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura
Imports Microsoft.Web.Administration
Imports System.Data.SqlClient

#Region "Classe ChiamateEreditato350"

''' <summary>Classe per la gestione della griglia delle chiamate</summary>
Partial Public Class FormElencoChiamateEreditato350
    Inherits FormElencoChiamateEreditatoGenerico

#Region "Inizializzazione componenti"

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoChiamateEreditato350))
        Me.ContextMenuStripChiamate = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripChiamateProprietà = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateEstrai = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateEsporta = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateEsportaChiamata = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateEsportaChiamataSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateEsportaChiamataInviaA = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateEsportaQuery = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateEsportaQuerySalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateEsportaQueryInviaA = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateStampa = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateFiller1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripChiamateAssegnazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateAssegnazionePrendiInCarico = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateAssegnazioneAssegnaAUnOperatore = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateAssegnazioneRiassegnaAUnGruppoDiSupporto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateApprovazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateApprovazioneApprova = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateApprovazioneRimuoviApprovazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripChiamateApprovazioneDisapprovaEChiudi = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateApprovazioneRimuoviDisapprovazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateLavorazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateLavorazioneAvvia = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateLavorazioneArresta = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateSospensione = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateSospensioneSospendi = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateSospensioneRiattiva = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateChiusura = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateChiusuraChiudi = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateChiusuraRiapri = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateAnnullamento = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateAnnullamentoAnnulla = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateAnnullamentoRipristina = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripChiamateTrovaOggetto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateFiller2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripChiamateAggiorna = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateColonne = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateColonneGestisci = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripChiamateLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateLayoutSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripChiamateLayoutApplica = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateLayoutElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStripChiamateElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStripChiamateUnisciCon = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextMenuStripChiamate.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripChiamate
        '
        Me.ContextMenuStripChiamate.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripChiamateProprietà, Me.MenuStripChiamateEsporta, Me.MenuStripChiamateStampa, Me.MenuStripChiamateFiller1, Me.MenuStripChiamateAssegnazione, Me.MenuStripChiamateApprovazione, Me.MenuStripChiamateLavorazione, Me.MenuStripChiamateSospensione, Me.MenuStripChiamateChiusura, Me.MenuStripChiamateAnnullamento, Me.ToolStripMenuItem5, Me.MenuStripChiamateTrovaOggetto, Me.ToolStripMenuItem6, Me.MenuStripChiamateEstrai, Me.MenuStripChiamateUnisciCon, Me.MenuStripChiamateFiller2, Me.MenuStripChiamateAggiorna, Me.MenuStripChiamateColonne, Me.ToolStripMenuItem3, Me.MenuStripChiamateElimina})
        Me.ContextMenuStripChiamate.Name = "ContextMenuChiamate"
        resources.ApplyResources(Me.ContextMenuStripChiamate, "ContextMenuStripChiamate")
        '
        'MenuStripChiamateProprietà
        '
        resources.ApplyResources(Me.MenuStripChiamateProprietà, "MenuStripChiamateProprietà")
        Me.MenuStripChiamateProprietà.Name = "MenuStripChiamateProprietà"
        '
        'MenuStripChiamateEstrai
        '
        Me.MenuStripChiamateEstrai.Name = "MenuStripChiamateEstrai"
        resources.ApplyResources(Me.MenuStripChiamateEstrai, "MenuStripChiamateEstrai")
        '
        'MenuStripChiamateEsporta
        '
        Me.MenuStripChiamateEsporta.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripChiamateEsportaChiamata, Me.MenuStripChiamateEsportaQuery})
        Me.MenuStripChiamateEsporta.Name = "MenuStripChiamateEsporta"
        resources.ApplyResources(Me.MenuStripChiamateEsporta, "MenuStripChiamateEsporta")
        '
        'MenuStripChiamateEsportaChiamata
        '
        Me.MenuStripChiamateEsportaChiamata.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripChiamateEsportaChiamataSalva, Me.MenuStripChiamateEsportaChiamataInviaA})
        Me.MenuStripChiamateEsportaChiamata.Name = "MenuStripChiamateEsportaChiamata"
        resources.ApplyResources(Me.MenuStripChiamateEsportaChiamata, "MenuStripChiamateEsportaChiamata")
        '
        'MenuStripChiamateEsportaChiamataSalva
        '
        resources.ApplyResources(Me.MenuStripChiamateEsportaChiamataSalva, "MenuStripChiamateEsportaChiamataSalva")
        Me.MenuStripChiamateEsportaChiamataSalva.Name = "MenuStripChiamateEsportaChiamataSalva"
        '
        'MenuStripChiamateEsportaChiamataInviaA
        '
        resources.ApplyResources(Me.MenuStripChiamateEsportaChiamataInviaA, "MenuStripChiamateEsportaChiamataInviaA")
        Me.MenuStripChiamateEsportaChiamataInviaA.Name = "MenuStripChiamateEsportaChiamataInviaA"
        '
        'MenuStripChiamateEsportaQuery
        '
        Me.MenuStripChiamateEsportaQuery.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripChiamateEsportaQuerySalva, Me.MenuStripChiamateEsportaQueryInviaA})
        Me.MenuStripChiamateEsportaQuery.Name = "MenuStripChiamateEsportaQuery"
        resources.ApplyResources(Me.MenuStripChiamateEsportaQuery, "MenuStripChiamateEsportaQuery")
        '
        'MenuStripChiamateEsportaQuerySalva
        '
        resources.ApplyResources(Me.MenuStripChiamateEsportaQuerySalva, "MenuStripChiamateEsportaQuerySalva")
        Me.MenuStripChiamateEsportaQuerySalva.Name = "MenuStripChiamateEsportaQuerySalva"
        '
        'MenuStripChiamateEsportaQueryInviaA
        '
        resources.ApplyResources(Me.MenuStripChiamateEsportaQueryInviaA, "MenuStripChiamateEsportaQueryInviaA")
        Me.MenuStripChiamateEsportaQueryInviaA.Name = "MenuStripChiamateEsportaQueryInviaA"
        '
        'MenuStripChiamateStampa
        '
        resources.ApplyResources(Me.MenuStripChiamateStampa, "MenuStripChiamateStampa")
        Me.MenuStripChiamateStampa.Name = "MenuStripChiamateStampa"
        '
        'MenuStripChiamateFiller1
        '
        Me.MenuStripChiamateFiller1.Name = "MenuStripChiamateFiller1"
        resources.ApplyResources(Me.MenuStripChiamateFiller1, "MenuStripChiamateFiller1")
        '
        'MenuStripChiamateAssegnazione
        '
        Me.MenuStripChiamateAssegnazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripChiamateAssegnazionePrendiInCarico, Me.MenuStripChiamateAssegnazioneAssegnaAUnOperatore, Me.MenuStripChiamateAssegnazioneRiassegnaAUnGruppoDiSupporto})
        Me.MenuStripChiamateAssegnazione.Name = "MenuStripChiamateAssegnazione"
        resources.ApplyResources(Me.MenuStripChiamateAssegnazione, "MenuStripChiamateAssegnazione")
        '
        'MenuStripChiamateAssegnazionePrendiInCarico
        '
        Me.MenuStripChiamateAssegnazionePrendiInCarico.Name = "MenuStripChiamateAssegnazionePrendiInCarico"
        resources.ApplyResources(Me.MenuStripChiamateAssegnazionePrendiInCarico, "MenuStripChiamateAssegnazionePrendiInCarico")
        '
        'MenuStripChiamateAssegnazioneAssegnaAUnOperatore
        '
        Me.MenuStripChiamateAssegnazioneAssegnaAUnOperatore.Name = "MenuStripChiamateAssegnazioneAssegnaAUnOperatore"
        resources.ApplyResources(Me.MenuStripChiamateAssegnazioneAssegnaAUnOperatore, "MenuStripChiamateAssegnazioneAssegnaAUnOperatore")
        '
        'MenuStripChiamateAssegnazioneRiassegnaAUnGruppoDiSupporto
        '
        Me.MenuStripChiamateAssegnazioneRiassegnaAUnGruppoDiSupporto.Name = "MenuStripChiamateAssegnazioneRiassegnaAUnGruppoDiSupporto"
        resources.ApplyResources(Me.MenuStripChiamateAssegnazioneRiassegnaAUnGruppoDiSupporto, "MenuStripChiamateAssegnazioneRiassegnaAUnGruppoDiSupporto")
        '
        'MenuStripChiamateApprovazione
        '
        Me.MenuStripChiamateApprovazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripChiamateApprovazioneApprova, Me.MenuStripChiamateApprovazioneRimuoviApprovazione, Me.ToolStripMenuItem4, Me.MenuStripChiamateApprovazioneDisapprovaEChiudi, Me.MenuStripChiamateApprovazioneRimuoviDisapprovazione})
        Me.MenuStripChiamateApprovazione.Name = "MenuStripChiamateApprovazione"
        resources.ApplyResources(Me.MenuStripChiamateApprovazione, "MenuStripChiamateApprovazione")
        '
        'MenuStripChiamateApprovazioneApprova
        '
        Me.MenuStripChiamateApprovazioneApprova.Name = "MenuStripChiamateApprovazioneApprova"
        resources.ApplyResources(Me.MenuStripChiamateApprovazioneApprova, "MenuStripChiamateApprovazioneApprova")
        '
        'MenuStripChiamateApprovazioneRimuoviApprovazione
        '
        Me.MenuStripChiamateApprovazioneRimuoviApprovazione.Name = "MenuStripChiamateApprovazioneRimuoviApprovazione"
        resources.ApplyResources(Me.MenuStripChiamateApprovazioneRimuoviApprovazione, "MenuStripChiamateApprovazioneRimuoviApprovazione")
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        resources.ApplyResources(Me.ToolStripMenuItem4, "ToolStripMenuItem4")
        '
        'MenuStripChiamateApprovazioneDisapprovaEChiudi
        '
        Me.MenuStripChiamateApprovazioneDisapprovaEChiudi.Name = "MenuStripChiamateApprovazioneDisapprovaEChiudi"
        resources.ApplyResources(Me.MenuStripChiamateApprovazioneDisapprovaEChiudi, "MenuStripChiamateApprovazioneDisapprovaEChiudi")
        '
        'MenuStripChiamateApprovazioneRimuoviDisapprovazione
        '
        Me.MenuStripChiamateApprovazioneRimuoviDisapprovazione.Name = "MenuStripChiamateApprovazioneRimuoviDisapprovazione"
        resources.ApplyResources(Me.MenuStripChiamateApprovazioneRimuoviDisapprovazione, "MenuStripChiamateApprovazioneRimuoviDisapprovazione")
        '
        'MenuStripChiamateLavorazione
        '
        Me.MenuStripChiamateLavorazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripChiamateLavorazioneAvvia, Me.MenuStripChiamateLavorazioneArresta})
        Me.MenuStripChiamateLavorazione.Name = "MenuStripChiamateLavorazione"
        resources.ApplyResources(Me.MenuStripChiamateLavorazione, "MenuStripChiamateLavorazione")
        '
        'MenuStripChiamateLavorazioneAvvia
        '
        Me.MenuStripChiamateLavorazioneAvvia.Name = "MenuStripChiamateLavorazioneAvvia"
        resources.ApplyResources(Me.MenuStripChiamateLavorazioneAvvia, "MenuStripChiamateLavorazioneAvvia")
        '
        'MenuStripChiamateLavorazioneArresta
        '
        Me.MenuStripChiamateLavorazioneArresta.Name = "MenuStripChiamateLavorazioneArresta"
        resources.ApplyResources(Me.MenuStripChiamateLavorazioneArresta, "MenuStripChiamateLavorazioneArresta")
        '
        'MenuStripChiamateSospensione
        '
        Me.MenuStripChiamateSospensione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripChiamateSospensioneSospendi, Me.MenuStripChiamateSospensioneRiattiva})
        Me.MenuStripChiamateSospensione.Name = "MenuStripChiamateSospensione"
        resources.ApplyResources(Me.MenuStripChiamateSospensione, "MenuStripChiamateSospensione")
        '
        'MenuStripChiamateSospensioneSospendi
        '
        Me.MenuStripChiamateSospensioneSospendi.Name = "MenuStripChiamateSospensioneSospendi"
        resources.ApplyResources(Me.MenuStripChiamateSospensioneSospendi, "MenuStripChiamateSospensioneSospendi")
        '
        'MenuStripChiamateSospensioneRiattiva
        '
        Me.MenuStripChiamateSospensioneRiattiva.Name = "MenuStripChiamateSospensioneRiattiva"
        resources.ApplyResources(Me.MenuStripChiamateSospensioneRiattiva, "MenuStripChiamateSospensioneRiattiva")
        '
        'MenuStripChiamateChiusura
        '
        Me.MenuStripChiamateChiusura.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripChiamateChiusuraChiudi, Me.MenuStripChiamateChiusuraRiapri})
        Me.MenuStripChiamateChiusura.Name = "MenuStripChiamateChiusura"
        resources.ApplyResources(Me.MenuStripChiamateChiusura, "MenuStripChiamateChiusura")
        '
        'MenuStripChiamateChiusuraChiudi
        '
        Me.MenuStripChiamateChiusuraChiudi.Name = "MenuStripChiamateChiusuraChiudi"
        resources.ApplyResources(Me.MenuStripChiamateChiusuraChiudi, "MenuStripChiamateChiusuraChiudi")
        '
        'MenuStripChiamateChiusuraRiapri
        '
        Me.MenuStripChiamateChiusuraRiapri.Name = "MenuStripChiamateChiusuraRiapri"
        resources.ApplyResources(Me.MenuStripChiamateChiusuraRiapri, "MenuStripChiamateChiusuraRiapri")
        '
        'MenuStripChiamateAnnullamento
        '
        Me.MenuStripChiamateAnnullamento.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripChiamateAnnullamentoAnnulla, Me.MenuStripChiamateAnnullamentoRipristina})
        Me.MenuStripChiamateAnnullamento.Name = "MenuStripChiamateAnnullamento"
        resources.ApplyResources(Me.MenuStripChiamateAnnullamento, "MenuStripChiamateAnnullamento")
        '
        'MenuStripChiamateAnnullamentoAnnulla
        '
        Me.MenuStripChiamateAnnullamentoAnnulla.Name = "MenuStripChiamateAnnullamentoAnnulla"
        resources.ApplyResources(Me.MenuStripChiamateAnnullamentoAnnulla, "MenuStripChiamateAnnullamentoAnnulla")
        '
        'MenuStripChiamateAnnullamentoRipristina
        '
        Me.MenuStripChiamateAnnullamentoRipristina.Name = "MenuStripChiamateAnnullamentoRipristina"
        resources.ApplyResources(Me.MenuStripChiamateAnnullamentoRipristina, "MenuStripChiamateAnnullamentoRipristina")
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        resources.ApplyResources(Me.ToolStripMenuItem5, "ToolStripMenuItem5")
        '
        'MenuStripChiamateTrovaOggetto
        '
        Me.MenuStripChiamateTrovaOggetto.Image = My.Resources.Resources.ICONA_TROVA
        Me.MenuStripChiamateTrovaOggetto.Name = "MenuStripChiamateTrovaOggetto"
        resources.ApplyResources(Me.MenuStripChiamateTrovaOggetto, "MenuStripChiamateTrovaOggetto")
        '
        'MenuStripChiamateFiller2
        '
        Me.MenuStripChiamateFiller2.Name = "MenuStripChiamateFiller2"
        resources.ApplyResources(Me.MenuStripChiamateFiller2, "MenuStripChiamateFiller2")
        '
        'MenuStripChiamateAggiorna
        '
        resources.ApplyResources(Me.MenuStripChiamateAggiorna, "MenuStripChiamateAggiorna")
        Me.MenuStripChiamateAggiorna.Name = "MenuStripChiamateAggiorna"
        '
        'MenuStripChiamateColonne
        '
        Me.MenuStripChiamateColonne.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripChiamateColonneGestisci, Me.ToolStripMenuItem2, Me.MenuStripChiamateLayout})
        resources.ApplyResources(Me.MenuStripChiamateColonne, "MenuStripChiamateColonne")
        Me.MenuStripChiamateColonne.Name = "MenuStripChiamateColonne"
        '
        'MenuStripChiamateColonneGestisci
        '
        resources.ApplyResources(Me.MenuStripChiamateColonneGestisci, "MenuStripChiamateColonneGestisci")
        Me.MenuStripChiamateColonneGestisci.Name = "MenuStripChiamateColonneGestisci"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'MenuStripChiamateLayout
        '
        Me.MenuStripChiamateLayout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripChiamateLayoutSalva, Me.ToolStripMenuItem1, Me.MenuStripChiamateLayoutApplica, Me.MenuStripChiamateLayoutElimina})
        Me.MenuStripChiamateLayout.Name = "MenuStripChiamateLayout"
        resources.ApplyResources(Me.MenuStripChiamateLayout, "MenuStripChiamateLayout")
        '
        'MenuStripChiamateLayoutSalva
        '
        resources.ApplyResources(Me.MenuStripChiamateLayoutSalva, "MenuStripChiamateLayoutSalva")
        Me.MenuStripChiamateLayoutSalva.Name = "MenuStripChiamateLayoutSalva"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'MenuStripChiamateLayoutApplica
        '
        Me.MenuStripChiamateLayoutApplica.Name = "MenuStripChiamateLayoutApplica"
        resources.ApplyResources(Me.MenuStripChiamateLayoutApplica, "MenuStripChiamateLayoutApplica")
        '
        'MenuStripChiamateLayoutElimina
        '
        Me.MenuStripChiamateLayoutElimina.Name = "MenuStripChiamateLayoutElimina"
        resources.ApplyResources(Me.MenuStripChiamateLayoutElimina, "MenuStripChiamateLayoutElimina")
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        '
        'MenuStripChiamateElimina
        '
        Me.MenuStripChiamateElimina.Image = My.Resources.Resources.ICONA_ELIMINA
        Me.MenuStripChiamateElimina.Name = "MenuStripChiamateElimina"
        resources.ApplyResources(Me.MenuStripChiamateElimina, "MenuStripChiamateElimina")
        '
        'MenuStripChiamateUnisciCon
        '
        Me.MenuStripChiamateUnisciCon.Name = "MenuStripChiamateUnisciCon"
        resources.ApplyResources(Me.MenuStripChiamateUnisciCon, "MenuStripChiamateUnisciCon")
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        resources.ApplyResources(Me.ToolStripMenuItem6, "ToolStripMenuItem6")
        '
        'FormElencoChiamateEreditato350
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormElencoChiamateEreditato350"
        Me.ContextMenuStripChiamate.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

#End Region

#Region "Inizializzazione controllo"


    ''' <summary>Procedura per l'inizializzazione del controllo</summary>
    ''' <param name="NomeServer">Nome del SQL Server</param>
    ''' <param name="NomeDatabase">Nome del database</param>
    Private Overloads Sub InizializzaControllo(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short)
        ' Initialisation runs only once per instance. Later calls, even with a different server,
        ' database or timeout, are ignored, and the values from the first call stay in force.
        If Not SwControlloInizializzato_internal Then
            ' The flag is set before any helper object is built, so if a later step in this block
            ' throws, the next call skips initialisation rather than retrying it.
            SwControlloInizializzato_internal = True

            ' This form always builds ticket queries, whatever the caller passes.
            TipoQuerySQL_internal = ModuliComuni.TipoQuerySQL.ELENCO_CHIAMATE

            ' The rest of the form reads these stored fields, while the configuration call below
            ' reads the parameters, so on this first call both come from the same server and
            ' database.
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            h = ConnectionTimeOut
            ConnectionTimeOut_internal = ConnectionTimeOut
            ' The stored-procedure helper and the common-modules helper both get the same timeout,
            ' and it stays fixed for the life of the form because this block never runs again.
            LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut)
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
            Icone_internal = New LanleRix.IconeHardware.Icone 'ver. 1.4.36 icona stati
            ' This needs LogiXSP_internal, so it must stay after the line that creates it. The
            ' configuration is read from the server and database passed in, not from the stored
            ' fields.
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)

        End If
    End Sub

#End Region


#Region "Funzioni pubbliche"

    ''' <summary>Funzione per la visualizzazione di un form non modale</summary>
    ''' <param name="NomeServer">Nome del SQL Server</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="StringaFromSQL">Stringa da associare alla clausola FROM della query SQL (opzionale)</param>
    ''' <param name="StringaJoinSQL">Stringa da associare alla clausola JOIN della query SQL (opzionale)</param>
    ''' <param name="StringaWhereSQL">Stringa da associare alla clausola WHERE della query SQL (opzionale)</param>
    ''' <returns>True se il form viene visualizzato, False altrimenti</returns>
    Overloads Function ShowNoDialogConDati(NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Short, VersioneDatabase As Version, SwSelectWithDistinct As Boolean, StringaFromSQL As String, StringaJoinSQL As String, StringaWhereSQL As String, StringaFromFallBackPrimoLivello As String, StringaJoinFallBackPrimoLivello As String, StringaWhereFallBackPrimoLivello As String, StringaFromFallBackSecondoLivello As String, StringaJoinFallBackSecondoLivello As String, StringaWhereFallBackSecondoLivello As String, TipoElenco As TipoElencoChiamate, ByRef ProgressBarCaricamento As ProgressBar, Titolo As String, ByRef PuntatoreStruttura As Asset, SwMostraSchedaAutomaticamenteSeUnicaRiga As Boolean) As Boolean
        ' This runs before the loading check, so the first call always initialises the form, even
        ' though it may then be refused below.
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        'Se non è in corso il caricamento
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            'Copio i valori dei parametri nelle pripropietà
            VersioneDataBase_internal = VersioneDatabase
            ' When this is True and the query returns exactly one row, the ticket card is meant to
            ' open on its own.
            SwMostraSchedaAutomatica_internal = SwMostraSchedaAutomaticamenteSeUnicaRiga
            ' Each of these replaces the value from any earlier accepted call, and empty or
            ' Nothing strings are stored as given with no check here.
            SwSelectWithDistinct_internal = SwSelectWithDistinct
            StringaFromSQL_internal = StringaFromSQL
            StringaJoinSQL_internal = StringaJoinSQL
            StringaWhereSQL_internal = StringaWhereSQL
            ' The first-level and second-level fallback FROM, JOIN and WHERE strings are stored
            ' alongside the main ones, each as a complete set.
            StringaFromSQLFallBackPrimoLivello_internal = StringaFromFallBackPrimoLivello
            StringaJoinSQLFallBackPrimoLivello_internal = StringaJoinFallBackPrimoLivello
            StringaWhereSQLFallBackPrimoLivello_internal = StringaWhereFallBackPrimoLivello
            StringaFromSQLFallBackSecondoLivello_internal = StringaFromFallBackSecondoLivello
            StringaJoinSQLFallBackSecondoLivello_internal = StringaJoinFallBackSecondoLivello
            StringaWhereSQLFallBackSecondoLivello_internal = StringaWhereFallBackSecondoLivello
            ' Set to True on every accepted call, whatever the query strings hold.
            SwQuerySQLCollegata_internal = True
            ' The progress bar belongs to the caller and is only referenced here. Closing the form
            ' resets and hides that same bar.
            ProgressBarCaricamentoDati_internal = ProgressBarCaricamento
            ' Only stored here, because GlobalizzaControlli sets Me.Text from a resource string,
            ' not from this field.
            TitoloFinestra_internal = Titolo
            ' The asset parameter is ByRef, but the field only copies the reference as it is now,
            ' so if the caller later points its variable elsewhere the form keeps the old object.
            PuntatoreStruttura_internal = PuntatoreStruttura
            ' The list type chosen by the caller is kept as given, so a new call can switch the
            ' same form to another kind of list.
            TipoElencoCorrente_internal = TipoElenco
            ' Each accepted call replaces both ticket tables with empty ones, so nothing from an
            ' earlier query is kept.
            TabellaChiamateAperte_internal = New TabellaChiamateAperte
            ' Open and closed tickets are kept in separate tables, and both are recreated
            ' together.
            TabellaChiamateChiuse_internal = New TabellaChiamateChiuse
            'E visualizzo il form
            MyBase.Show()
            ' Show is non-modal, so True comes back as soon as the window opens, before any rows
            ' are loaded into the grid.
            Return True
        Else
            ' While a load is running, none of the parameters are stored. The current query,
            ' progress bar, title and tables stay as they were, and the caller gets False.
            MsgBox(My.Resources.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ' On False, the only thing that may have changed is the first-call initialisation that
            ' ran before the loading check.
            Return False
        End If

    End Function

#End Region

#Region "Metodi"

    ''' <summary>
    ''' This sets the menu captions from My.Resources and overwrites the text that ApplyResources
    ''' gave them in InitializeComponent. A new menu item needs a line here too, or it keeps its
    ''' designer text.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        ' The window caption is always the ticket list text, whatever title was passed to
        ' ShowNoDialogConDati.
        Me.Text = My.Resources.Resources.Elenco_ticket
        'Menu
        MenuStripChiamateProprietà.Text = My.Resources.Resources.Proprietà
        ' Submenu parents get plain captions, and only entries that lead to a dialog get the "
        ' ..." suffix.
        MenuStripChiamateEsporta.Text = My.Resources.Resources.Esporta
        MenuStripChiamateEsportaChiamata.Text = My.Resources.Resources.Ticket
        MenuStripChiamateEsportaQuery.Text = My.Resources.Resources.Query
        ' The three "Save as" items and "Send to" share one resource string each, with " ..."
        ' added to mark that a dialog follows.
        MenuStripChiamateEsportaChiamataSalva.Text = My.Resources.Resources.Salva_come + " ..."
        ' Send to adds the same " ..." suffix as Save as, marking that a dialog follows.
        MenuStripChiamateEsportaChiamataInviaA.Text = My.Resources.Resources.Invia_a + " ..."
        MenuStripChiamateEsportaQuerySalva.Text = My.Resources.Resources.Salva_come + " ..."
        MenuStripChiamateEsportaQueryInviaA.Text = My.Resources.Resources.Invia_a + " ..."
        MenuStripChiamateStampa.Text = My.Resources.Resources.Stampa
        MenuStripChiamateAssegnazione.Text = My.Resources.Resources.Assegnazione
        MenuStripChiamateAssegnazionePrendiInCarico.Text = My.Resources.Resources.Prendi_in_carico
        MenuStripChiamateAssegnazioneAssegnaAUnOperatore.Text = My.Resources.Resources.Assegna_a_un_operatore
        MenuStripChiamateAssegnazioneRiassegnaAUnGruppoDiSupporto.Text = My.Resources.Resources.Riassegna_a_un_altro_gruppo
        MenuStripChiamateApprovazione.Text = My.Resources.Resources.Approvazione
        MenuStripChiamateApprovazioneApprova.Text = My.Resources.Resources.Approva
        MenuStripChiamateApprovazioneRimuoviApprovazione.Text = My.Resources.Resources.Rimuovi_approvazione
        MenuStripChiamateApprovazioneDisapprovaEChiudi.Text = My.Resources.Resources.Disapprova_e_chiudi
        MenuStripChiamateApprovazioneRimuoviDisapprovazione.Text = My.Resources.Resources.Rimuovi_disapprovazione
        MenuStripChiamateLavorazione.Text = My.Resources.Resources.Lavorazione
        MenuStripChiamateLavorazioneAvvia.Text = My.Resources.Resources.Avvia_lavorazione
        MenuStripChiamateLavorazioneArresta.Text = My.Resources.Resources.Arresta_lavorazione
        MenuStripChiamateSospensione.Text = My.Resources.Resources.Sospensione
        MenuStripChiamateSospensioneSospendi.Text = My.Resources.Resources.Sospendi
        MenuStripChiamateSospensioneRiattiva.Text = My.Resources.Resources.Riattiva
        MenuStripChiamateChiusura.Text = My.Resources.Resources.Chiusura
        MenuStripChiamateChiusuraChiudi.Text = My.Resources.Resources.Chiudi
        MenuStripChiamateChiusuraRiapri.Text = My.Resources.Resources.Riapri
        MenuStripChiamateAnnullamento.Text = My.Resources.Resources.Annullamento
        MenuStripChiamateAnnullamentoAnnulla.Text = My.Resources.Resources.Annulla
        MenuStripChiamateAnnullamentoRipristina.Text = My.Resources.Resources.Ripristina
        ' The find icon set in InitializeComponent is kept, and only the text changes here.
        MenuStripChiamateTrovaOggetto.Text = My.Resources.Resources.Trova_oggetto
        MenuStripChiamateEstrai.Text = My.Resources.Resources.Estrai
        ' Merge also gets " ...", like the Save and Send items.
        MenuStripChiamateUnisciCon.Text = My.Resources.Resources.Unisci_con + " ..."
        MenuStripChiamateAggiorna.Text = My.Resources.Resources.Aggiorna
        MenuStripChiamateColonne.Text = My.Resources.Resources.Colonne
        MenuStripChiamateColonneGestisci.Text = My.Resources.Resources.Gestisci
        MenuStripChiamateLayout.Text = My.Resources.Resources.Layout
        ' The layout Save as uses the same Salva_come string as the two export Save as items, so
        ' all three read alike.
        MenuStripChiamateLayoutSalva.Text = My.Resources.Resources.Salva_come + " ..."
        MenuStripChiamateLayoutApplica.Text = My.Resources.Resources.Applica_layout
        MenuStripChiamateLayoutElimina.Text = My.Resources.Resources.Elimina_layout
        ' The delete icon from InitializeComponent stays, and only its caption is replaced.
        MenuStripChiamateElimina.Text = My.Resources.Resources.Elimina

    End Sub

#End Region

#Region "Gestione eventi"

    ''' <summary>
    ''' This handler is empty, and the form's setup is in the EseguiLoad override.
    ''' </summary>
    Private Sub FormElencoChiamateEreditato350_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

#End Region

#Region "gestione overrides"

    ''' <summary>
    ''' The base load runs first. After that, the tag, sizing, captions and grid settings are
    ''' applied on top of it.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()
        'ver.1.2.09 setto tag per l'individuazione univoca delle griglie delle chiamate
        Me.Tag = TipoMDIChild.ELENCO_CHIAMATE
        ' The window size is worked out before the captions and grid settings are applied.
        CalcolaDimensioniInizialiFinestra()
        ' Captions are set again on every load, replacing the designer texts.
        Me.GlobalizzaControlli()
        'Rendo visibile la griglia
        Me.GrigliaDatiVB.Visible = True
        ' With the menu attached to the grid, a right-click anywhere on it shows the ticket menu
        ' built in InitializeComponent.
        Me.GrigliaDatiVB.ContextMenuStrip = Me.ContextMenuStripChiamate

        ' Users can drag column headers to reorder the columns.
        GrigliaDatiVB.AllowUserToOrderColumns = True
        ' Together with full-row selection below, several whole rows can be selected at once.
        Me.GrigliaDatiVB.MultiSelect = True
        ' Full-row selection means a cell click selects its whole row. The double-click handler
        ' reads the clicked row by its index.
        Me.GrigliaDatiVB.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        'elimina tutte le righe nella lista altrimenti la richiesta viene duplicata quando si richiama piu' di una volta
        GrigliaDatiVB.Rows.Clear()
    End Sub

    Public Overrides Sub EseguiClosing(sender As Object, e As FormClosingEventArgs)
        ' The base closing logic runs before the flag below is set, so it still sees the flag's
        ' earlier value.
        MyBase.EseguiClosing(sender, e)
        ' Records that closing was asked for, and it is set on every pass through this method.
        SwRichiestaChiusuraForm_internal = True
        ' This resets the bar handed in by ShowNoDialogConDati, which is shared with the caller.
        ProgressBarCaricamentoDati_internal.Value = 0
        ' The bar is hidden as well as zeroed, so the caller's window stops showing load progress
        ' once this form closes.
        ProgressBarCaricamentoDati_internal.Visible = False
    End Sub

    ''' <summary>
    ''' The base handling runs first, and then, for a data row, the ticket stored in that row is
    ''' opened.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        ' The base handler is called for every double-click, header clicks included, before the
        ' row check below.
        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)
        ' RowIndex is -1 for a double-click on a column header, so no ticket is opened in that
        ' case.
        If e.RowIndex >= 0 Then
            ' Every grid row's Tag must hold a PuntatoreOggettoTicket. Any other non-null Tag
            ' makes CType throw an InvalidCastException.
            Dim RigaCorrente As StoredProcedures.PuntatoreOggettoTicket = CType(GrigliaDatiVB.Rows(e.RowIndex).Tag, StoredProcedures.PuntatoreOggettoTicket)
            ' The row's pointer object is passed on unchanged, so a row whose Tag is Nothing
            ' passes Nothing to MostraOggettoTicket.
            MostraOggettoTicket(RigaCorrente)
        End If
    End Sub
#End Region

End Class

#End Region
