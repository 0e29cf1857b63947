' Builds and runs a ticket-list window. InitializeComponent builds a grid context menu with nested
' submenus. GlobalizzaControlli then replaces each menu text with one from My.Resources.
' ShowNoDialogConDati first runs InizializzaControllo, which only acts on its first call, to store
' the connection settings, create the helpers and read the configuration. It then stores the main
' query and its two fallback levels, creates two in-memory tables and shows the form without a
' dialog. It refuses with a message while a grid load is running. EseguiLoad prepares the grid,
' EseguiClosing resets the caller's progress bar, and a double-click on a row opens the ticket
' held in that row's Tag.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliStampa
Imports LanleRix.DBM
Imports LanleRix.IconeHardware

Partial Public Class FormElencoChiamateEreditato351
    Inherits FormElencoChiamateEreditatoGenerico

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoChiamateEreditato351))
        Me.ContextMenuStripChiamate = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStripChiamateProprietà = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateEstrai = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateEsporta = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateEsportaChiamata = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateEsportaChiamataSalva = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateEsportaChiamataInviaA = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateEsportaQuery = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateEsportaQuerySalva = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateEsportaQueryInviaA = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateStampa = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateFiller1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripChiamateAssegnazione = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateAssegnazionePrendiInCarico = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateAssegnazioneAssegnaAUnOperatore = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateAssegnazioneRiassegnaAUnGruppoDiSupporto = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateApprovazione = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateApprovazioneApprova = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateApprovazioneRimuoviApprovazione = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripChiamateApprovazioneDisapprovaEChiudi = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateApprovazioneRimuoviDisapprovazione = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateLavorazione = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateLavorazioneAvvia = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateLavorazioneArresta = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateSospensione = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateSospensioneSospendi = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateSospensioneRiattiva = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateChiusura = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateChiusuraChiudi = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateChiusuraRiapri = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateAnnullamento = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateAnnullamentoAnnulla = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateAnnullamentoRipristina = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripChiamateTrovaOggetto = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateFiller2 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripChiamateAggiorna = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateColonne = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateColonneGestisci = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripChiamateLayout = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateLayoutSalva = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripChiamateLayoutApplica = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateLayoutElimina = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStripChiamateElimina = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStripChiamateUnisciCon = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator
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
        Me.MenuStripChiamateTrovaOggetto.Image = My.Resources.ICONA_TROVA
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
        Me.MenuStripChiamateElimina.Image = My.Resources.ICONA_ELIMINA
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
        'FormElencoChiamateEreditato351
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormElencoChiamateEreditato350"
        Me.ContextMenuStripChiamate.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#Region "Code"

    ''' <summary>
    ''' Esegue l'inizializzazione dei parametri di lavoro del Form.
    ''' </summary>
    ''' <param name="NomeServer">Nome logico del DBServer sul quale è attestata la connessione del database</param>
    ''' <param name="NomeDatabase">Nome del database da inizializzare</param>
    ''' <param name="ConnectionTimeOut">Timeout per l'esecuzione delle query sulla connessione</param>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        '
        If Not SwControlloInizializzato_internal Then
            '
            SwControlloInizializzato_internal = True
            ' Only the first call stores these values and creates the helpers; a later call with
            ' another server, database or timeout keeps the first ones.
            TipoQuerySQL_internal = LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_CHIAMATE
            ' NomeServer and NomeDatabase are stored as given, with no check for empty or Nothing,
            ' and the same two values are passed to the configuration read below.
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ' ConnectionTimeOut is a Short, so the timeout stored here and handed to both helpers
            ' can be at most 32767.
            ConnectionTimeOut_internal = ConnectionTimeOut
            '
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            ' Both helpers get the same timeout as the connection, so every query from this form
            ' shares one limit.
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
            '
            Icone_internal = New LanleRix.IconeHardware.Icone
            '
            'Carica la configurazione di LanleRix
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)
            '
        End If
        '
    End Sub

    ''' <summary>
    ''' Carica il Form in modalità NoDialog per visualizzare le chiamate logiche corrispondenti ai parametri passati
    ''' </summary>
    ''' <param name="NomeServer">Nome logico del DBServer sul quale è attestata la connessione del database</param>
    ''' <param name="NomeDataBase">Nome del database che si desidera interrogare</param>
    ''' <param name="ConnectionTimeOut">Timeout per l'esecuzione delle query sulla connessione</param>
    ''' <param name="VersioneDatabase">Versione del database predisposta per le query</param>
    ''' <param name="StringaFromSQL">Stringa SQL che verrà eseguita nella clausola FROM</param>
    ''' <param name="StringaWhereSQL">Stringa SQL che verrà eseguita nella clausola WHERE</param>
    ''' <param name="ProgressBarCaricamento">Progress bar sul main form deputat al sistema a comunicare lo stato di avanzamento del caricamento</param>
    ''' <param name="titolo">Titolo della finestra dei risultati</param>
    ''' <param name="SwMostraSchedaAutomaticamenteSeUnicaRiga">Se valorizzato true e se la query in esame ritorna una sola riga mostra in modo automantico la scheda dettaglio dell'oggetto</param>
    ''' <returns>Esito dell'apertura del Form</returns>
    Public Function ShowNoDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDatabase As System.Version, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFromSQL As String, ByVal StringaJoinSQL As String, ByVal StringaWhereSQL As String, ByVal StringaFromFallBackPrimoLivello As String, ByVal StringaJoinFallBackPrimoLivello As String, ByVal StringaWhereFallBackPrimoLivello As String, ByVal StringaFromFallBackSecondoLivello As String, ByVal StringaJoinFallBackSecondoLivello As String, ByVal StringaWhereFallBackSecondoLivello As String, ByVal TipoElenco As TipoElencoChiamate, ByRef ProgressBarCaricamento As ProgressBar, ByVal Titolo As String, ByRef PuntatoreStruttura As LanleRix.Struttura.Asset, ByVal SwMostraSchedaAutomaticamenteSeUnicaRiga As Boolean) As Boolean
        '
        'inizializza variabili controllo
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        '
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            '
            'Memorizza le proprietà nelle variabili
            VersioneDataBase_internal = VersioneDatabase
            ' Reached only when no grid load is running; during a load the settings stay
            ' unchanged, a message is shown and the function returns False.
            SwMostraSchedaAutomatica_internal = SwMostraSchedaAutomaticamenteSeUnicaRiga
            ' The DISTINCT flag is only stored here; nothing in this method changes the SQL
            ' strings according to it.
            SwSelectWithDistinct_internal = SwSelectWithDistinct
            ' The main FROM, JOIN and WHERE parts are kept verbatim. An empty or Nothing string is
            ' stored as it is, and a second accepted call overwrites all three.
            StringaFromSQL_internal = StringaFromSQL
            StringaJoinSQL_internal = StringaJoinSQL
            StringaWhereSQL_internal = StringaWhereSQL
            ' The two fallback levels keep their own FROM, JOIN and WHERE parts, stored alongside
            ' the main query.
            StringaFromSQLFallBackPrimoLivello_internal = StringaFromFallBackPrimoLivello
            StringaJoinSQLFallBackPrimoLivello_internal = StringaJoinFallBackPrimoLivello
            StringaWhereSQLFallBackPrimoLivello_internal = StringaWhereFallBackPrimoLivello
            ' The second fallback level is set independently of the first, so a caller may fill
            ' one level and leave the other empty.
            StringaFromSQLFallBackSecondoLivello_internal = StringaFromFallBackSecondoLivello
            StringaJoinSQLFallBackSecondoLivello_internal = StringaJoinFallBackSecondoLivello
            StringaWhereSQLFallBackSecondoLivello_internal = StringaWhereFallBackSecondoLivello
            ' Set to True on every accepted call, whatever the SQL strings contain, so it records
            ' only that a query was passed in, not that it is valid.
            SwQuerySQLCollegata_internal = True
            ' Kept so EseguiClosing can reset the same bar the caller passed in.
            ProgressBarCaricamentoDati_internal = ProgressBarCaricamento
            ' The title is only stored. Me.Text is later set by GlobalizzaControlli from a
            ' resource, so this value does not reach the title bar in the code shown.
            TitoloFinestra_internal = Titolo
            ' The parameter is ByRef but is never assigned here, so the caller's variable is left
            ' unchanged. Only the reference it holds is kept.
            PuntatoreStruttura_internal = PuntatoreStruttura
            ' The list type is stored with the rest of the settings and is only replaced by the
            ' next accepted call.
            TipoElencoCorrente_internal = TipoElenco
            '
            'Crea le tabelle in memoria
            TabellaChiamateAperte_internal = New TabellaChiamateAperte
            ' Both tables are created anew on every accepted call, so a second call on the same
            ' form replaces the tables from the earlier one instead of reusing them.
            TabellaChiamateChiuse_internal = New TabellaChiamateChiuse
            '
            'Mostra il form figlio
            MyBase.Show()
            '
            'Segnala il successo dell'apertura
            ShowNoDialogConDati = True
            '
        Else
            '
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            '
            'Segnala il fallimento dell'apertura
            ShowNoDialogConDati = False
            '
        End If
        '
    End Function

    ''' <summary>
    ''' Globalizza tutti i controlli presenti sul form.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        '
        'Barra del titolo
        '------------------
        Me.Text = My.Resources.Elenco_ticket
        '
        'Menu
        '------------------
        'MenuStripChiamate
        MenuStripChiamateProprietà.Text = My.Resources.Proprietà
        ' Menu texts come from My.Resources at run time and replace the texts applied in
        ' InitializeComponent.
        MenuStripChiamateEsporta.Text = My.Resources.Esporta
        ' Ticket and Query are the two submenus of Esporta, each holding the same pair of Salva
        ' and Invia items.
        MenuStripChiamateEsportaChiamata.Text = My.Resources.Ticket
        MenuStripChiamateEsportaQuery.Text = My.Resources.Query
        ' The same Salva_come and Invia_a texts serve both the ticket and the query export; the "
        ' ..." suffix is added here, not stored in the resource.
        MenuStripChiamateEsportaChiamataSalva.Text = My.Resources.Salva_come & " ..."
        MenuStripChiamateEsportaChiamataInviaA.Text = My.Resources.Invia_a & " ..."
        MenuStripChiamateEsportaQuerySalva.Text = My.Resources.Salva_come & " ..."
        MenuStripChiamateEsportaQueryInviaA.Text = My.Resources.Invia_a & " ..."
        ' Print is a single item with no submenu, matching its placement in InitializeComponent.
        MenuStripChiamateStampa.Text = My.Resources.Stampa
        MenuStripChiamateAssegnazione.Text = My.Resources.Assegnazione
        MenuStripChiamateAssegnazionePrendiInCarico.Text = My.Resources.Prendi_in_carico
        MenuStripChiamateAssegnazioneAssegnaAUnOperatore.Text = My.Resources.Assegna_a_un_operatore
        MenuStripChiamateAssegnazioneRiassegnaAUnGruppoDiSupporto.Text = My.Resources.Riassegna_a_un_altro_gruppo
        MenuStripChiamateApprovazione.Text = My.Resources.Approvazione
        MenuStripChiamateApprovazioneApprova.Text = My.Resources.Approva
        MenuStripChiamateApprovazioneRimuoviApprovazione.Text = My.Resources.Rimuovi_approvazione
        MenuStripChiamateApprovazioneDisapprovaEChiudi.Text = My.Resources.Disapprova_e_chiudi
        MenuStripChiamateApprovazioneRimuoviDisapprovazione.Text = My.Resources.Rimuovi_disapprovazione
        MenuStripChiamateLavorazione.Text = My.Resources.Lavorazione
        MenuStripChiamateLavorazioneAvvia.Text = My.Resources.Avvia_lavorazione
        MenuStripChiamateLavorazioneArresta.Text = My.Resources.Arresta_lavorazione
        MenuStripChiamateSospensione.Text = My.Resources.Sospensione
        MenuStripChiamateSospensioneSospendi.Text = My.Resources.Sospendi
        MenuStripChiamateSospensioneRiattiva.Text = My.Resources.Riattiva
        MenuStripChiamateChiusura.Text = My.Resources.Chiusura
        MenuStripChiamateChiusuraChiudi.Text = My.Resources.Chiudi
        MenuStripChiamateChiusuraRiapri.Text = My.Resources.Riapri
        MenuStripChiamateAnnullamento.Text = My.Resources.Annullamento
        MenuStripChiamateAnnullamentoAnnulla.Text = My.Resources.Annulla
        MenuStripChiamateAnnullamentoRipristina.Text = My.Resources.Ripristina
        MenuStripChiamateTrovaOggetto.Text = My.Resources.Trova_oggetto
        MenuStripChiamateEstrai.Text = My.Resources.Estrai
        ' Unisci_con also gets the " ..." suffix added here, like the other items whose text ends
        ' in an ellipsis.
        MenuStripChiamateUnisciCon.Text = My.Resources.Unisci_con & " ..."
        MenuStripChiamateAggiorna.Text = My.Resources.Aggiorna
        MenuStripChiamateColonne.Text = My.Resources.Colonne
        MenuStripChiamateColonneGestisci.Text = My.Resources.Gestisci
        MenuStripChiamateLayout.Text = My.Resources.Layout
        ' Salva_come is reused a third time for saving a layout.
        MenuStripChiamateLayoutSalva.Text = My.Resources.Salva_come & " ..."
        MenuStripChiamateLayoutApplica.Text = My.Resources.Applica_layout
        MenuStripChiamateLayoutElimina.Text = My.Resources.Elimina_layout
        ' Elimina is the last item of the menu. It keeps the delete icon set in
        ' InitializeComponent, and only its text is replaced here.
        MenuStripChiamateElimina.Text = My.Resources.Elimina
        '
    End Sub

    Private Sub FormElencoChiamateEreditato350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '
    End Sub

#End Region

    ''' <summary>
    ''' Tag is set to TipoMDIChild.ELENCO_CHIAMATE so the window carries its list type once the base
    ''' load has run.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        '
        MyBase.EseguiLoad()
        '
        Me.Tag = TipoMDIChild.ELENCO_CHIAMATE
        ' Runs after the base load, so sizing and texts override what the base form set.
        CalcolaDimensioniInizialiFinestra()
        ' Texts are set on each load from My.Resources. Because GlobalizzaControlli is Public, it
        ' can be called again later to reapply them.
        GlobalizzaControlli()
        '
        'Abilita la griglia delle chiamate e aggancia gli eventi
        Me.GrigliaDatiVB.Visible = True
        ' The menu is attached to the grid only, so it opens on right-clicks over the rows.
        Me.GrigliaDatiVB.ContextMenuStrip = Me.ContextMenuStripChiamate
        ' Users may drag columns into a new order. The order is a property of the grid, not of the
        ' stored query.
        Me.GrigliaDatiVB.AllowUserToOrderColumns = True
        ' Multiple full-row selection lets the menu actions work on several tickets at once.
        Me.GrigliaDatiVB.MultiSelect = True
        ' With FullRowSelect, clicking any cell selects its whole row, so the selection is always
        ' a set of complete rows.
        Me.GrigliaDatiVB.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' The grid starts empty; rows are added later by the query load.
        Me.GrigliaDatiVB.Rows.Clear()
        '
    End Sub

    ''' <summary>
    ''' The base closing logic runs first, then this form flags the close and releases the shared
    ''' progress bar.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        '
        MyBase.EseguiClosing(sender, e)
        '
        SwRichiestaChiusuraForm_internal = True
        ' The progress bar belongs to the main form and is only stored by ShowNoDialogConDati, so
        ' closing assumes that call has run. The bar is reset and hidden here so it does not keep
        ' showing this form's load state after the form is gone.
        ProgressBarCaricamentoDati_internal.Value = 0
        ' The value is set to 0 before hiding, so the bar starts empty if it is shown again.
        ProgressBarCaricamentoDati_internal.Visible = False
        '
    End Sub

    ''' <summary>
    ''' The base handler runs before the ticket is opened.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        '
        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)
        '
        If e.RowIndex >= 0 Then
            ' The row opened is the clicked one, e.RowIndex; the index check skips double-clicks
            ' on the column header, where RowIndex is -1.
            Dim Riga As DataGridViewRow = GrigliaDatiVB.Rows(e.RowIndex)
            ' Every row's Tag must hold a PuntatoreOggettoTicket; any other object there makes
            ' CType throw InvalidCastException, and an empty Tag passes Nothing on to
            ' MostraOggettoTicket.
            Dim PuntatoreOggetto As PuntatoreOggettoTicket = CType(Riga.Tag, PuntatoreOggettoTicket)
            ' MostraOggettoTicket receives the pointer taken from the row, not the row itself, so
            ' the grid cells play no part in which ticket is opened.
            MostraOggettoTicket(PuntatoreOggetto)
        End If
        '
    End Sub

End Class
