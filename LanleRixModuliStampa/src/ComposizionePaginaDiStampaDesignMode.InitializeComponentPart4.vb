Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl


#Region "Inizializer"
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ComposizionePaginaDiStampaDesignMode))
        Me.MenuElementoChiamataContattoChiamataCentriDiCostoPrimoLivello.Image = My.Resources.Resources.ICONA_MENU_CENTRO_COSTO_1
        Me.MenuElementoChiamataContattoChiamataCentriDiCostoPrimoLivello.Name = "MenuElementoChiamataContattoChiamataCentriDiCostoPrimoLivello"
        resources.ApplyResources(Me.MenuElementoChiamataContattoChiamataCentriDiCostoPrimoLivello, "MenuElementoChiamataContattoChiamataCentriDiCostoPrimoLivello")
        '
        'MenuElementoChiamataContattoChiamataCentriDiCostoSecondoLivello
        '
        Me.MenuElementoChiamataContattoChiamataCentriDiCostoSecondoLivello.Image = My.Resources.Resources.ICONA_MENU_CENTRO_COSTO_2
        Me.MenuElementoChiamataContattoChiamataCentriDiCostoSecondoLivello.Name = "MenuElementoChiamataContattoChiamataCentriDiCostoSecondoLivello"
        resources.ApplyResources(Me.MenuElementoChiamataContattoChiamataCentriDiCostoSecondoLivello, "MenuElementoChiamataContattoChiamataCentriDiCostoSecondoLivello")
        '
        'MenuElementoChiamataContattoChiamataCentriDiCostoTerzoLivello
        '
        Me.MenuElementoChiamataContattoChiamataCentriDiCostoTerzoLivello.Image = My.Resources.Resources.ICONA_MENU_CENTRO_COSTO_3
        Me.MenuElementoChiamataContattoChiamataCentriDiCostoTerzoLivello.Name = "MenuElementoChiamataContattoChiamataCentriDiCostoTerzoLivello"
        resources.ApplyResources(Me.MenuElementoChiamataContattoChiamataCentriDiCostoTerzoLivello, "MenuElementoChiamataContattoChiamataCentriDiCostoTerzoLivello")
        '
        'MenuElementoChiamataContattoChiamataSeparatore3
        '
        Me.MenuElementoChiamataContattoChiamataSeparatore3.Name = "MenuElementoChiamataContattoChiamataSeparatore3"
        resources.ApplyResources(Me.MenuElementoChiamataContattoChiamataSeparatore3, "MenuElementoChiamataContattoChiamataSeparatore3")
        '
        'MenuElementoChiamataContattoChiamataPosizione
        '
        Me.MenuElementoChiamataContattoChiamataPosizione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoChiamataContattoChiamataPosizioneArea, Me.MenuElementoChiamataContattoChiamataPosizioneSito, Me.MenuElementoChiamataContattoChiamataPosizioneBuilding, Me.MenuElementoChiamataContattoChiamataPosizionePiano, Me.MenuElementoChiamataContattoChiamataPosizioneRoom})
        Me.MenuElementoChiamataContattoChiamataPosizione.Name = "MenuElementoChiamataContattoChiamataPosizione"
        resources.ApplyResources(Me.MenuElementoChiamataContattoChiamataPosizione, "MenuElementoChiamataContattoChiamataPosizione")
        '
        'MenuElementoChiamataContattoChiamataPosizioneArea
        '
        Me.MenuElementoChiamataContattoChiamataPosizioneArea.Image = My.Resources.Resources.ICONA_MENU_AREA
        Me.MenuElementoChiamataContattoChiamataPosizioneArea.Name = "MenuElementoChiamataContattoChiamataPosizioneArea"
        resources.ApplyResources(Me.MenuElementoChiamataContattoChiamataPosizioneArea, "MenuElementoChiamataContattoChiamataPosizioneArea")
        '
        'MenuElementoChiamataContattoChiamataPosizioneSito
        '
        Me.MenuElementoChiamataContattoChiamataPosizioneSito.Image = My.Resources.Resources.ICONA_MENU_SITO
        Me.MenuElementoChiamataContattoChiamataPosizioneSito.Name = "MenuElementoChiamataContattoChiamataPosizioneSito"
        resources.ApplyResources(Me.MenuElementoChiamataContattoChiamataPosizioneSito, "MenuElementoChiamataContattoChiamataPosizioneSito")
        '
        'MenuElementoChiamataContattoChiamataPosizioneBuilding
        '
        Me.MenuElementoChiamataContattoChiamataPosizioneBuilding.Image = My.Resources.Resources.ICONA_MENU_BUILDING
        Me.MenuElementoChiamataContattoChiamataPosizioneBuilding.Name = "MenuElementoChiamataContattoChiamataPosizioneBuilding"
        resources.ApplyResources(Me.MenuElementoChiamataContattoChiamataPosizioneBuilding, "MenuElementoChiamataContattoChiamataPosizioneBuilding")
        '
        'MenuElementoChiamataContattoChiamataPosizionePiano
        '
        Me.MenuElementoChiamataContattoChiamataPosizionePiano.Image = My.Resources.Resources.ICONA_MENU_PIANO
        Me.MenuElementoChiamataContattoChiamataPosizionePiano.Name = "MenuElementoChiamataContattoChiamataPosizionePiano"
        resources.ApplyResources(Me.MenuElementoChiamataContattoChiamataPosizionePiano, "MenuElementoChiamataContattoChiamataPosizionePiano")
        '
        'MenuElementoChiamataContattoChiamataPosizioneRoom
        '
        Me.MenuElementoChiamataContattoChiamataPosizioneRoom.Image = My.Resources.Resources.ICONA_MENU_ROOM
        Me.MenuElementoChiamataContattoChiamataPosizioneRoom.Name = "MenuElementoChiamataContattoChiamataPosizioneRoom"
        resources.ApplyResources(Me.MenuElementoChiamataContattoChiamataPosizioneRoom, "MenuElementoChiamataContattoChiamataPosizioneRoom")
        '
        'MenuElementoChiamataContattoAlternativo
        '
        Me.MenuElementoChiamataContattoAlternativo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoChiamataContattoAlternativoDescrizione, Me.MenuElementoChiamataContattoAlternativoTelefono, Me.MenuElementoChiamataContattoAlternativoEmail, Me.MenuElementoChiamataContattoAlternativoIndirizzo, Me.MenuElementoChiamataContattoAlternativoNote})
        Me.MenuElementoChiamataContattoAlternativo.Name = "MenuElementoChiamataContattoAlternativo"
        resources.ApplyResources(Me.MenuElementoChiamataContattoAlternativo, "MenuElementoChiamataContattoAlternativo")
        '
        'MenuElementoChiamataContattoAlternativoDescrizione
        '
        Me.MenuElementoChiamataContattoAlternativoDescrizione.Name = "MenuElementoChiamataContattoAlternativoDescrizione"
        resources.ApplyResources(Me.MenuElementoChiamataContattoAlternativoDescrizione, "MenuElementoChiamataContattoAlternativoDescrizione")
        '
        'MenuElementoChiamataContattoAlternativoTelefono
        '
        resources.ApplyResources(Me.MenuElementoChiamataContattoAlternativoTelefono, "MenuElementoChiamataContattoAlternativoTelefono")
        Me.MenuElementoChiamataContattoAlternativoTelefono.Name = "MenuElementoChiamataContattoAlternativoTelefono"
        '
        'MenuElementoChiamataContattoAlternativoEmail
        '
        resources.ApplyResources(Me.MenuElementoChiamataContattoAlternativoEmail, "MenuElementoChiamataContattoAlternativoEmail")
        Me.MenuElementoChiamataContattoAlternativoEmail.Name = "MenuElementoChiamataContattoAlternativoEmail"
        '
        'MenuElementoChiamataContattoAlternativoIndirizzo
        '
        Me.MenuElementoChiamataContattoAlternativoIndirizzo.Name = "MenuElementoChiamataContattoAlternativoIndirizzo"
        resources.ApplyResources(Me.MenuElementoChiamataContattoAlternativoIndirizzo, "MenuElementoChiamataContattoAlternativoIndirizzo")
        '
        'MenuElementoChiamataContattoAlternativoNote
        '
        Me.MenuElementoChiamataContattoAlternativoNote.Name = "MenuElementoChiamataContattoAlternativoNote"
        resources.ApplyResources(Me.MenuElementoChiamataContattoAlternativoNote, "MenuElementoChiamataContattoAlternativoNote")
        '
        'MenuElementoChiamataTipoProblema
        '
        Me.MenuElementoChiamataTipoProblema.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoChiamataTipoProblema1Descrizione, Me.MenuElementoChiamataTipoProblema2Descrizione, Me.MenuElementoChiamataTipoProblema3Descrizione, Me.MenuElementoChiamataTipoProblemaTitolo, Me.MenuElementoChiamataTipoProblemaNote})
        Me.MenuElementoChiamataTipoProblema.Image = My.Resources.Resources.ICONA_MENU_TIPO_PROBLEMA
        Me.MenuElementoChiamataTipoProblema.Name = "MenuElementoChiamataTipoProblema"
        resources.ApplyResources(Me.MenuElementoChiamataTipoProblema, "MenuElementoChiamataTipoProblema")
        '
        'MenuElementoChiamataTipoProblema1Descrizione
        '
        Me.MenuElementoChiamataTipoProblema1Descrizione.Image = My.Resources.Resources.ICONA_MENU_TIPO_PROBLEMA_1
        Me.MenuElementoChiamataTipoProblema1Descrizione.Name = "MenuElementoChiamataTipoProblema1Descrizione"
        resources.ApplyResources(Me.MenuElementoChiamataTipoProblema1Descrizione, "MenuElementoChiamataTipoProblema1Descrizione")
        '
        'MenuElementoChiamataTipoProblema2Descrizione
        '
        Me.MenuElementoChiamataTipoProblema2Descrizione.Image = My.Resources.Resources.ICONA_MENU_TIPO_PROBLEMA_2
        Me.MenuElementoChiamataTipoProblema2Descrizione.Name = "MenuElementoChiamataTipoProblema2Descrizione"
        resources.ApplyResources(Me.MenuElementoChiamataTipoProblema2Descrizione, "MenuElementoChiamataTipoProblema2Descrizione")
        '
        'MenuElementoChiamataTipoProblema3Descrizione
        '
        Me.MenuElementoChiamataTipoProblema3Descrizione.Image = My.Resources.Resources.ICONA_MENU_TIPO_PROBLEMA_3
        Me.MenuElementoChiamataTipoProblema3Descrizione.Name = "MenuElementoChiamataTipoProblema3Descrizione"
        resources.ApplyResources(Me.MenuElementoChiamataTipoProblema3Descrizione, "MenuElementoChiamataTipoProblema3Descrizione")
        '
        'MenuElementoChiamataTipoProblemaTitolo
        '
        Me.MenuElementoChiamataTipoProblemaTitolo.Name = "MenuElementoChiamataTipoProblemaTitolo"
        resources.ApplyResources(Me.MenuElementoChiamataTipoProblemaTitolo, "MenuElementoChiamataTipoProblemaTitolo")
        '
        'MenuElementoChiamataTipoProblemaNote
        '
        Me.MenuElementoChiamataTipoProblemaNote.Name = "MenuElementoChiamataTipoProblemaNote"
        resources.ApplyResources(Me.MenuElementoChiamataTipoProblemaNote, "MenuElementoChiamataTipoProblemaNote")
        '
        'MenuElementoChiamataSupportoInterno
        '
        Me.MenuElementoChiamataSupportoInterno.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoChiamataSupportoInternoTipoGruppoSupporto1, Me.MenuElementoChiamataSupportoInternoTipoGruppoSupporto2, Me.MenuElementoChiamataSupportoInternoGruppoSupporto, Me.ToolStripSeparator3, Me.MenuElementoChiamataSupportoInternoApertura, Me.MenuElementoChiamataSupportoInternoApprovazione, Me.MenuElementoChiamataSupportoInternoAssegnazione, Me.MenuElementoChiamataSupportoInternoSospensione, Me.MenuElementoChiamataSupportoInternoChiusura})
        Me.MenuElementoChiamataSupportoInterno.Image = My.Resources.Resources.ICONA_MENU_GRUPPO
        Me.MenuElementoChiamataSupportoInterno.Name = "MenuElementoChiamataSupportoInterno"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoInterno, "MenuElementoChiamataSupportoInterno")
        '
        'MenuElementoChiamataSupportoInternoTipoGruppoSupporto1
        '
        Me.MenuElementoChiamataSupportoInternoTipoGruppoSupporto1.Name = "MenuElementoChiamataSupportoInternoTipoGruppoSupporto1"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoInternoTipoGruppoSupporto1, "MenuElementoChiamataSupportoInternoTipoGruppoSupporto1")
        '
        'MenuElementoChiamataSupportoInternoTipoGruppoSupporto2
        '
        Me.MenuElementoChiamataSupportoInternoTipoGruppoSupporto2.Name = "MenuElementoChiamataSupportoInternoTipoGruppoSupporto2"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoInternoTipoGruppoSupporto2, "MenuElementoChiamataSupportoInternoTipoGruppoSupporto2")
        '
        'MenuElementoChiamataSupportoInternoGruppoSupporto
        '
        Me.MenuElementoChiamataSupportoInternoGruppoSupporto.Image = My.Resources.Resources.ICONA_MENU_GRUPPO
        Me.MenuElementoChiamataSupportoInternoGruppoSupporto.Name = "MenuElementoChiamataSupportoInternoGruppoSupporto"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoInternoGruppoSupporto, "MenuElementoChiamataSupportoInternoGruppoSupporto")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'MenuElementoChiamataSupportoInternoApertura
        '
        Me.MenuElementoChiamataSupportoInternoApertura.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoChiamataSupportoInternoAperturaLoginOperatoreApertura})
        Me.MenuElementoChiamataSupportoInternoApertura.Name = "MenuElementoChiamataSupportoInternoApertura"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoInternoApertura, "MenuElementoChiamataSupportoInternoApertura")
        '
        'MenuElementoChiamataSupportoInternoAperturaLoginOperatoreApertura
        '
        Me.MenuElementoChiamataSupportoInternoAperturaLoginOperatoreApertura.Name = "MenuElementoChiamataSupportoInternoAperturaLoginOperatoreApertura"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoInternoAperturaLoginOperatoreApertura, "MenuElementoChiamataSupportoInternoAperturaLoginOperatoreApertura")
        '
        'MenuElementoChiamataSupportoInternoApprovazione
        '
        Me.MenuElementoChiamataSupportoInternoApprovazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoChiamataSupportoInternoApprovazioneLoginOperatoreApprovazione})
        Me.MenuElementoChiamataSupportoInternoApprovazione.Name = "MenuElementoChiamataSupportoInternoApprovazione"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoInternoApprovazione, "MenuElementoChiamataSupportoInternoApprovazione")
        '
        'MenuElementoChiamataSupportoInternoApprovazioneLoginOperatoreApprovazione
        '
        Me.MenuElementoChiamataSupportoInternoApprovazioneLoginOperatoreApprovazione.Name = "MenuElementoChiamataSupportoInternoApprovazioneLoginOperatoreApprovazione"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoInternoApprovazioneLoginOperatoreApprovazione, "MenuElementoChiamataSupportoInternoApprovazioneLoginOperatoreApprovazione")
        '
        'MenuElementoChiamataSupportoInternoAssegnazione
        '
        Me.MenuElementoChiamataSupportoInternoAssegnazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnazione, Me.ToolStripMenuItem11, Me.MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnato, Me.MenuElementoChiamataSupportoInternoAssegnazioneDescrizioneOperatoreAssegnato, Me.MenuElementoChiamataSupportoInternoAssegnazioneImmagineOperatoreAssegnato})
        Me.MenuElementoChiamataSupportoInternoAssegnazione.Name = "MenuElementoChiamataSupportoInternoAssegnazione"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoInternoAssegnazione, "MenuElementoChiamataSupportoInternoAssegnazione")
        '
        'MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnazione
        '
        Me.MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnazione.Name = "MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnazione"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnazione, "MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnazione")
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        resources.ApplyResources(Me.ToolStripMenuItem11, "ToolStripMenuItem11")
        '
        'MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnato
        '
        Me.MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnato.Name = "MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnato"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnato, "MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnato")
        '
        'MenuElementoChiamataSupportoInternoAssegnazioneDescrizioneOperatoreAssegnato
        '
        Me.MenuElementoChiamataSupportoInternoAssegnazioneDescrizioneOperatoreAssegnato.Name = "MenuElementoChiamataSupportoInternoAssegnazioneDescrizioneOperatoreAssegnato"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoInternoAssegnazioneDescrizioneOperatoreAssegnato, "MenuElementoChiamataSupportoInternoAssegnazioneDescrizioneOperatoreAssegnato")
        '
        'MenuElementoChiamataSupportoInternoAssegnazioneImmagineOperatoreAssegnato
        '
        Me.MenuElementoChiamataSupportoInternoAssegnazioneImmagineOperatoreAssegnato.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        Me.MenuElementoChiamataSupportoInternoAssegnazioneImmagineOperatoreAssegnato.Name = "MenuElementoChiamataSupportoInternoAssegnazioneImmagineOperatoreAssegnato"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoInternoAssegnazioneImmagineOperatoreAssegnato, "MenuElementoChiamataSupportoInternoAssegnazioneImmagineOperatoreAssegnato")
        '
        'MenuElementoChiamataSupportoInternoSospensione
        '
        Me.MenuElementoChiamataSupportoInternoSospensione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoChiamataSupportoInternoSospensioneLoginOperatoreSospensione})
        Me.MenuElementoChiamataSupportoInternoSospensione.Name = "MenuElementoChiamataSupportoInternoSospensione"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoInternoSospensione, "MenuElementoChiamataSupportoInternoSospensione")
        '
        'MenuElementoChiamataSupportoInternoSospensioneLoginOperatoreSospensione
        '
        Me.MenuElementoChiamataSupportoInternoSospensioneLoginOperatoreSospensione.Name = "MenuElementoChiamataSupportoInternoSospensioneLoginOperatoreSospensione"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoInternoSospensioneLoginOperatoreSospensione, "MenuElementoChiamataSupportoInternoSospensioneLoginOperatoreSospensione")
        '
        'MenuElementoChiamataSupportoInternoChiusura
        '
        Me.MenuElementoChiamataSupportoInternoChiusura.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoChiamataSupportoInternoChiusuraLoginOperatoreChiusura})
        Me.MenuElementoChiamataSupportoInternoChiusura.Name = "MenuElementoChiamataSupportoInternoChiusura"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoInternoChiusura, "MenuElementoChiamataSupportoInternoChiusura")
        '
        'MenuElementoChiamataSupportoInternoChiusuraLoginOperatoreChiusura
        '
        Me.MenuElementoChiamataSupportoInternoChiusuraLoginOperatoreChiusura.Name = "MenuElementoChiamataSupportoInternoChiusuraLoginOperatoreChiusura"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoInternoChiusuraLoginOperatoreChiusura, "MenuElementoChiamataSupportoInternoChiusuraLoginOperatoreChiusura")
        '
        'MenuElementoChiamataSupportoEsterno
        '
        Me.MenuElementoChiamataSupportoEsterno.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoChiamataSupportoEsternoFornitore, Me.MenuElementoChiamataSupportoEsternoContratto, Me.ToolStripMenuItem13, Me.MenuElementoChiamataSupportoEsternoPriorità, Me.MenuElementoChiamataSupportoEsternoCopertura})
        Me.MenuElementoChiamataSupportoEsterno.Image = My.Resources.Resources.ICONA_MENU_CONTRATTO
        Me.MenuElementoChiamataSupportoEsterno.Name = "MenuElementoChiamataSupportoEsterno"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoEsterno, "MenuElementoChiamataSupportoEsterno")
        '
        'MenuElementoChiamataSupportoEsternoFornitore
        '
        Me.MenuElementoChiamataSupportoEsternoFornitore.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoChiamataSupportoEsternoFornitoreDescrizione, Me.MenuElementoChiamataSupportoEsternoFornitoreIndirizzo, Me.MenuElementoChiamataSupportoEsternoFornitoreTelefono, Me.MenuElementoChiamataSupportoEsternoFornitoreEmail, Me.MenuElementoChiamataSupportoEsternoFornitoreSitoWeb, Me.MenuElementoChiamataSupportoEsternoFornitoreNote})
        Me.MenuElementoChiamataSupportoEsternoFornitore.Name = "MenuElementoChiamataSupportoEsternoFornitore"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoEsternoFornitore, "MenuElementoChiamataSupportoEsternoFornitore")
        '
        'MenuElementoChiamataSupportoEsternoFornitoreDescrizione
        '
        Me.MenuElementoChiamataSupportoEsternoFornitoreDescrizione.Name = "MenuElementoChiamataSupportoEsternoFornitoreDescrizione"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoEsternoFornitoreDescrizione, "MenuElementoChiamataSupportoEsternoFornitoreDescrizione")
        '
        'MenuElementoChiamataSupportoEsternoFornitoreIndirizzo
        '
        Me.MenuElementoChiamataSupportoEsternoFornitoreIndirizzo.Name = "MenuElementoChiamataSupportoEsternoFornitoreIndirizzo"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoEsternoFornitoreIndirizzo, "MenuElementoChiamataSupportoEsternoFornitoreIndirizzo")
        '
        'MenuElementoChiamataSupportoEsternoFornitoreTelefono
        '
        Me.MenuElementoChiamataSupportoEsternoFornitoreTelefono.Name = "MenuElementoChiamataSupportoEsternoFornitoreTelefono"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoEsternoFornitoreTelefono, "MenuElementoChiamataSupportoEsternoFornitoreTelefono")
        '
        'MenuElementoChiamataSupportoEsternoFornitoreEmail
        '
        Me.MenuElementoChiamataSupportoEsternoFornitoreEmail.Name = "MenuElementoChiamataSupportoEsternoFornitoreEmail"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoEsternoFornitoreEmail, "MenuElementoChiamataSupportoEsternoFornitoreEmail")
        '
        'MenuElementoChiamataSupportoEsternoFornitoreSitoWeb
        '
        Me.MenuElementoChiamataSupportoEsternoFornitoreSitoWeb.Name = "MenuElementoChiamataSupportoEsternoFornitoreSitoWeb"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoEsternoFornitoreSitoWeb, "MenuElementoChiamataSupportoEsternoFornitoreSitoWeb")
        '
        'MenuElementoChiamataSupportoEsternoFornitoreNote
        '
        Me.MenuElementoChiamataSupportoEsternoFornitoreNote.Name = "MenuElementoChiamataSupportoEsternoFornitoreNote"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoEsternoFornitoreNote, "MenuElementoChiamataSupportoEsternoFornitoreNote")
        '
        'MenuElementoChiamataSupportoEsternoContratto
        '
        Me.MenuElementoChiamataSupportoEsternoContratto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoChiamataSupportoEsternoContrattoDescrizione, Me.MenuElementoChiamataSupportoEsternoContrattoTipo, Me.MenuElementoChiamataSupportoEsternoContrattoDataScadenza, Me.MenuElementoChiamataSupportoEsternoContrattoTicketResidui, Me.MenuElementoChiamataSupportoEsternoContrattoNote})
        Me.MenuElementoChiamataSupportoEsternoContratto.Name = "MenuElementoChiamataSupportoEsternoContratto"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoEsternoContratto, "MenuElementoChiamataSupportoEsternoContratto")
        '
        'MenuElementoChiamataSupportoEsternoContrattoDescrizione
        '
        Me.MenuElementoChiamataSupportoEsternoContrattoDescrizione.Name = "MenuElementoChiamataSupportoEsternoContrattoDescrizione"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoEsternoContrattoDescrizione, "MenuElementoChiamataSupportoEsternoContrattoDescrizione")
        '
        'MenuElementoChiamataSupportoEsternoContrattoTipo
        '
        Me.MenuElementoChiamataSupportoEsternoContrattoTipo.Name = "MenuElementoChiamataSupportoEsternoContrattoTipo"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoEsternoContrattoTipo, "MenuElementoChiamataSupportoEsternoContrattoTipo")
        '
        'MenuElementoChiamataSupportoEsternoContrattoDataScadenza
        '
        Me.MenuElementoChiamataSupportoEsternoContrattoDataScadenza.Name = "MenuElementoChiamataSupportoEsternoContrattoDataScadenza"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoEsternoContrattoDataScadenza, "MenuElementoChiamataSupportoEsternoContrattoDataScadenza")
        '
        'MenuElementoChiamataSupportoEsternoContrattoTicketResidui
        '
        Me.MenuElementoChiamataSupportoEsternoContrattoTicketResidui.Name = "MenuElementoChiamataSupportoEsternoContrattoTicketResidui"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoEsternoContrattoTicketResidui, "MenuElementoChiamataSupportoEsternoContrattoTicketResidui")
        '
        'MenuElementoChiamataSupportoEsternoContrattoNote
        '
        Me.MenuElementoChiamataSupportoEsternoContrattoNote.Name = "MenuElementoChiamataSupportoEsternoContrattoNote"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoEsternoContrattoNote, "MenuElementoChiamataSupportoEsternoContrattoNote")
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        resources.ApplyResources(Me.ToolStripMenuItem13, "ToolStripMenuItem13")
        '
        'MenuElementoChiamataSupportoEsternoPriorità
        '
        Me.MenuElementoChiamataSupportoEsternoPriorità.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoChiamataSupportoEsternoPrioritàDescrizione, Me.MenuElementoChiamataSupportoEsternoPrioritàMinutiResponse, Me.MenuElementoChiamataSupportoEsternoPrioritàMinutiInizioLavorazione, Me.MenuElementoChiamataSupportoEsternoPrioritàMinutiFix})
        Me.MenuElementoChiamataSupportoEsternoPriorità.Image = My.Resources.Resources.ICONA_MENU_PRIORITA
        Me.MenuElementoChiamataSupportoEsternoPriorità.Name = "MenuElementoChiamataSupportoEsternoPriorità"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoEsternoPriorità, "MenuElementoChiamataSupportoEsternoPriorità")
        '
        'MenuElementoChiamataSupportoEsternoPrioritàDescrizione
        '
        Me.MenuElementoChiamataSupportoEsternoPrioritàDescrizione.Name = "MenuElementoChiamataSupportoEsternoPrioritàDescrizione"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoEsternoPrioritàDescrizione, "MenuElementoChiamataSupportoEsternoPrioritàDescrizione")
        '
        'MenuElementoChiamataSupportoEsternoPrioritàMinutiResponse
        '
        Me.MenuElementoChiamataSupportoEsternoPrioritàMinutiResponse.Name = "MenuElementoChiamataSupportoEsternoPrioritàMinutiResponse"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoEsternoPrioritàMinutiResponse, "MenuElementoChiamataSupportoEsternoPrioritàMinutiResponse")
        '
        'MenuElementoChiamataSupportoEsternoPrioritàMinutiInizioLavorazione
        '
        Me.MenuElementoChiamataSupportoEsternoPrioritàMinutiInizioLavorazione.Name = "MenuElementoChiamataSupportoEsternoPrioritàMinutiInizioLavorazione"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoEsternoPrioritàMinutiInizioLavorazione, "MenuElementoChiamataSupportoEsternoPrioritàMinutiInizioLavorazione")
        '
        'MenuElementoChiamataSupportoEsternoPrioritàMinutiFix
        '
        Me.MenuElementoChiamataSupportoEsternoPrioritàMinutiFix.Name = "MenuElementoChiamataSupportoEsternoPrioritàMinutiFix"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoEsternoPrioritàMinutiFix, "MenuElementoChiamataSupportoEsternoPrioritàMinutiFix")
        '
        'MenuElementoChiamataSupportoEsternoCopertura
        '
        Me.MenuElementoChiamataSupportoEsternoCopertura.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoChiamataSupportoEsternoDescrizioneCopertura, Me.MenuElementoChiamataSupportoEsternoCoperturaGraficoPeriodi})
        Me.MenuElementoChiamataSupportoEsternoCopertura.Image = My.Resources.Resources.ICONA_MENU_COPERTURA
        Me.MenuElementoChiamataSupportoEsternoCopertura.Name = "MenuElementoChiamataSupportoEsternoCopertura"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoEsternoCopertura, "MenuElementoChiamataSupportoEsternoCopertura")
        '
        'MenuElementoChiamataSupportoEsternoDescrizioneCopertura
        '
        Me.MenuElementoChiamataSupportoEsternoDescrizioneCopertura.Name = "MenuElementoChiamataSupportoEsternoDescrizioneCopertura"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoEsternoDescrizioneCopertura, "MenuElementoChiamataSupportoEsternoDescrizioneCopertura")
        '
        'MenuElementoChiamataSupportoEsternoCoperturaGraficoPeriodi
        '
        Me.MenuElementoChiamataSupportoEsternoCoperturaGraficoPeriodi.Name = "MenuElementoChiamataSupportoEsternoCoperturaGraficoPeriodi"
        resources.ApplyResources(Me.MenuElementoChiamataSupportoEsternoCoperturaGraficoPeriodi, "MenuElementoChiamataSupportoEsternoCoperturaGraficoPeriodi")
        '
        'MenuElementoChiamataSoluzione
        '
        Me.MenuElementoChiamataSoluzione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoChiamataTipoSoluzione1Descrizione, Me.MenuElementoChiamataTipoSoluzione2Descrizione, Me.MenuElementoChiamataTipoSoluzione3Descrizione, Me.MenuElementoChiamataTipoSoluzioneNote})
        Me.MenuElementoChiamataSoluzione.Image = My.Resources.Resources.ICONA_MENU_TIPO_SOLUZIONE
        Me.MenuElementoChiamataSoluzione.Name = "MenuElementoChiamataSoluzione"
        resources.ApplyResources(Me.MenuElementoChiamataSoluzione, "MenuElementoChiamataSoluzione")
        '
        'MenuElementoChiamataTipoSoluzione1Descrizione
        '
        Me.MenuElementoChiamataTipoSoluzione1Descrizione.Image = My.Resources.Resources.ICONA_MENU_TIPO_SOLUZIONE_1
        Me.MenuElementoChiamataTipoSoluzione1Descrizione.Name = "MenuElementoChiamataTipoSoluzione1Descrizione"
        resources.ApplyResources(Me.MenuElementoChiamataTipoSoluzione1Descrizione, "MenuElementoChiamataTipoSoluzione1Descrizione")
        '
        'MenuElementoChiamataTipoSoluzione2Descrizione
        '
        Me.MenuElementoChiamataTipoSoluzione2Descrizione.Image = My.Resources.Resources.ICONA_MENU_TIPO_SOLUZIONE_2
        Me.MenuElementoChiamataTipoSoluzione2Descrizione.Name = "MenuElementoChiamataTipoSoluzione2Descrizione"
        resources.ApplyResources(Me.MenuElementoChiamataTipoSoluzione2Descrizione, "MenuElementoChiamataTipoSoluzione2Descrizione")
        '
        'MenuElementoChiamataTipoSoluzione3Descrizione
        '
        Me.MenuElementoChiamataTipoSoluzione3Descrizione.Image = My.Resources.Resources.ICONA_MENU_TIPO_SOLUZIONE_3
        Me.MenuElementoChiamataTipoSoluzione3Descrizione.Name = "MenuElementoChiamataTipoSoluzione3Descrizione"
        resources.ApplyResources(Me.MenuElementoChiamataTipoSoluzione3Descrizione, "MenuElementoChiamataTipoSoluzione3Descrizione")
        '
        'MenuElementoChiamataTipoSoluzioneNote
        '
        Me.MenuElementoChiamataTipoSoluzioneNote.Name = "MenuElementoChiamataTipoSoluzioneNote"
        resources.ApplyResources(Me.MenuElementoChiamataTipoSoluzioneNote, "MenuElementoChiamataTipoSoluzioneNote")
        '
        'MenuElementoChiamataValutazione
        '
        Me.MenuElementoChiamataValutazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoChiamataValutazioneValutazione, Me.MenuElementoChiamataValutazioneOperatoreValutazione, Me.MenuElementoChiamataValutazioneNoteValutazione, Me.MenuElementoChiamataValutazioneGraficoValutazione})
        Me.MenuElementoChiamataValutazione.Name = "MenuElementoChiamataValutazione"
        resources.ApplyResources(Me.MenuElementoChiamataValutazione, "MenuElementoChiamataValutazione")
        '
        'MenuElementoChiamataValutazioneValutazione
        '
        Me.MenuElementoChiamataValutazioneValutazione.Name = "MenuElementoChiamataValutazioneValutazione"
        resources.ApplyResources(Me.MenuElementoChiamataValutazioneValutazione, "MenuElementoChiamataValutazioneValutazione")
        '
        'MenuElementoChiamataValutazioneOperatoreValutazione
        '
        Me.MenuElementoChiamataValutazioneOperatoreValutazione.Name = "MenuElementoChiamataValutazioneOperatoreValutazione"
        resources.ApplyResources(Me.MenuElementoChiamataValutazioneOperatoreValutazione, "MenuElementoChiamataValutazioneOperatoreValutazione")
        '
        'MenuElementoChiamataValutazioneNoteValutazione
        '
        Me.MenuElementoChiamataValutazioneNoteValutazione.Name = "MenuElementoChiamataValutazioneNoteValutazione"
        resources.ApplyResources(Me.MenuElementoChiamataValutazioneNoteValutazione, "MenuElementoChiamataValutazioneNoteValutazione")
        '
        'MenuElementoChiamataValutazioneGraficoValutazione
        '
        Me.MenuElementoChiamataValutazioneGraficoValutazione.Image = My.Resources.Resources.ICONA_MENU_VALUTAZIONE
        Me.MenuElementoChiamataValutazioneGraficoValutazione.Name = "MenuElementoChiamataValutazioneGraficoValutazione"
        resources.ApplyResources(Me.MenuElementoChiamataValutazioneGraficoValutazione, "MenuElementoChiamataValutazioneGraficoValutazione")
        '
        'MenuElementoChiamataSospensione
        '
        Me.MenuElementoChiamataSospensione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoChiamataSospensioneDescrizione, Me.MenuElementoChiamataSospensioneNote})
        Me.MenuElementoChiamataSospensione.Image = My.Resources.Resources.ICONA_MENU_TIPO_SOSPENSIONE
        Me.MenuElementoChiamataSospensione.Name = "MenuElementoChiamataSospensione"
        resources.ApplyResources(Me.MenuElementoChiamataSospensione, "MenuElementoChiamataSospensione")
        '
        'MenuElementoChiamataSospensioneDescrizione
        '
        Me.MenuElementoChiamataSospensioneDescrizione.Name = "MenuElementoChiamataSospensioneDescrizione"
        resources.ApplyResources(Me.MenuElementoChiamataSospensioneDescrizione, "MenuElementoChiamataSospensioneDescrizione")
        '
        'MenuElementoChiamataSospensioneNote
        '
        Me.MenuElementoChiamataSospensioneNote.Name = "MenuElementoChiamataSospensioneNote"
        resources.ApplyResources(Me.MenuElementoChiamataSospensioneNote, "MenuElementoChiamataSospensioneNote")
        '
        'MenuElementoChiamataFlag
        '
        Me.MenuElementoChiamataFlag.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoChiamataFlagFlag1, Me.MenuElementoChiamataFlagFlag2, Me.MenuElementoChiamataFlagFlag3})
        Me.MenuElementoChiamataFlag.Name = "MenuElementoChiamataFlag"
        resources.ApplyResources(Me.MenuElementoChiamataFlag, "MenuElementoChiamataFlag")
        '
        'MenuElementoChiamataFlagFlag1
        '
        Me.MenuElementoChiamataFlagFlag1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoChiamataFlagFlag1Descrizione, Me.MenuElementoChiamataFlagFlag1Note})
        Me.MenuElementoChiamataFlagFlag1.Image = My.Resources.Resources.ICONA_MENU_FLAG
        Me.MenuElementoChiamataFlagFlag1.Name = "MenuElementoChiamataFlagFlag1"
        resources.ApplyResources(Me.MenuElementoChiamataFlagFlag1, "MenuElementoChiamataFlagFlag1")
        '
        'MenuElementoChiamataFlagFlag1Descrizione
        '
        Me.MenuElementoChiamataFlagFlag1Descrizione.Name = "MenuElementoChiamataFlagFlag1Descrizione"
        resources.ApplyResources(Me.MenuElementoChiamataFlagFlag1Descrizione, "MenuElementoChiamataFlagFlag1Descrizione")
        '
        'MenuElementoChiamataFlagFlag1Note
        '
        Me.MenuElementoChiamataFlagFlag1Note.Name = "MenuElementoChiamataFlagFlag1Note"
        resources.ApplyResources(Me.MenuElementoChiamataFlagFlag1Note, "MenuElementoChiamataFlagFlag1Note")
        '
        'MenuElementoChiamataFlagFlag2
        '
        Me.MenuElementoChiamataFlagFlag2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoChiamataFlagFlag2Descrizione, Me.MenuElementoChiamataFlagFlag2Note})
        Me.MenuElementoChiamataFlagFlag2.Image = My.Resources.Resources.ICONA_MENU_FLAG
        Me.MenuElementoChiamataFlagFlag2.Name = "MenuElementoChiamataFlagFlag2"
        resources.ApplyResources(Me.MenuElementoChiamataFlagFlag2, "MenuElementoChiamataFlagFlag2")
        '
        'MenuElementoChiamataFlagFlag2Descrizione
        '
        Me.MenuElementoChiamataFlagFlag2Descrizione.Name = "MenuElementoChiamataFlagFlag2Descrizione"
        resources.ApplyResources(Me.MenuElementoChiamataFlagFlag2Descrizione, "MenuElementoChiamataFlagFlag2Descrizione")
        '
        'MenuElementoChiamataFlagFlag2Note
        '
        Me.MenuElementoChiamataFlagFlag2Note.Name = "MenuElementoChiamataFlagFlag2Note"
        resources.ApplyResources(Me.MenuElementoChiamataFlagFlag2Note, "MenuElementoChiamataFlagFlag2Note")
        '
        'MenuElementoChiamataFlagFlag3
        '
        Me.MenuElementoChiamataFlagFlag3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoChiamataFlagFlag3Descrizione, Me.MenuElementoChiamataFlagFlag3Note})
        Me.MenuElementoChiamataFlagFlag3.Image = My.Resources.Resources.ICONA_MENU_FLAG
        Me.MenuElementoChiamataFlagFlag3.Name = "MenuElementoChiamataFlagFlag3"
        resources.ApplyResources(Me.MenuElementoChiamataFlagFlag3, "MenuElementoChiamataFlagFlag3")
        '
        'MenuElementoChiamataFlagFlag3Descrizione
        '
        Me.MenuElementoChiamataFlagFlag3Descrizione.Name = "MenuElementoChiamataFlagFlag3Descrizione"
        resources.ApplyResources(Me.MenuElementoChiamataFlagFlag3Descrizione, "MenuElementoChiamataFlagFlag3Descrizione")
        '
        'MenuElementoChiamataFlagFlag3Note
        '
        Me.MenuElementoChiamataFlagFlag3Note.Name = "MenuElementoChiamataFlagFlag3Note"
        resources.ApplyResources(Me.MenuElementoChiamataFlagFlag3Note, "MenuElementoChiamataFlagFlag3Note")
        '
        'MenuElementoChiamataServiziAccessori
        '
        Me.MenuElementoChiamataServiziAccessori.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoChiamataServiziAccessoriIntestazione, Me.MenuElementoChiamataServiziAccessoriTabella})
        Me.MenuElementoChiamataServiziAccessori.Image = My.Resources.Resources.ICONA_MENU_SERVIZIO_ACCESSORIO
        Me.MenuElementoChiamataServiziAccessori.Name = "MenuElementoChiamataServiziAccessori"
        resources.ApplyResources(Me.MenuElementoChiamataServiziAccessori, "MenuElementoChiamataServiziAccessori")
        '
        'MenuElementoChiamataServiziAccessoriIntestazione
        '
        Me.MenuElementoChiamataServiziAccessoriIntestazione.Name = "MenuElementoChiamataServiziAccessoriIntestazione"
        resources.ApplyResources(Me.MenuElementoChiamataServiziAccessoriIntestazione, "MenuElementoChiamataServiziAccessoriIntestazione")
        '
        'MenuElementoChiamataServiziAccessoriTabella
        '
        Me.MenuElementoChiamataServiziAccessoriTabella.Name = "MenuElementoChiamataServiziAccessoriTabella"
        resources.ApplyResources(Me.MenuElementoChiamataServiziAccessoriTabella, "MenuElementoChiamataServiziAccessoriTabella")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'MenuElimina
        '
        Me.MenuElimina.Image = My.Resources.Resources.ICONA_MENU_ELIMINA
        Me.MenuElimina.Name = "MenuElimina"
        resources.ApplyResources(Me.MenuElimina, "MenuElimina")
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'MenuPortaInPrimoPiano
        '
        Me.MenuPortaInPrimoPiano.Image = My.Resources.Resources.ICONA_MENU_PORTA_IN_PRIMO_PIANO
        Me.MenuPortaInPrimoPiano.Name = "MenuPortaInPrimoPiano"
        resources.ApplyResources(Me.MenuPortaInPrimoPiano, "MenuPortaInPrimoPiano")
        '
        'MenuPortaInSecondoPiano
        '
        Me.MenuPortaInSecondoPiano.Image = My.Resources.Resources.ICONA_MENU_PORTA_IN_SECONDO_PIANO
        Me.MenuPortaInSecondoPiano.Name = "MenuPortaInSecondoPiano"
        resources.ApplyResources(Me.MenuPortaInSecondoPiano, "MenuPortaInSecondoPiano")
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        '
        'MenuProprietà
        '
        Me.MenuProprietà.Image = My.Resources.Resources.ICONA_MENU_PROPRIETA
        Me.MenuProprietà.Name = "MenuProprietà"
        resources.ApplyResources(Me.MenuProprietà, "MenuProprietà")
        '
        'PictureBoxSfondo
        '
        Me.PictureBoxSfondo.BackColor = System.Drawing.Color.DimGray
        resources.ApplyResources(Me.PictureBoxSfondo, "PictureBoxSfondo")
        Me.PictureBoxSfondo.Name = "PictureBoxSfondo"
        Me.PictureBoxSfondo.TabStop = False
        '
        'ComposizionePaginaDiStampaDesignMode
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.Controls.Add(Me.ButtonTappo)
        Me.Controls.Add(Me.HS)
        Me.Controls.Add(Me.VS)
        Me.Controls.Add(Me.PanelPagina)
        Me.Controls.Add(Me.PictureBoxSfondo)
        Me.Name = "ComposizionePaginaDiStampaDesignMode"
        Me.ContextMenuStripPagina.ResumeLayout(False)
        CType(Me.PictureBoxSfondo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub 'Inizializer end
#End Region

End Class
