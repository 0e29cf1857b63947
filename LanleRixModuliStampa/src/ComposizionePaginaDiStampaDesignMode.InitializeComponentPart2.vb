Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

#Region " Metodi Generati dalla finestra di progettazione Windows Form "

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ComposizionePaginaDiStampaDesignMode))
        Me.MenuElementoServizioEnterpriseProprietario.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseProprietarioPrefisso, Me.MenuElementoServizioEnterpriseProprietarioDescrizione, Me.MenuElementoServizioEnterpriseProprietarioRuolo, Me.MenuElementoServizioEnterpriseProprietarioImmagine, Me.MenuElementoServizioEnterpriseProprietarioTipo, Me.MenuElementoServizioEnterpriseProprietarioIcona, Me.MenuElementoServizioEnterpriseProprietarioUtenteAssociato, Me.MenuElementoServizioEnterpriseProprietarioTelefono, Me.MenuElementoServizioEnterpriseProprietarioTelefono2, Me.MenuElementoServizioEnterpriseProprietarioTelefonoMobile, Me.MenuElementoServizioEnterpriseProprietarioTelefonoFax, Me.MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione, Me.MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione2, Me.MenuElementoServizioEnterpriseProprietarioeMail, Me.ToolStripMenuItem9, Me.MenuElementoServizioEnterpriseProprietarioDipartimento, Me.MenuElementoServizioEnterpriseProprietarioMatricolaAziendale, Me.ToolStripMenuItem10, Me.MenuElementoServizioEnterpriseProprietarioNote, Me.MenuElementoServizioEnterpriseProprietarioListaOggetti, Me.MenuElementoServizioEnterpriseProprietarioCentriDiCosto, Me.MenuElementoServizioEnterpriseProprietarioFlag, Me.ToolStripSeparator4, Me.MenuElementoServizioEnterpriseProprietarioPosizione})
        Me.MenuElementoServizioEnterpriseProprietario.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_POSTAZIONE
        Me.MenuElementoServizioEnterpriseProprietario.Name = "MenuElementoServizioEnterpriseProprietario"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietario, "MenuElementoServizioEnterpriseProprietario")
        '
        'MenuElementoServizioEnterpriseProprietarioPrefisso
        '
        Me.MenuElementoServizioEnterpriseProprietarioPrefisso.Name = "MenuElementoServizioEnterpriseProprietarioPrefisso"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioPrefisso, "MenuElementoServizioEnterpriseProprietarioPrefisso")
        '
        'MenuElementoServizioEnterpriseProprietarioDescrizione
        '
        Me.MenuElementoServizioEnterpriseProprietarioDescrizione.Name = "MenuElementoServizioEnterpriseProprietarioDescrizione"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioDescrizione, "MenuElementoServizioEnterpriseProprietarioDescrizione")
        '
        'MenuElementoServizioEnterpriseProprietarioRuolo
        '
        Me.MenuElementoServizioEnterpriseProprietarioRuolo.Name = "MenuElementoServizioEnterpriseProprietarioRuolo"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioRuolo, "MenuElementoServizioEnterpriseProprietarioRuolo")
        '
        'MenuElementoServizioEnterpriseProprietarioImmagine
        '
        Me.MenuElementoServizioEnterpriseProprietarioImmagine.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        Me.MenuElementoServizioEnterpriseProprietarioImmagine.Name = "MenuElementoServizioEnterpriseProprietarioImmagine"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioImmagine, "MenuElementoServizioEnterpriseProprietarioImmagine")
        '
        'MenuElementoServizioEnterpriseProprietarioTipo
        '
        Me.MenuElementoServizioEnterpriseProprietarioTipo.Name = "MenuElementoServizioEnterpriseProprietarioTipo"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioTipo, "MenuElementoServizioEnterpriseProprietarioTipo")
        '
        'MenuElementoServizioEnterpriseProprietarioIcona
        '
        Me.MenuElementoServizioEnterpriseProprietarioIcona.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_POSTAZIONE
        Me.MenuElementoServizioEnterpriseProprietarioIcona.Name = "MenuElementoServizioEnterpriseProprietarioIcona"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioIcona, "MenuElementoServizioEnterpriseProprietarioIcona")
        '
        'MenuElementoServizioEnterpriseProprietarioUtenteAssociato
        '
        Me.MenuElementoServizioEnterpriseProprietarioUtenteAssociato.Name = "MenuElementoServizioEnterpriseProprietarioUtenteAssociato"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioUtenteAssociato, "MenuElementoServizioEnterpriseProprietarioUtenteAssociato")
        '
        'MenuElementoServizioEnterpriseProprietarioTelefono
        '
        Me.MenuElementoServizioEnterpriseProprietarioTelefono.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_TELEFONO
        Me.MenuElementoServizioEnterpriseProprietarioTelefono.Name = "MenuElementoServizioEnterpriseProprietarioTelefono"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioTelefono, "MenuElementoServizioEnterpriseProprietarioTelefono")
        '
        'MenuElementoServizioEnterpriseProprietarioTelefono2
        '
        Me.MenuElementoServizioEnterpriseProprietarioTelefono2.Name = "MenuElementoServizioEnterpriseProprietarioTelefono2"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioTelefono2, "MenuElementoServizioEnterpriseProprietarioTelefono2")
        '
        'MenuElementoServizioEnterpriseProprietarioTelefonoMobile
        '
        Me.MenuElementoServizioEnterpriseProprietarioTelefonoMobile.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_SMARTPHONE
        Me.MenuElementoServizioEnterpriseProprietarioTelefonoMobile.Name = "MenuElementoServizioEnterpriseProprietarioTelefonoMobile"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioTelefonoMobile, "MenuElementoServizioEnterpriseProprietarioTelefonoMobile")
        '
        'MenuElementoServizioEnterpriseProprietarioTelefonoFax
        '
        Me.MenuElementoServizioEnterpriseProprietarioTelefonoFax.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_FAX
        Me.MenuElementoServizioEnterpriseProprietarioTelefonoFax.Name = "MenuElementoServizioEnterpriseProprietarioTelefonoFax"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioTelefonoFax, "MenuElementoServizioEnterpriseProprietarioTelefonoFax")
        '
        'MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione
        '
        Me.MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione.Name = "MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione, "MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione")
        '
        'MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione2
        '
        Me.MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione2.Name = "MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione2"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione2, "MenuElementoServizioEnterpriseProprietarioTelefonoAbitazione2")
        '
        'MenuElementoServizioEnterpriseProprietarioeMail
        '
        Me.MenuElementoServizioEnterpriseProprietarioeMail.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_EMAIL
        Me.MenuElementoServizioEnterpriseProprietarioeMail.Name = "MenuElementoServizioEnterpriseProprietarioeMail"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioeMail, "MenuElementoServizioEnterpriseProprietarioeMail")
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        resources.ApplyResources(Me.ToolStripMenuItem9, "ToolStripMenuItem9")
        '
        'MenuElementoServizioEnterpriseProprietarioDipartimento
        '
        Me.MenuElementoServizioEnterpriseProprietarioDipartimento.Name = "MenuElementoServizioEnterpriseProprietarioDipartimento"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioDipartimento, "MenuElementoServizioEnterpriseProprietarioDipartimento")
        '
        'MenuElementoServizioEnterpriseProprietarioMatricolaAziendale
        '
        Me.MenuElementoServizioEnterpriseProprietarioMatricolaAziendale.Name = "MenuElementoServizioEnterpriseProprietarioMatricolaAziendale"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioMatricolaAziendale, "MenuElementoServizioEnterpriseProprietarioMatricolaAziendale")
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        resources.ApplyResources(Me.ToolStripMenuItem10, "ToolStripMenuItem10")
        '
        'MenuElementoServizioEnterpriseProprietarioNote
        '
        Me.MenuElementoServizioEnterpriseProprietarioNote.Name = "MenuElementoServizioEnterpriseProprietarioNote"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioNote, "MenuElementoServizioEnterpriseProprietarioNote")
        '
        'MenuElementoServizioEnterpriseProprietarioListaOggetti
        '
        Me.MenuElementoServizioEnterpriseProprietarioListaOggetti.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_TABELLA
        Me.MenuElementoServizioEnterpriseProprietarioListaOggetti.Name = "MenuElementoServizioEnterpriseProprietarioListaOggetti"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioListaOggetti, "MenuElementoServizioEnterpriseProprietarioListaOggetti")
        '
        'MenuElementoServizioEnterpriseProprietarioCentriDiCosto
        '
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCosto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoPrimoLivello, Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoSecondoLivello, Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoTerzoLivello})
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioCentriDiCosto, "MenuElementoServizioEnterpriseProprietarioCentriDiCosto")
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCosto.Name = "MenuElementoServizioEnterpriseProprietarioCentriDiCosto"
        '
        'MenuElementoServizioEnterpriseProprietarioCentriDiCostoPrimoLivello
        '
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoPrimoLivello.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_CENTRO_COSTO_1
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoPrimoLivello.Name = "MenuElementoServizioEnterpriseProprietarioCentriDiCostoPrimoLivello"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoPrimoLivello, "MenuElementoServizioEnterpriseProprietarioCentriDiCostoPrimoLivello")
        '
        'MenuElementoServizioEnterpriseProprietarioCentriDiCostoSecondoLivello
        '
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoSecondoLivello.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_CENTRO_COSTO_2
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoSecondoLivello.Name = "MenuElementoServizioEnterpriseProprietarioCentriDiCostoSecondoLivello"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoSecondoLivello, "MenuElementoServizioEnterpriseProprietarioCentriDiCostoSecondoLivello")
        '
        'MenuElementoServizioEnterpriseProprietarioCentriDiCostoTerzoLivello
        '
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoTerzoLivello.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_CENTRO_COSTO_3
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoTerzoLivello.Name = "MenuElementoServizioEnterpriseProprietarioCentriDiCostoTerzoLivello"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoTerzoLivello, "MenuElementoServizioEnterpriseProprietarioCentriDiCostoTerzoLivello")
        '
        'MenuElementoServizioEnterpriseProprietarioFlag
        '
        Me.MenuElementoServizioEnterpriseProprietarioFlag.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1, Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2, Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3})
        Me.MenuElementoServizioEnterpriseProprietarioFlag.Name = "MenuElementoServizioEnterpriseProprietarioFlag"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioFlag, "MenuElementoServizioEnterpriseProprietarioFlag")
        '
        'MenuElementoServizioEnterpriseProprietarioFlagFlag1
        '
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1Descrizione, Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1Note})
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_FLAG
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1.Name = "MenuElementoServizioEnterpriseProprietarioFlagFlag1"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1, "MenuElementoServizioEnterpriseProprietarioFlagFlag1")
        '
        'MenuElementoServizioEnterpriseProprietarioFlagFlag1Descrizione
        '
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1Descrizione.Name = "MenuElementoServizioEnterpriseProprietarioFlagFlag1Descrizione"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1Descrizione, "MenuElementoServizioEnterpriseProprietarioFlagFlag1Descrizione")
        '
        'MenuElementoServizioEnterpriseProprietarioFlagFlag1Note
        '
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1Note.Name = "MenuElementoServizioEnterpriseProprietarioFlagFlag1Note"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1Note, "MenuElementoServizioEnterpriseProprietarioFlagFlag1Note")
        '
        'MenuElementoServizioEnterpriseProprietarioFlagFlag2
        '
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2Descrizione, Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2Note})
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_FLAG
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2.Name = "MenuElementoServizioEnterpriseProprietarioFlagFlag2"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2, "MenuElementoServizioEnterpriseProprietarioFlagFlag2")
        '
        'MenuElementoServizioEnterpriseProprietarioFlagFlag2Descrizione
        '
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2Descrizione.Name = "MenuElementoServizioEnterpriseProprietarioFlagFlag2Descrizione"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2Descrizione, "MenuElementoServizioEnterpriseProprietarioFlagFlag2Descrizione")
        '
        'MenuElementoServizioEnterpriseProprietarioFlagFlag2Note
        '
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2Note.Name = "MenuElementoServizioEnterpriseProprietarioFlagFlag2Note"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2Note, "MenuElementoServizioEnterpriseProprietarioFlagFlag2Note")
        '
        'MenuElementoServizioEnterpriseProprietarioFlagFlag3
        '
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3Descrizione, Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3Note})
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_FLAG
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3.Name = "MenuElementoServizioEnterpriseProprietarioFlagFlag3"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3, "MenuElementoServizioEnterpriseProprietarioFlagFlag3")
        '
        'MenuElementoServizioEnterpriseProprietarioFlagFlag3Descrizione
        '
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3Descrizione.Name = "MenuElementoServizioEnterpriseProprietarioFlagFlag3Descrizione"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3Descrizione, "MenuElementoServizioEnterpriseProprietarioFlagFlag3Descrizione")
        '
        'MenuElementoServizioEnterpriseProprietarioFlagFlag3Note
        '
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3Note.Name = "MenuElementoServizioEnterpriseProprietarioFlagFlag3Note"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3Note, "MenuElementoServizioEnterpriseProprietarioFlagFlag3Note")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'MenuElementoServizioEnterpriseProprietarioPosizione
        '
        Me.MenuElementoServizioEnterpriseProprietarioPosizione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseProprietarioPosizioneArea, Me.MenuElementoServizioEnterpriseProprietarioPosizioneSito, Me.MenuElementoServizioEnterpriseProprietarioPosizioneBuilding, Me.MenuElementoServizioEnterpriseProprietarioPosizionePiano, Me.MenuElementoServizioEnterpriseProprietarioPosizioneRoom})
        Me.MenuElementoServizioEnterpriseProprietarioPosizione.Name = "MenuElementoServizioEnterpriseProprietarioPosizione"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioPosizione, "MenuElementoServizioEnterpriseProprietarioPosizione")
        '
        'MenuElementoServizioEnterpriseProprietarioPosizioneArea
        '
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneArea.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_AREA
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneArea.Name = "MenuElementoServizioEnterpriseProprietarioPosizioneArea"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioPosizioneArea, "MenuElementoServizioEnterpriseProprietarioPosizioneArea")
        '
        'MenuElementoServizioEnterpriseProprietarioPosizioneSito
        '
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneSito.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_SITO
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneSito.Name = "MenuElementoServizioEnterpriseProprietarioPosizioneSito"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioPosizioneSito, "MenuElementoServizioEnterpriseProprietarioPosizioneSito")
        '
        'MenuElementoServizioEnterpriseProprietarioPosizioneBuilding
        '
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneBuilding.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_BUILDING
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneBuilding.Name = "MenuElementoServizioEnterpriseProprietarioPosizioneBuilding"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioPosizioneBuilding, "MenuElementoServizioEnterpriseProprietarioPosizioneBuilding")
        '
        'MenuElementoServizioEnterpriseProprietarioPosizionePiano
        '
        Me.MenuElementoServizioEnterpriseProprietarioPosizionePiano.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_PIANO
        Me.MenuElementoServizioEnterpriseProprietarioPosizionePiano.Name = "MenuElementoServizioEnterpriseProprietarioPosizionePiano"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioPosizionePiano, "MenuElementoServizioEnterpriseProprietarioPosizionePiano")
        '
        'MenuElementoServizioEnterpriseProprietarioPosizioneRoom
        '
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneRoom.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_ROOM
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneRoom.Name = "MenuElementoServizioEnterpriseProprietarioPosizioneRoom"
        resources.ApplyResources(Me.MenuElementoServizioEnterpriseProprietarioPosizioneRoom, "MenuElementoServizioEnterpriseProprietarioPosizioneRoom")
        '
        'MenuElementoPostazione
        '
        Me.MenuElementoPostazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazionePrefisso, Me.MenuElementoPostazioneDescrizione, Me.MenuElementoPostazioneRuolo, Me.MenuElementoPostazioneImmagine, Me.MenuElementoPostazioneTipo, Me.MenuElementoPostazioneIcona, Me.MenuElementoPostazioneUtenteAssociato, Me.MenuElementoPostazioneTelefono, Me.MenuElementoPostazioneTelefono2, Me.MenuElementoPostazioneTelefonoMobile, Me.MenuElementoPostazioneTelefonoFax, Me.MenuElementoPostazioneTelefonoAbitazione, Me.MenuElementoPostazioneTelefonoAbitazione2, Me.MenuElementoPostazioneEMail, Me.ToolStripMenuItemInizioManager, Me.MenuElementoPostazioneManager, Me.MenuElementoPostazioneDipartimento, Me.MenuElementoPostazioneMatricolaAziendale, Me.ToolStripMenuItemFineManager, Me.MenuElementoPostazioneNote, Me.MenuElementoPostazioneListaOggetti, Me.MenuElementoPostazioneCentriDiCosto, Me.MenuElementoPostazioneFlag, Me.ToolStripMenuItem5, Me.MenuElementoPostazionePosizione})
        Me.MenuElementoPostazione.Name = "MenuElementoPostazione"
        resources.ApplyResources(Me.MenuElementoPostazione, "MenuElementoPostazione")
        '
        'MenuElementoPostazionePrefisso
        '
        Me.MenuElementoPostazionePrefisso.Name = "MenuElementoPostazionePrefisso"
        resources.ApplyResources(Me.MenuElementoPostazionePrefisso, "MenuElementoPostazionePrefisso")
        '
        'MenuElementoPostazioneDescrizione
        '
        Me.MenuElementoPostazioneDescrizione.Name = "MenuElementoPostazioneDescrizione"
        resources.ApplyResources(Me.MenuElementoPostazioneDescrizione, "MenuElementoPostazioneDescrizione")
        '
        'MenuElementoPostazioneRuolo
        '
        Me.MenuElementoPostazioneRuolo.Name = "MenuElementoPostazioneRuolo"
        resources.ApplyResources(Me.MenuElementoPostazioneRuolo, "MenuElementoPostazioneRuolo")
        '
        'MenuElementoPostazioneImmagine
        '
        Me.MenuElementoPostazioneImmagine.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        Me.MenuElementoPostazioneImmagine.Name = "MenuElementoPostazioneImmagine"
        resources.ApplyResources(Me.MenuElementoPostazioneImmagine, "MenuElementoPostazioneImmagine")
        '
        'MenuElementoPostazioneTipo
        '
        Me.MenuElementoPostazioneTipo.Name = "MenuElementoPostazioneTipo"
        resources.ApplyResources(Me.MenuElementoPostazioneTipo, "MenuElementoPostazioneTipo")
        '
        'MenuElementoPostazioneIcona
        '
        Me.MenuElementoPostazioneIcona.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_POSTAZIONE
        Me.MenuElementoPostazioneIcona.Name = "MenuElementoPostazioneIcona"
        resources.ApplyResources(Me.MenuElementoPostazioneIcona, "MenuElementoPostazioneIcona")
        '
        'MenuElementoPostazioneUtenteAssociato
        '
        Me.MenuElementoPostazioneUtenteAssociato.Name = "MenuElementoPostazioneUtenteAssociato"
        resources.ApplyResources(Me.MenuElementoPostazioneUtenteAssociato, "MenuElementoPostazioneUtenteAssociato")
        '
        'MenuElementoPostazioneTelefono
        '
        Me.MenuElementoPostazioneTelefono.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_TELEFONO
        Me.MenuElementoPostazioneTelefono.Name = "MenuElementoPostazioneTelefono"
        resources.ApplyResources(Me.MenuElementoPostazioneTelefono, "MenuElementoPostazioneTelefono")
        '
        'MenuElementoPostazioneTelefono2
        '
        Me.MenuElementoPostazioneTelefono2.Name = "MenuElementoPostazioneTelefono2"
        resources.ApplyResources(Me.MenuElementoPostazioneTelefono2, "MenuElementoPostazioneTelefono2")
        '
        'MenuElementoPostazioneTelefonoMobile
        '
        Me.MenuElementoPostazioneTelefonoMobile.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_SMARTPHONE
        Me.MenuElementoPostazioneTelefonoMobile.Name = "MenuElementoPostazioneTelefonoMobile"
        resources.ApplyResources(Me.MenuElementoPostazioneTelefonoMobile, "MenuElementoPostazioneTelefonoMobile")
        '
        'MenuElementoPostazioneTelefonoFax
        '
        Me.MenuElementoPostazioneTelefonoFax.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_FAX
        Me.MenuElementoPostazioneTelefonoFax.Name = "MenuElementoPostazioneTelefonoFax"
        resources.ApplyResources(Me.MenuElementoPostazioneTelefonoFax, "MenuElementoPostazioneTelefonoFax")
        '
        'MenuElementoPostazioneTelefonoAbitazione
        '
        Me.MenuElementoPostazioneTelefonoAbitazione.Name = "MenuElementoPostazioneTelefonoAbitazione"
        resources.ApplyResources(Me.MenuElementoPostazioneTelefonoAbitazione, "MenuElementoPostazioneTelefonoAbitazione")
        '
        'MenuElementoPostazioneTelefonoAbitazione2
        '
        Me.MenuElementoPostazioneTelefonoAbitazione2.Name = "MenuElementoPostazioneTelefonoAbitazione2"
        resources.ApplyResources(Me.MenuElementoPostazioneTelefonoAbitazione2, "MenuElementoPostazioneTelefonoAbitazione2")
        '
        'MenuElementoPostazioneEMail
        '
        Me.MenuElementoPostazioneEMail.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_EMAIL
        Me.MenuElementoPostazioneEMail.Name = "MenuElementoPostazioneEMail"
        resources.ApplyResources(Me.MenuElementoPostazioneEMail, "MenuElementoPostazioneEMail")
        '
        'ToolStripMenuItemInizioManager
        '
        Me.ToolStripMenuItemInizioManager.Name = "ToolStripMenuItemInizioManager"
        resources.ApplyResources(Me.ToolStripMenuItemInizioManager, "ToolStripMenuItemInizioManager")
        '
        'MenuElementoPostazioneManager
        '
        Me.MenuElementoPostazioneManager.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneManagerPrefisso, Me.MenuElementoPostazioneManagerDescrizione, Me.MenuElementoPostazioneManagerRuolo, Me.MenuElementoPostazioneManagerImmagine, Me.MenuElementoPostazioneManagerTipo, Me.MenuElementoPostazioneManagerIcona, Me.MenuElementoPostazioneManagerUtenteAssociato, Me.MenuElementoPostazioneManagerTelefono, Me.MenuElementoPostazioneManagerTelefono2, Me.MenuElementoPostazioneManagerTelefonoMobile, Me.MenuElementoPostazioneManagerTelefonoFax, Me.MenuElementoPostazioneManagerTelefonoAbitazione, Me.MenuElementoPostazioneManagerTelefonoAbitazione2, Me.MenuElementoPostazioneManagerEMail, Me.MenuElementoPostazioneManagerDipartimento, Me.MenuElementoPostazioneManagerMatricolaAziendale, Me.MenuElementoPostazioneManagerNote, Me.MenuElementoPostazioneManagerListaOggetti, Me.MenuElementoPostazioneManagerCentriDiCosto, Me.MenuElementoPostazioneManagerFlag, Me.ToolStripMenuItem7, Me.MenuElementoPostazioneManagerPosizione})
        Me.MenuElementoPostazioneManager.Name = "MenuElementoPostazioneManager"
        resources.ApplyResources(Me.MenuElementoPostazioneManager, "MenuElementoPostazioneManager")
        '
        'MenuElementoPostazioneManagerPrefisso
        '
        Me.MenuElementoPostazioneManagerPrefisso.Name = "MenuElementoPostazioneManagerPrefisso"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerPrefisso, "MenuElementoPostazioneManagerPrefisso")
        '
        'MenuElementoPostazioneManagerDescrizione
        '
        Me.MenuElementoPostazioneManagerDescrizione.Name = "MenuElementoPostazioneManagerDescrizione"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerDescrizione, "MenuElementoPostazioneManagerDescrizione")
        '
        'MenuElementoPostazioneManagerRuolo
        '
        Me.MenuElementoPostazioneManagerRuolo.Name = "MenuElementoPostazioneManagerRuolo"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerRuolo, "MenuElementoPostazioneManagerRuolo")
        '
        'MenuElementoPostazioneManagerImmagine
        '
        Me.MenuElementoPostazioneManagerImmagine.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        Me.MenuElementoPostazioneManagerImmagine.Name = "MenuElementoPostazioneManagerImmagine"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerImmagine, "MenuElementoPostazioneManagerImmagine")
        '
        'MenuElementoPostazioneManagerTipo
        '
        Me.MenuElementoPostazioneManagerTipo.Name = "MenuElementoPostazioneManagerTipo"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerTipo, "MenuElementoPostazioneManagerTipo")
        '
        'MenuElementoPostazioneManagerIcona
        '
        Me.MenuElementoPostazioneManagerIcona.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_POSTAZIONE
        Me.MenuElementoPostazioneManagerIcona.Name = "MenuElementoPostazioneManagerIcona"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerIcona, "MenuElementoPostazioneManagerIcona")
        '
        'MenuElementoPostazioneManagerUtenteAssociato
        '
        Me.MenuElementoPostazioneManagerUtenteAssociato.Name = "MenuElementoPostazioneManagerUtenteAssociato"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerUtenteAssociato, "MenuElementoPostazioneManagerUtenteAssociato")
        '
        'MenuElementoPostazioneManagerTelefono
        '
        Me.MenuElementoPostazioneManagerTelefono.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_TELEFONO
        Me.MenuElementoPostazioneManagerTelefono.Name = "MenuElementoPostazioneManagerTelefono"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerTelefono, "MenuElementoPostazioneManagerTelefono")
        '
        'MenuElementoPostazioneManagerTelefono2
        '
        Me.MenuElementoPostazioneManagerTelefono2.Name = "MenuElementoPostazioneManagerTelefono2"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerTelefono2, "MenuElementoPostazioneManagerTelefono2")
        '
        'MenuElementoPostazioneManagerTelefonoMobile
        '
        Me.MenuElementoPostazioneManagerTelefonoMobile.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_SMARTPHONE
        Me.MenuElementoPostazioneManagerTelefonoMobile.Name = "MenuElementoPostazioneManagerTelefonoMobile"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerTelefonoMobile, "MenuElementoPostazioneManagerTelefonoMobile")
        '
        'MenuElementoPostazioneManagerTelefonoFax
        '
        Me.MenuElementoPostazioneManagerTelefonoFax.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_FAX
        Me.MenuElementoPostazioneManagerTelefonoFax.Name = "MenuElementoPostazioneManagerTelefonoFax"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerTelefonoFax, "MenuElementoPostazioneManagerTelefonoFax")
        '
        'MenuElementoPostazioneManagerTelefonoAbitazione
        '
        Me.MenuElementoPostazioneManagerTelefonoAbitazione.Name = "MenuElementoPostazioneManagerTelefonoAbitazione"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerTelefonoAbitazione, "MenuElementoPostazioneManagerTelefonoAbitazione")
        '
        'MenuElementoPostazioneManagerTelefonoAbitazione2
        '
        Me.MenuElementoPostazioneManagerTelefonoAbitazione2.Name = "MenuElementoPostazioneManagerTelefonoAbitazione2"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerTelefonoAbitazione2, "MenuElementoPostazioneManagerTelefonoAbitazione2")
        '
        'MenuElementoPostazioneManagerEMail
        '
        Me.MenuElementoPostazioneManagerEMail.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_EMAIL
        Me.MenuElementoPostazioneManagerEMail.Name = "MenuElementoPostazioneManagerEMail"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerEMail, "MenuElementoPostazioneManagerEMail")
        '
        'MenuElementoPostazioneManagerDipartimento
        '
        Me.MenuElementoPostazioneManagerDipartimento.Name = "MenuElementoPostazioneManagerDipartimento"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerDipartimento, "MenuElementoPostazioneManagerDipartimento")
        '
        'MenuElementoPostazioneManagerMatricolaAziendale
        '
        Me.MenuElementoPostazioneManagerMatricolaAziendale.Name = "MenuElementoPostazioneManagerMatricolaAziendale"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerMatricolaAziendale, "MenuElementoPostazioneManagerMatricolaAziendale")
        '
        'MenuElementoPostazioneManagerNote
        '
        Me.MenuElementoPostazioneManagerNote.Name = "MenuElementoPostazioneManagerNote"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerNote, "MenuElementoPostazioneManagerNote")
        '
        'MenuElementoPostazioneManagerListaOggetti
        '
        Me.MenuElementoPostazioneManagerListaOggetti.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_TABELLA
        Me.MenuElementoPostazioneManagerListaOggetti.Name = "MenuElementoPostazioneManagerListaOggetti"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerListaOggetti, "MenuElementoPostazioneManagerListaOggetti")
        '
        'MenuElementoPostazioneManagerCentriDiCosto
        '
        Me.MenuElementoPostazioneManagerCentriDiCosto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneManagerCentriDiCostoPrimoLivello, Me.MenuElementoPostazioneManagerCentriDiCostoSecondoLivello, Me.MenuElementoPostazioneManagerCentriDiCostoTerzoLivello})
        Me.MenuElementoPostazioneManagerCentriDiCosto.Name = "MenuElementoPostazioneManagerCentriDiCosto"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerCentriDiCosto, "MenuElementoPostazioneManagerCentriDiCosto")
        '
        'MenuElementoPostazioneManagerCentriDiCostoPrimoLivello
        '
        Me.MenuElementoPostazioneManagerCentriDiCostoPrimoLivello.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_CENTRO_COSTO_1
        Me.MenuElementoPostazioneManagerCentriDiCostoPrimoLivello.Name = "MenuElementoPostazioneManagerCentriDiCostoPrimoLivello"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerCentriDiCostoPrimoLivello, "MenuElementoPostazioneManagerCentriDiCostoPrimoLivello")
        '
        'MenuElementoPostazioneManagerCentriDiCostoSecondoLivello
        '
        Me.MenuElementoPostazioneManagerCentriDiCostoSecondoLivello.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_CENTRO_COSTO_2
        Me.MenuElementoPostazioneManagerCentriDiCostoSecondoLivello.Name = "MenuElementoPostazioneManagerCentriDiCostoSecondoLivello"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerCentriDiCostoSecondoLivello, "MenuElementoPostazioneManagerCentriDiCostoSecondoLivello")
        '
        'MenuElementoPostazioneManagerCentriDiCostoTerzoLivello
        '
        Me.MenuElementoPostazioneManagerCentriDiCostoTerzoLivello.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_CENTRO_COSTO_3
        Me.MenuElementoPostazioneManagerCentriDiCostoTerzoLivello.Name = "MenuElementoPostazioneManagerCentriDiCostoTerzoLivello"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerCentriDiCostoTerzoLivello, "MenuElementoPostazioneManagerCentriDiCostoTerzoLivello")
        '
        'MenuElementoPostazioneManagerFlag
        '
        Me.MenuElementoPostazioneManagerFlag.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneManagerFlagFlag1, Me.MenuElementoPostazioneManagerFlagFlag2, Me.MenuElementoPostazioneManagerFlagFlag3})
        Me.MenuElementoPostazioneManagerFlag.Name = "MenuElementoPostazioneManagerFlag"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerFlag, "MenuElementoPostazioneManagerFlag")
        '
        'MenuElementoPostazioneManagerFlagFlag1
        '
        Me.MenuElementoPostazioneManagerFlagFlag1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneManagerFlagFlag1Descrizione, Me.MenuElementoPostazioneManagerFlagFlag1Note})
        Me.MenuElementoPostazioneManagerFlagFlag1.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_FLAG
        Me.MenuElementoPostazioneManagerFlagFlag1.Name = "MenuElementoPostazioneManagerFlagFlag1"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerFlagFlag1, "MenuElementoPostazioneManagerFlagFlag1")
        '
        'MenuElementoPostazioneManagerFlagFlag1Descrizione
        '
        Me.MenuElementoPostazioneManagerFlagFlag1Descrizione.Name = "MenuElementoPostazioneManagerFlagFlag1Descrizione"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerFlagFlag1Descrizione, "MenuElementoPostazioneManagerFlagFlag1Descrizione")
        '
        'MenuElementoPostazioneManagerFlagFlag1Note
        '
        Me.MenuElementoPostazioneManagerFlagFlag1Note.Name = "MenuElementoPostazioneManagerFlagFlag1Note"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerFlagFlag1Note, "MenuElementoPostazioneManagerFlagFlag1Note")
        '
        'MenuElementoPostazioneManagerFlagFlag2
        '
        Me.MenuElementoPostazioneManagerFlagFlag2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneManagerFlagFlag2Descrizione, Me.MenuElementoPostazioneManagerFlagFlag2Note})
        Me.MenuElementoPostazioneManagerFlagFlag2.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_FLAG
        Me.MenuElementoPostazioneManagerFlagFlag2.Name = "MenuElementoPostazioneManagerFlagFlag2"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerFlagFlag2, "MenuElementoPostazioneManagerFlagFlag2")
        '
        'MenuElementoPostazioneManagerFlagFlag2Descrizione
        '
        Me.MenuElementoPostazioneManagerFlagFlag2Descrizione.Name = "MenuElementoPostazioneManagerFlagFlag2Descrizione"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerFlagFlag2Descrizione, "MenuElementoPostazioneManagerFlagFlag2Descrizione")
        '
        'MenuElementoPostazioneManagerFlagFlag2Note
        '
        Me.MenuElementoPostazioneManagerFlagFlag2Note.Name = "MenuElementoPostazioneManagerFlagFlag2Note"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerFlagFlag2Note, "MenuElementoPostazioneManagerFlagFlag2Note")
        '
        'MenuElementoPostazioneManagerFlagFlag3
        '
        Me.MenuElementoPostazioneManagerFlagFlag3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneManagerFlagFlag3Descrizione, Me.MenuElementoPostazioneManagerFlagFlag3Note})
        Me.MenuElementoPostazioneManagerFlagFlag3.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_FLAG
        Me.MenuElementoPostazioneManagerFlagFlag3.Name = "MenuElementoPostazioneManagerFlagFlag3"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerFlagFlag3, "MenuElementoPostazioneManagerFlagFlag3")
        '
        'MenuElementoPostazioneManagerFlagFlag3Descrizione
        '
        Me.MenuElementoPostazioneManagerFlagFlag3Descrizione.Name = "MenuElementoPostazioneManagerFlagFlag3Descrizione"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerFlagFlag3Descrizione, "MenuElementoPostazioneManagerFlagFlag3Descrizione")
        '
        'MenuElementoPostazioneManagerFlagFlag3Note
        '
        Me.MenuElementoPostazioneManagerFlagFlag3Note.Name = "MenuElementoPostazioneManagerFlagFlag3Note"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerFlagFlag3Note, "MenuElementoPostazioneManagerFlagFlag3Note")
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        resources.ApplyResources(Me.ToolStripMenuItem7, "ToolStripMenuItem7")
        '
        'MenuElementoPostazioneManagerPosizione
        '
        Me.MenuElementoPostazioneManagerPosizione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneManagerPosizioneArea, Me.MenuElementoPostazioneManagerPosizioneSito, Me.MenuElementoPostazioneManagerPosizioneBuilding, Me.MenuElementoPostazioneManagerPosizionePiano, Me.MenuElementoPostazioneManagerPosizioneRoom})
        Me.MenuElementoPostazioneManagerPosizione.Name = "MenuElementoPostazioneManagerPosizione"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerPosizione, "MenuElementoPostazioneManagerPosizione")
        '
        'MenuElementoPostazioneManagerPosizioneArea
        '
        Me.MenuElementoPostazioneManagerPosizioneArea.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_AREA
        Me.MenuElementoPostazioneManagerPosizioneArea.Name = "MenuElementoPostazioneManagerPosizioneArea"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerPosizioneArea, "MenuElementoPostazioneManagerPosizioneArea")
        '
        'MenuElementoPostazioneManagerPosizioneSito
        '
        Me.MenuElementoPostazioneManagerPosizioneSito.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_SITO
        Me.MenuElementoPostazioneManagerPosizioneSito.Name = "MenuElementoPostazioneManagerPosizioneSito"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerPosizioneSito, "MenuElementoPostazioneManagerPosizioneSito")
        '
        'MenuElementoPostazioneManagerPosizioneBuilding
        '
        Me.MenuElementoPostazioneManagerPosizioneBuilding.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_BUILDING
        Me.MenuElementoPostazioneManagerPosizioneBuilding.Name = "MenuElementoPostazioneManagerPosizioneBuilding"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerPosizioneBuilding, "MenuElementoPostazioneManagerPosizioneBuilding")
        '
        'MenuElementoPostazioneManagerPosizionePiano
        '
        Me.MenuElementoPostazioneManagerPosizionePiano.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_PIANO
        Me.MenuElementoPostazioneManagerPosizionePiano.Name = "MenuElementoPostazioneManagerPosizionePiano"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerPosizionePiano, "MenuElementoPostazioneManagerPosizionePiano")
        '
        'MenuElementoPostazioneManagerPosizioneRoom
        '
        Me.MenuElementoPostazioneManagerPosizioneRoom.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_ROOM
        Me.MenuElementoPostazioneManagerPosizioneRoom.Name = "MenuElementoPostazioneManagerPosizioneRoom"
        resources.ApplyResources(Me.MenuElementoPostazioneManagerPosizioneRoom, "MenuElementoPostazioneManagerPosizioneRoom")
        '
        'MenuElementoPostazioneDipartimento
        '
        Me.MenuElementoPostazioneDipartimento.Name = "MenuElementoPostazioneDipartimento"
        resources.ApplyResources(Me.MenuElementoPostazioneDipartimento, "MenuElementoPostazioneDipartimento")
        '
        'MenuElementoPostazioneMatricolaAziendale
        '
        Me.MenuElementoPostazioneMatricolaAziendale.Name = "MenuElementoPostazioneMatricolaAziendale"
        resources.ApplyResources(Me.MenuElementoPostazioneMatricolaAziendale, "MenuElementoPostazioneMatricolaAziendale")
        '
        'ToolStripMenuItemFineManager
        '
        Me.ToolStripMenuItemFineManager.Name = "ToolStripMenuItemFineManager"
        resources.ApplyResources(Me.ToolStripMenuItemFineManager, "ToolStripMenuItemFineManager")
        '
        'MenuElementoPostazioneNote
        '
        Me.MenuElementoPostazioneNote.Name = "MenuElementoPostazioneNote"
        resources.ApplyResources(Me.MenuElementoPostazioneNote, "MenuElementoPostazioneNote")
        '
        'MenuElementoPostazioneListaOggetti
        '
        Me.MenuElementoPostazioneListaOggetti.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_TABELLA
        Me.MenuElementoPostazioneListaOggetti.Name = "MenuElementoPostazioneListaOggetti"
        resources.ApplyResources(Me.MenuElementoPostazioneListaOggetti, "MenuElementoPostazioneListaOggetti")
        '
        'MenuElementoPostazioneCentriDiCosto
        '
        Me.MenuElementoPostazioneCentriDiCosto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneCentriDiCostoPrimoLivello, Me.MenuElementoPostazioneCentriDiCostoSecondoLivello, Me.MenuElementoPostazioneCentriDiCostoTerzoLivello})
        Me.MenuElementoPostazioneCentriDiCosto.Name = "MenuElementoPostazioneCentriDiCosto"
        resources.ApplyResources(Me.MenuElementoPostazioneCentriDiCosto, "MenuElementoPostazioneCentriDiCosto")
        '
        'MenuElementoPostazioneCentriDiCostoPrimoLivello
        '
        Me.MenuElementoPostazioneCentriDiCostoPrimoLivello.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_CENTRO_COSTO_1
        Me.MenuElementoPostazioneCentriDiCostoPrimoLivello.Name = "MenuElementoPostazioneCentriDiCostoPrimoLivello"
        resources.ApplyResources(Me.MenuElementoPostazioneCentriDiCostoPrimoLivello, "MenuElementoPostazioneCentriDiCostoPrimoLivello")
        '
        'MenuElementoPostazioneCentriDiCostoSecondoLivello
        '
        Me.MenuElementoPostazioneCentriDiCostoSecondoLivello.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_CENTRO_COSTO_2
        Me.MenuElementoPostazioneCentriDiCostoSecondoLivello.Name = "MenuElementoPostazioneCentriDiCostoSecondoLivello"
        resources.ApplyResources(Me.MenuElementoPostazioneCentriDiCostoSecondoLivello, "MenuElementoPostazioneCentriDiCostoSecondoLivello")
        '
        'MenuElementoPostazioneCentriDiCostoTerzoLivello
        '
        Me.MenuElementoPostazioneCentriDiCostoTerzoLivello.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_CENTRO_COSTO_3
        Me.MenuElementoPostazioneCentriDiCostoTerzoLivello.Name = "MenuElementoPostazioneCentriDiCostoTerzoLivello"
        resources.ApplyResources(Me.MenuElementoPostazioneCentriDiCostoTerzoLivello, "MenuElementoPostazioneCentriDiCostoTerzoLivello")
        '
        'MenuElementoPostazioneFlag
        '
        Me.MenuElementoPostazioneFlag.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneFlagFlag1, Me.MenuElementoPostazioneFlagFlag2, Me.MenuElementoPostazioneFlagFlag3})
        Me.MenuElementoPostazioneFlag.Name = "MenuElementoPostazioneFlag"
        resources.ApplyResources(Me.MenuElementoPostazioneFlag, "MenuElementoPostazioneFlag")
        '
        'MenuElementoPostazioneFlagFlag1
        '
        Me.MenuElementoPostazioneFlagFlag1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneFlagFlag1Descrizione, Me.MenuElementoPostazioneFlagFlag1Note})
        Me.MenuElementoPostazioneFlagFlag1.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_FLAG
        Me.MenuElementoPostazioneFlagFlag1.Name = "MenuElementoPostazioneFlagFlag1"
        resources.ApplyResources(Me.MenuElementoPostazioneFlagFlag1, "MenuElementoPostazioneFlagFlag1")
        '
        'MenuElementoPostazioneFlagFlag1Descrizione
        '
        Me.MenuElementoPostazioneFlagFlag1Descrizione.Name = "MenuElementoPostazioneFlagFlag1Descrizione"
        resources.ApplyResources(Me.MenuElementoPostazioneFlagFlag1Descrizione, "MenuElementoPostazioneFlagFlag1Descrizione")
        '
        'MenuElementoPostazioneFlagFlag1Note
        '
        Me.MenuElementoPostazioneFlagFlag1Note.Name = "MenuElementoPostazioneFlagFlag1Note"
        resources.ApplyResources(Me.MenuElementoPostazioneFlagFlag1Note, "MenuElementoPostazioneFlagFlag1Note")
        '
        'MenuElementoPostazioneFlagFlag2
        '
        Me.MenuElementoPostazioneFlagFlag2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneFlagFlag2Descrizione, Me.MenuElementoPostazioneFlagFlag2Note})
        Me.MenuElementoPostazioneFlagFlag2.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_FLAG
        Me.MenuElementoPostazioneFlagFlag2.Name = "MenuElementoPostazioneFlagFlag2"
        resources.ApplyResources(Me.MenuElementoPostazioneFlagFlag2, "MenuElementoPostazioneFlagFlag2")
        '
        'MenuElementoPostazioneFlagFlag2Descrizione
        '
        Me.MenuElementoPostazioneFlagFlag2Descrizione.Name = "MenuElementoPostazioneFlagFlag2Descrizione"
        resources.ApplyResources(Me.MenuElementoPostazioneFlagFlag2Descrizione, "MenuElementoPostazioneFlagFlag2Descrizione")
        '
        'MenuElementoPostazioneFlagFlag2Note
        '
        Me.MenuElementoPostazioneFlagFlag2Note.Name = "MenuElementoPostazioneFlagFlag2Note"
        resources.ApplyResources(Me.MenuElementoPostazioneFlagFlag2Note, "MenuElementoPostazioneFlagFlag2Note")
        '
        'MenuElementoPostazioneFlagFlag3
        '
        Me.MenuElementoPostazioneFlagFlag3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneFlagFlag3Descrizione, Me.MenuElementoPostazioneFlagFlag3Note})
        Me.MenuElementoPostazioneFlagFlag3.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_FLAG
        Me.MenuElementoPostazioneFlagFlag3.Name = "MenuElementoPostazioneFlagFlag3"
        resources.ApplyResources(Me.MenuElementoPostazioneFlagFlag3, "MenuElementoPostazioneFlagFlag3")
        '
        'MenuElementoPostazioneFlagFlag3Descrizione
        '
        Me.MenuElementoPostazioneFlagFlag3Descrizione.Name = "MenuElementoPostazioneFlagFlag3Descrizione"
        resources.ApplyResources(Me.MenuElementoPostazioneFlagFlag3Descrizione, "MenuElementoPostazioneFlagFlag3Descrizione")
        '
        'MenuElementoPostazioneFlagFlag3Note
        '
        Me.MenuElementoPostazioneFlagFlag3Note.Name = "MenuElementoPostazioneFlagFlag3Note"
        resources.ApplyResources(Me.MenuElementoPostazioneFlagFlag3Note, "MenuElementoPostazioneFlagFlag3Note")
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        resources.ApplyResources(Me.ToolStripMenuItem5, "ToolStripMenuItem5")
        '
        'MenuElementoPostazionePosizione
        '
        Me.MenuElementoPostazionePosizione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazionePosizioneArea, Me.MenuElementoPostazionePosizioneSito, Me.MenuElementoPostazionePosizioneBuilding, Me.MenuElementoPostazionePosizionePiano, Me.MenuElementoPostazionePosizioneRoom})
        Me.MenuElementoPostazionePosizione.Name = "MenuElementoPostazionePosizione"
        resources.ApplyResources(Me.MenuElementoPostazionePosizione, "MenuElementoPostazionePosizione")
        '
        'MenuElementoPostazionePosizioneArea
        '
        Me.MenuElementoPostazionePosizioneArea.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_AREA
        Me.MenuElementoPostazionePosizioneArea.Name = "MenuElementoPostazionePosizioneArea"
        resources.ApplyResources(Me.MenuElementoPostazionePosizioneArea, "MenuElementoPostazionePosizioneArea")
        '
        'MenuElementoPostazionePosizioneSito
        '
        Me.MenuElementoPostazionePosizioneSito.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_SITO
        Me.MenuElementoPostazionePosizioneSito.Name = "MenuElementoPostazionePosizioneSito"
        resources.ApplyResources(Me.MenuElementoPostazionePosizioneSito, "MenuElementoPostazionePosizioneSito")
        '
        'MenuElementoPostazionePosizioneBuilding
        '
        Me.MenuElementoPostazionePosizioneBuilding.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_BUILDING
        Me.MenuElementoPostazionePosizioneBuilding.Name = "MenuElementoPostazionePosizioneBuilding"
        resources.ApplyResources(Me.MenuElementoPostazionePosizioneBuilding, "MenuElementoPostazionePosizioneBuilding")
        '
        'MenuElementoPostazionePosizionePiano
        '
        Me.MenuElementoPostazionePosizionePiano.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_PIANO
        Me.MenuElementoPostazionePosizionePiano.Name = "MenuElementoPostazionePosizionePiano"
        resources.ApplyResources(Me.MenuElementoPostazionePosizionePiano, "MenuElementoPostazionePosizionePiano")
        '
        'MenuElementoPostazionePosizioneRoom
        '
        Me.MenuElementoPostazionePosizioneRoom.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_ROOM
        Me.MenuElementoPostazionePosizioneRoom.Name = "MenuElementoPostazionePosizioneRoom"
        resources.ApplyResources(Me.MenuElementoPostazionePosizioneRoom, "MenuElementoPostazionePosizioneRoom")
        '
        'MenuElementoOggettoHardware
        '
        Me.MenuElementoOggettoHardware.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareDescrizione, Me.MenuElementoOggettoHardwareDescrizioneEstesa, Me.MenuElementoOggettoHardwareQRCode, Me.MenuElementoOggettoHardwareNote, Me.MenuElementoOggettoHardwareAssistenza, Me.MenuElementoOggettoHardwareContabilità, Me.MenuElementoOggettoHardwareCentriDiCosto, Me.MenuElementoOggettoHardwareProprietario, Me.ToolStripSeparator5, Me.MenuElementoOggettoHardwareModello, Me.MenuElementoOggettoHardwareRete, Me.MenuElementoOggettoHardwareFonia, Me.ToolStripSeparator8, Me.MenuElementoOggettoHardwareSoftware, Me.MenuElementoOggettoHardwareHardware, Me.MenuElementoOggettoHardwareFlag})
        Me.MenuElementoOggettoHardware.Name = "MenuElementoOggettoHardware"
        resources.ApplyResources(Me.MenuElementoOggettoHardware, "MenuElementoOggettoHardware")
        '
        'MenuElementoOggettoHardwareDescrizione
        '
        Me.MenuElementoOggettoHardwareDescrizione.Name = "MenuElementoOggettoHardwareDescrizione"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareDescrizione, "MenuElementoOggettoHardwareDescrizione")
        '
        'MenuElementoOggettoHardwareDescrizioneEstesa
        '
        Me.MenuElementoOggettoHardwareDescrizioneEstesa.Name = "MenuElementoOggettoHardwareDescrizioneEstesa"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareDescrizioneEstesa, "MenuElementoOggettoHardwareDescrizioneEstesa")
        '
        'MenuElementoOggettoHardwareQRCode
        '
        Me.MenuElementoOggettoHardwareQRCode.Name = "MenuElementoOggettoHardwareQRCode"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareQRCode, "MenuElementoOggettoHardwareQRCode")
        '
        'MenuElementoOggettoHardwareNote
        '
        Me.MenuElementoOggettoHardwareNote.Name = "MenuElementoOggettoHardwareNote"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareNote, "MenuElementoOggettoHardwareNote")
        '
        'MenuElementoOggettoHardwareAssistenza
        '
        Me.MenuElementoOggettoHardwareAssistenza.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareAssistenzaDecorrenzaGaranzia, Me.MenuElementoOggettoHardwareAssistenzaMesiGaranzia, Me.MenuElementoOggettoHardwareAssistenzaScadenzaGaranzia, Me.ToolStripMenuItem6, Me.MenuElementoOggettoHardwareAssistenzaSerialNumber, Me.MenuElementoOggettoHardwareAssistenzaSerialNumber2, Me.MenuElementoOggettoHardwareAssistenzaMatricola, Me.MenuElementoOggettoHardwareAssistenzaUUID})
        Me.MenuElementoOggettoHardwareAssistenza.Name = "MenuElementoOggettoHardwareAssistenza"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareAssistenza, "MenuElementoOggettoHardwareAssistenza")
        '
        'MenuElementoOggettoHardwareAssistenzaDecorrenzaGaranzia
        '
        Me.MenuElementoOggettoHardwareAssistenzaDecorrenzaGaranzia.Name = "MenuElementoOggettoHardwareAssistenzaDecorrenzaGaranzia"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareAssistenzaDecorrenzaGaranzia, "MenuElementoOggettoHardwareAssistenzaDecorrenzaGaranzia")
        '
        'MenuElementoOggettoHardwareAssistenzaMesiGaranzia
        '
        Me.MenuElementoOggettoHardwareAssistenzaMesiGaranzia.Name = "MenuElementoOggettoHardwareAssistenzaMesiGaranzia"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareAssistenzaMesiGaranzia, "MenuElementoOggettoHardwareAssistenzaMesiGaranzia")
        '
        'MenuElementoOggettoHardwareAssistenzaScadenzaGaranzia
        '
        Me.MenuElementoOggettoHardwareAssistenzaScadenzaGaranzia.Name = "MenuElementoOggettoHardwareAssistenzaScadenzaGaranzia"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareAssistenzaScadenzaGaranzia, "MenuElementoOggettoHardwareAssistenzaScadenzaGaranzia")
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        resources.ApplyResources(Me.ToolStripMenuItem6, "ToolStripMenuItem6")
        '
        'MenuElementoOggettoHardwareAssistenzaSerialNumber
        '
        Me.MenuElementoOggettoHardwareAssistenzaSerialNumber.Name = "MenuElementoOggettoHardwareAssistenzaSerialNumber"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareAssistenzaSerialNumber, "MenuElementoOggettoHardwareAssistenzaSerialNumber")
        '
        'MenuElementoOggettoHardwareAssistenzaSerialNumber2
        '
        Me.MenuElementoOggettoHardwareAssistenzaSerialNumber2.Name = "MenuElementoOggettoHardwareAssistenzaSerialNumber2"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareAssistenzaSerialNumber2, "MenuElementoOggettoHardwareAssistenzaSerialNumber2")
        '
        'MenuElementoOggettoHardwareAssistenzaMatricola
        '
        Me.MenuElementoOggettoHardwareAssistenzaMatricola.Name = "MenuElementoOggettoHardwareAssistenzaMatricola"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareAssistenzaMatricola, "MenuElementoOggettoHardwareAssistenzaMatricola")
        '
        'MenuElementoOggettoHardwareAssistenzaUUID
        '
        Me.MenuElementoOggettoHardwareAssistenzaUUID.Name = "MenuElementoOggettoHardwareAssistenzaUUID"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareAssistenzaUUID, "MenuElementoOggettoHardwareAssistenzaUUID")
        '
        'MenuElementoOggettoHardwareContabilità
        '
        Me.MenuElementoOggettoHardwareContabilità.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareContabilitàDataDocumento, Me.MenuElementoOggettoHardwareContabilitàCodiceDocumento, Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquisto})
        Me.MenuElementoOggettoHardwareContabilità.Name = "MenuElementoOggettoHardwareContabilità"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareContabilità, "MenuElementoOggettoHardwareContabilità")
        '
        'MenuElementoOggettoHardwareContabilitàDataDocumento
        '
        Me.MenuElementoOggettoHardwareContabilitàDataDocumento.Name = "MenuElementoOggettoHardwareContabilitàDataDocumento"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareContabilitàDataDocumento, "MenuElementoOggettoHardwareContabilitàDataDocumento")
        '
        'MenuElementoOggettoHardwareContabilitàCodiceDocumento
        '
        Me.MenuElementoOggettoHardwareContabilitàCodiceDocumento.Name = "MenuElementoOggettoHardwareContabilitàCodiceDocumento"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareContabilitàCodiceDocumento, "MenuElementoOggettoHardwareContabilitàCodiceDocumento")
        '
        'MenuElementoOggettoHardwareContabilitàFornitoreAcquisto
        '
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquisto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoDescrizione, Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoIndirizzo, Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoTelefono, Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoEmail, Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoSitoWeb, Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoNote})
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquisto.Name = "MenuElementoOggettoHardwareContabilitàFornitoreAcquisto"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquisto, "MenuElementoOggettoHardwareContabilitàFornitoreAcquisto")
        '
        'MenuElementoOggettoHardwareContabilitàFornitoreAcquistoDescrizione
        '
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoDescrizione.Name = "MenuElementoOggettoHardwareContabilitàFornitoreAcquistoDescrizione"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoDescrizione, "MenuElementoOggettoHardwareContabilitàFornitoreAcquistoDescrizione")
        '
        'MenuElementoOggettoHardwareContabilitàFornitoreAcquistoIndirizzo
        '
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoIndirizzo.Name = "MenuElementoOggettoHardwareContabilitàFornitoreAcquistoIndirizzo"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoIndirizzo, "MenuElementoOggettoHardwareContabilitàFornitoreAcquistoIndirizzo")
        '
        'MenuElementoOggettoHardwareContabilitàFornitoreAcquistoTelefono
        '
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoTelefono.Name = "MenuElementoOggettoHardwareContabilitàFornitoreAcquistoTelefono"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoTelefono, "MenuElementoOggettoHardwareContabilitàFornitoreAcquistoTelefono")
        '
        'MenuElementoOggettoHardwareContabilitàFornitoreAcquistoEmail
        '
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoEmail.Name = "MenuElementoOggettoHardwareContabilitàFornitoreAcquistoEmail"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoEmail, "MenuElementoOggettoHardwareContabilitàFornitoreAcquistoEmail")
        '
        'MenuElementoOggettoHardwareContabilitàFornitoreAcquistoSitoWeb
        '
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoSitoWeb.Name = "MenuElementoOggettoHardwareContabilitàFornitoreAcquistoSitoWeb"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoSitoWeb, "MenuElementoOggettoHardwareContabilitàFornitoreAcquistoSitoWeb")
        '
        'MenuElementoOggettoHardwareContabilitàFornitoreAcquistoNote
        '
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoNote.Name = "MenuElementoOggettoHardwareContabilitàFornitoreAcquistoNote"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoNote, "MenuElementoOggettoHardwareContabilitàFornitoreAcquistoNote")
        '
        'MenuElementoOggettoHardwareCentriDiCosto
        '
        Me.MenuElementoOggettoHardwareCentriDiCosto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareCentriDiCostoPrimoLivello, Me.MenuElementoOggettoHardwareCentriDiCostoSecondoLivello, Me.MenuElementoOggettoHardwareCentriDiCostoTerzoLivello})
        Me.MenuElementoOggettoHardwareCentriDiCosto.Name = "MenuElementoOggettoHardwareCentriDiCosto"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareCentriDiCosto, "MenuElementoOggettoHardwareCentriDiCosto")
        '
        'MenuElementoOggettoHardwareCentriDiCostoPrimoLivello
        '
        Me.MenuElementoOggettoHardwareCentriDiCostoPrimoLivello.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_CENTRO_COSTO_1
        Me.MenuElementoOggettoHardwareCentriDiCostoPrimoLivello.Name = "MenuElementoOggettoHardwareCentriDiCostoPrimoLivello"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareCentriDiCostoPrimoLivello, "MenuElementoOggettoHardwareCentriDiCostoPrimoLivello")
        '
        'MenuElementoOggettoHardwareCentriDiCostoSecondoLivello
        '
        Me.MenuElementoOggettoHardwareCentriDiCostoSecondoLivello.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_CENTRO_COSTO_2
        Me.MenuElementoOggettoHardwareCentriDiCostoSecondoLivello.Name = "MenuElementoOggettoHardwareCentriDiCostoSecondoLivello"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareCentriDiCostoSecondoLivello, "MenuElementoOggettoHardwareCentriDiCostoSecondoLivello")
        '
        'MenuElementoOggettoHardwareCentriDiCostoTerzoLivello
        '
        Me.MenuElementoOggettoHardwareCentriDiCostoTerzoLivello.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_CENTRO_COSTO_3
        Me.MenuElementoOggettoHardwareCentriDiCostoTerzoLivello.Name = "MenuElementoOggettoHardwareCentriDiCostoTerzoLivello"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareCentriDiCostoTerzoLivello, "MenuElementoOggettoHardwareCentriDiCostoTerzoLivello")
        '
        'MenuElementoOggettoHardwareProprietario
        '
        Me.MenuElementoOggettoHardwareProprietario.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareProprietarioPrefisso, Me.MenuElementoOggettoHardwareProprietarioDescrizione, Me.MenuElementoOggettoHardwareProprietarioRuolo, Me.MenuElementoOggettoHardwareProprietarioImmagine, Me.MenuElementoOggettoHardwareProprietarioTipo, Me.MenuElementoOggettoHardwareProprietarioIcona, Me.MenuElementoOggettoHardwareProprietarioUtenteAssociato, Me.MenuElementoOggettoHardwareProprietarioTelefono, Me.MenuElementoOggettoHardwareProprietarioTelefono2, Me.MenuElementoOggettoHardwareProprietarioTelefonoMobile, Me.MenuElementoOggettoHardwareProprietarioTelefonoFax, Me.MenuElementoOggettoHardwareProprietarioTelefonoAbitazione, Me.MenuElementoOggettoHardwareProprietarioTelefonoAbitazione2, Me.MenuElementoOggettoHardwareProprietarioEMail, Me.MenuElementoOggettoHardwareProprietarioDipartimento, Me.MenuElementoOggettoHardwareProprietarioMatricolaAziendale, Me.MenuElementoOggettoHardwareProprietarioNote, Me.MenuElementoOggettoHardwareProprietarioListaOggetti, Me.MenuElementoOggettoHardwareProprietarioCentriDiCosto, Me.MenuElementoOggettoHardwareProprietarioFlag, Me.ToolStripMenuItem4, Me.MenuElementoOggettoHardwareProprietarioPosizione})
        Me.MenuElementoOggettoHardwareProprietario.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_POSTAZIONE
        Me.MenuElementoOggettoHardwareProprietario.Name = "MenuElementoOggettoHardwareProprietario"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareProprietario, "MenuElementoOggettoHardwareProprietario")
        '
        'MenuElementoOggettoHardwareProprietarioPrefisso
        '
        Me.MenuElementoOggettoHardwareProprietarioPrefisso.Name = "MenuElementoOggettoHardwareProprietarioPrefisso"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioPrefisso, "MenuElementoOggettoHardwareProprietarioPrefisso")
        '
        'MenuElementoOggettoHardwareProprietarioDescrizione
        '
        Me.MenuElementoOggettoHardwareProprietarioDescrizione.Name = "MenuElementoOggettoHardwareProprietarioDescrizione"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioDescrizione, "MenuElementoOggettoHardwareProprietarioDescrizione")
        '
        'MenuElementoOggettoHardwareProprietarioRuolo
        '
        Me.MenuElementoOggettoHardwareProprietarioRuolo.Name = "MenuElementoOggettoHardwareProprietarioRuolo"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioRuolo, "MenuElementoOggettoHardwareProprietarioRuolo")
        '
        'MenuElementoOggettoHardwareProprietarioImmagine
        '
        Me.MenuElementoOggettoHardwareProprietarioImmagine.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        Me.MenuElementoOggettoHardwareProprietarioImmagine.Name = "MenuElementoOggettoHardwareProprietarioImmagine"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioImmagine, "MenuElementoOggettoHardwareProprietarioImmagine")
        '
        'MenuElementoOggettoHardwareProprietarioTipo
        '
        Me.MenuElementoOggettoHardwareProprietarioTipo.Name = "MenuElementoOggettoHardwareProprietarioTipo"
        resources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioTipo, "MenuElementoOggettoHardwareProprietarioTipo")

    End Sub

#End Region

End Class
