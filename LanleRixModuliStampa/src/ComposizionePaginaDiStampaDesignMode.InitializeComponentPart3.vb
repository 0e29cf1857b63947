Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits UserControl

#Region "Metodi"

#Region "Inizializzazione componenti"

    ''' <summary>
    ''' Inizializza i componenti della maschera
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()

        Dim objResources As New System.ComponentModel.ComponentResourceManager(GetType(ComposizionePaginaDiStampaDesignMode))

        '
        'MenuElementoOggettoHardwareProprietarioIcona
        '
        MenuElementoOggettoHardwareProprietarioIcona.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_POSTAZIONE
        MenuElementoOggettoHardwareProprietarioIcona.Name = "MenuElementoOggettoHardwareProprietarioIcona"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioIcona, "MenuElementoOggettoHardwareProprietarioIcona")
        '
        'MenuElementoOggettoHardwareProprietarioUtenteAssociato
        '
        MenuElementoOggettoHardwareProprietarioUtenteAssociato.Name = "MenuElementoOggettoHardwareProprietarioUtenteAssociato"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioUtenteAssociato, "MenuElementoOggettoHardwareProprietarioUtenteAssociato")
        '
        'MenuElementoOggettoHardwareProprietarioTelefono
        '
        MenuElementoOggettoHardwareProprietarioTelefono.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_TELEFONO
        MenuElementoOggettoHardwareProprietarioTelefono.Name = "MenuElementoOggettoHardwareProprietarioTelefono"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioTelefono, "MenuElementoOggettoHardwareProprietarioTelefono")
        '
        'MenuElementoOggettoHardwareProprietarioTelefono2
        '
        MenuElementoOggettoHardwareProprietarioTelefono2.Name = "MenuElementoOggettoHardwareProprietarioTelefono2"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioTelefono2, "MenuElementoOggettoHardwareProprietarioTelefono2")
        '
        'MenuElementoOggettoHardwareProprietarioTelefonoMobile
        '
        MenuElementoOggettoHardwareProprietarioTelefonoMobile.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_SMARTPHONE
        MenuElementoOggettoHardwareProprietarioTelefonoMobile.Name = "MenuElementoOggettoHardwareProprietarioTelefonoMobile"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioTelefonoMobile, "MenuElementoOggettoHardwareProprietarioTelefonoMobile")
        '
        'MenuElementoOggettoHardwareProprietarioTelefonoFax
        '
        MenuElementoOggettoHardwareProprietarioTelefonoFax.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_FAX
        MenuElementoOggettoHardwareProprietarioTelefonoFax.Name = "MenuElementoOggettoHardwareProprietarioTelefonoFax"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioTelefonoFax, "MenuElementoOggettoHardwareProprietarioTelefonoFax")
        '
        'MenuElementoOggettoHardwareProprietarioTelefonoAbitazione
        '
        MenuElementoOggettoHardwareProprietarioTelefonoAbitazione.Name = "MenuElementoOggettoHardwareProprietarioTelefonoAbitazione"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioTelefonoAbitazione, "MenuElementoOggettoHardwareProprietarioTelefonoAbitazione")
        '
        'MenuElementoOggettoHardwareProprietarioTelefonoAbitazione2
        '
        MenuElementoOggettoHardwareProprietarioTelefonoAbitazione2.Name = "MenuElementoOggettoHardwareProprietarioTelefonoAbitazione2"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioTelefonoAbitazione2, "MenuElementoOggettoHardwareProprietarioTelefonoAbitazione2")
        '
        'MenuElementoOggettoHardwareProprietarioEMail
        '
        MenuElementoOggettoHardwareProprietarioEMail.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_EMAIL
        MenuElementoOggettoHardwareProprietarioEMail.Name = "MenuElementoOggettoHardwareProprietarioEMail"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioEMail, "MenuElementoOggettoHardwareProprietarioEMail")
        '
        'MenuElementoOggettoHardwareProprietarioDipartimento
        '
        MenuElementoOggettoHardwareProprietarioDipartimento.Name = "MenuElementoOggettoHardwareProprietarioDipartimento"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioDipartimento, "MenuElementoOggettoHardwareProprietarioDipartimento")
        '
        'MenuElementoOggettoHardwareProprietarioMatricolaAziendale
        '
        MenuElementoOggettoHardwareProprietarioMatricolaAziendale.Name = "MenuElementoOggettoHardwareProprietarioMatricolaAziendale"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioMatricolaAziendale, "MenuElementoOggettoHardwareProprietarioMatricolaAziendale")
        '
        'MenuElementoOggettoHardwareProprietarioNote
        '
        MenuElementoOggettoHardwareProprietarioNote.Name = "MenuElementoOggettoHardwareProprietarioNote"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioNote, "MenuElementoOggettoHardwareProprietarioNote")
        '
        'MenuElementoOggettoHardwareProprietarioListaOggetti
        '
        MenuElementoOggettoHardwareProprietarioListaOggetti.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_TABELLA
        MenuElementoOggettoHardwareProprietarioListaOggetti.Name = "MenuElementoOggettoHardwareProprietarioListaOggetti"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioListaOggetti, "MenuElementoOggettoHardwareProprietarioListaOggetti")
        '
        'MenuElementoOggettoHardwareProprietarioCentriDiCosto
        '
        MenuElementoOggettoHardwareProprietarioCentriDiCosto.DropDownItems.AddRange(New ToolStripItem() {MenuElementoOggettoHardwareProprietarioCentriDiCostoPrimoLivello, MenuElementoOggettoHardwareProprietarioCentriDiCostoSecondoLivello, MenuElementoOggettoHardwareProprietarioCentriDiCostoTerzoLivello})
        MenuElementoOggettoHardwareProprietarioCentriDiCosto.Name = "MenuElementoOggettoHardwareProprietarioCentriDiCosto"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioCentriDiCosto, "MenuElementoOggettoHardwareProprietarioCentriDiCosto")
        '
        'MenuElementoOggettoHardwareProprietarioCentriDiCostoPrimoLivello
        '
        MenuElementoOggettoHardwareProprietarioCentriDiCostoPrimoLivello.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_CENTRO_COSTO_1
        MenuElementoOggettoHardwareProprietarioCentriDiCostoPrimoLivello.Name = "MenuElementoOggettoHardwareProprietarioCentriDiCostoPrimoLivello"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioCentriDiCostoPrimoLivello, "MenuElementoOggettoHardwareProprietarioCentriDiCostoPrimoLivello")
        '
        'MenuElementoOggettoHardwareProprietarioCentriDiCostoSecondoLivello
        '
        MenuElementoOggettoHardwareProprietarioCentriDiCostoSecondoLivello.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_CENTRO_COSTO_2
        MenuElementoOggettoHardwareProprietarioCentriDiCostoSecondoLivello.Name = "MenuElementoOggettoHardwareProprietarioCentriDiCostoSecondoLivello"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioCentriDiCostoSecondoLivello, "MenuElementoOggettoHardwareProprietarioCentriDiCostoSecondoLivello")
        '
        'MenuElementoOggettoHardwareProprietarioCentriDiCostoTerzoLivello
        '
        MenuElementoOggettoHardwareProprietarioCentriDiCostoTerzoLivello.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_CENTRO_COSTO_3
        MenuElementoOggettoHardwareProprietarioCentriDiCostoTerzoLivello.Name = "MenuElementoOggettoHardwareProprietarioCentriDiCostoTerzoLivello"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioCentriDiCostoTerzoLivello, "MenuElementoOggettoHardwareProprietarioCentriDiCostoTerzoLivello")
        '
        'MenuElementoOggettoHardwareProprietarioFlag
        '
        MenuElementoOggettoHardwareProprietarioFlag.DropDownItems.AddRange(New ToolStripItem() {MenuElementoOggettoHardwareProprietarioFlagFlag1, MenuElementoOggettoHardwareProprietarioFlagFlag2, MenuElementoOggettoHardwareProprietarioFlagFlag3})
        MenuElementoOggettoHardwareProprietarioFlag.Name = "MenuElementoOggettoHardwareProprietarioFlag"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioFlag, "MenuElementoOggettoHardwareProprietarioFlag")
        '
        'MenuElementoOggettoHardwareProprietarioFlagFlag1
        '
        MenuElementoOggettoHardwareProprietarioFlagFlag1.DropDownItems.AddRange(New ToolStripItem() {MenuElementoOggettoHardwareProprietarioFlagFlag1Descrizione, MenuElementoOggettoHardwareProprietarioFlagFlag1Note})
        MenuElementoOggettoHardwareProprietarioFlagFlag1.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_FLAG
        MenuElementoOggettoHardwareProprietarioFlagFlag1.Name = "MenuElementoOggettoHardwareProprietarioFlagFlag1"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioFlagFlag1, "MenuElementoOggettoHardwareProprietarioFlagFlag1")
        '
        'MenuElementoOggettoHardwareProprietarioFlagFlag1Descrizione
        '
        MenuElementoOggettoHardwareProprietarioFlagFlag1Descrizione.Name = "MenuElementoOggettoHardwareProprietarioFlagFlag1Descrizione"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioFlagFlag1Descrizione, "MenuElementoOggettoHardwareProprietarioFlagFlag1Descrizione")
        '
        'MenuElementoOggettoHardwareProprietarioFlagFlag1Note
        '
        MenuElementoOggettoHardwareProprietarioFlagFlag1Note.Name = "MenuElementoOggettoHardwareProprietarioFlagFlag1Note"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioFlagFlag1Note, "MenuElementoOggettoHardwareProprietarioFlagFlag1Note")
        '
        'MenuElementoOggettoHardwareProprietarioFlagFlag2
        '
        MenuElementoOggettoHardwareProprietarioFlagFlag2.DropDownItems.AddRange(New ToolStripItem() {MenuElementoOggettoHardwareProprietarioFlagFlag2Descrizione, MenuElementoOggettoHardwareProprietarioFlagFlag2Note})
        MenuElementoOggettoHardwareProprietarioFlagFlag2.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_FLAG
        MenuElementoOggettoHardwareProprietarioFlagFlag2.Name = "MenuElementoOggettoHardwareProprietarioFlagFlag2"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioFlagFlag2, "MenuElementoOggettoHardwareProprietarioFlagFlag2")
        '
        'MenuElementoOggettoHardwareProprietarioFlagFlag2Descrizione
        '
        MenuElementoOggettoHardwareProprietarioFlagFlag2Descrizione.Name = "MenuElementoOggettoHardwareProprietarioFlagFlag2Descrizione"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioFlagFlag2Descrizione, "MenuElementoOggettoHardwareProprietarioFlagFlag2Descrizione")
        '
        'MenuElementoOggettoHardwareProprietarioFlagFlag2Note
        '
        MenuElementoOggettoHardwareProprietarioFlagFlag2Note.Name = "MenuElementoOggettoHardwareProprietarioFlagFlag2Note"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioFlagFlag2Note, "MenuElementoOggettoHardwareProprietarioFlagFlag2Note")
        '
        'MenuElementoOggettoHardwareProprietarioFlagFlag3
        '
        MenuElementoOggettoHardwareProprietarioFlagFlag3.DropDownItems.AddRange(New ToolStripItem() {MenuElementoOggettoHardwareProprietarioFlagFlag3Descrizione, MenuElementoOggettoHardwareProprietarioFlagFlag3Note})
        MenuElementoOggettoHardwareProprietarioFlagFlag3.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_FLAG
        MenuElementoOggettoHardwareProprietarioFlagFlag3.Name = "MenuElementoOggettoHardwareProprietarioFlagFlag3"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioFlagFlag3, "MenuElementoOggettoHardwareProprietarioFlagFlag3")
        '
        'MenuElementoOggettoHardwareProprietarioFlagFlag3Descrizione
        '
        MenuElementoOggettoHardwareProprietarioFlagFlag3Descrizione.Name = "MenuElementoOggettoHardwareProprietarioFlagFlag3Descrizione"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioFlagFlag3Descrizione, "MenuElementoOggettoHardwareProprietarioFlagFlag3Descrizione")
        '
        'MenuElementoOggettoHardwareProprietarioFlagFlag3Note
        '
        MenuElementoOggettoHardwareProprietarioFlagFlag3Note.Name = "MenuElementoOggettoHardwareProprietarioFlagFlag3Note"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioFlagFlag3Note, "MenuElementoOggettoHardwareProprietarioFlagFlag3Note")
        '
        'ToolStripMenuItem4
        '
        ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        objResources.ApplyResources(Me.ToolStripMenuItem4, "ToolStripMenuItem4")
        '
        'MenuElementoOggettoHardwareProprietarioPosizione
        '
        MenuElementoOggettoHardwareProprietarioPosizione.DropDownItems.AddRange(New ToolStripItem() {MenuElementoOggettoHardwareProprietarioPosizioneArea, MenuElementoOggettoHardwareProprietarioPosizioneSito, MenuElementoOggettoHardwareProprietarioPosizioneBuilding, MenuElementoOggettoHardwareProprietarioPosizionePiano, MenuElementoOggettoHardwareProprietarioPosizioneRoom})
        MenuElementoOggettoHardwareProprietarioPosizione.Name = "MenuElementoOggettoHardwareProprietarioPosizione"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioPosizione, "MenuElementoOggettoHardwareProprietarioPosizione")
        '
        'MenuElementoOggettoHardwareProprietarioPosizioneArea
        '
        MenuElementoOggettoHardwareProprietarioPosizioneArea.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_AREA
        MenuElementoOggettoHardwareProprietarioPosizioneArea.Name = "MenuElementoOggettoHardwareProprietarioPosizioneArea"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioPosizioneArea, "MenuElementoOggettoHardwareProprietarioPosizioneArea")
        '
        'MenuElementoOggettoHardwareProprietarioPosizioneSito
        '
        MenuElementoOggettoHardwareProprietarioPosizioneSito.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_SITO
        MenuElementoOggettoHardwareProprietarioPosizioneSito.Name = "MenuElementoOggettoHardwareProprietarioPosizioneSito"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioPosizioneSito, "MenuElementoOggettoHardwareProprietarioPosizioneSito")
        '
        'MenuElementoOggettoHardwareProprietarioPosizioneBuilding
        '
        MenuElementoOggettoHardwareProprietarioPosizioneBuilding.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_BUILDING
        MenuElementoOggettoHardwareProprietarioPosizioneBuilding.Name = "MenuElementoOggettoHardwareProprietarioPosizioneBuilding"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioPosizioneBuilding, "MenuElementoOggettoHardwareProprietarioPosizioneBuilding")
        '
        'MenuElementoOggettoHardwareProprietarioPosizionePiano
        '
        MenuElementoOggettoHardwareProprietarioPosizionePiano.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_PIANO
        MenuElementoOggettoHardwareProprietarioPosizionePiano.Name = "MenuElementoOggettoHardwareProprietarioPosizionePiano"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioPosizionePiano, "MenuElementoOggettoHardwareProprietarioPosizionePiano")
        '
        'MenuElementoOggettoHardwareProprietarioPosizioneRoom
        '
        MenuElementoOggettoHardwareProprietarioPosizioneRoom.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_ROOM
        MenuElementoOggettoHardwareProprietarioPosizioneRoom.Name = "MenuElementoOggettoHardwareProprietarioPosizioneRoom"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareProprietarioPosizioneRoom, "MenuElementoOggettoHardwareProprietarioPosizioneRoom")
        '
        'ToolStripSeparator5
        '
        ToolStripSeparator5.Name = "ToolStripSeparator5"
        objResources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'MenuElementoOggettoHardwareModello
        '
        MenuElementoOggettoHardwareModello.DropDownItems.AddRange(New ToolStripItem() {MenuElementoOggettoHardwareModelloImmagineOggetto, MenuElementoOggettoHardwareModelloTipoHardware, MenuElementoOggettoHardwareModelloProduttoreHardware, MenuElementoOggettoHardwareModelloModelloHardware})
        MenuElementoOggettoHardwareModello.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_OGGETTO_HARDWARE
        MenuElementoOggettoHardwareModello.Name = "MenuElementoOggettoHardwareModello"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareModello, "MenuElementoOggettoHardwareModello")
        '
        'MenuElementoOggettoHardwareModelloImmagineOggetto
        '
        MenuElementoOggettoHardwareModelloImmagineOggetto.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_OGGETTO_HARDWARE
        MenuElementoOggettoHardwareModelloImmagineOggetto.Name = "MenuElementoOggettoHardwareModelloImmagineOggetto"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareModelloImmagineOggetto, "MenuElementoOggettoHardwareModelloImmagineOggetto")
        '
        'MenuElementoOggettoHardwareModelloTipoHardware
        '
        MenuElementoOggettoHardwareModelloTipoHardware.Name = "MenuElementoOggettoHardwareModelloTipoHardware"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareModelloTipoHardware, "MenuElementoOggettoHardwareModelloTipoHardware")
        '
        'MenuElementoOggettoHardwareModelloProduttoreHardware
        '
        MenuElementoOggettoHardwareModelloProduttoreHardware.Name = "MenuElementoOggettoHardwareModelloProduttoreHardware"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareModelloProduttoreHardware, "MenuElementoOggettoHardwareModelloProduttoreHardware")
        '
        'MenuElementoOggettoHardwareModelloModelloHardware
        '
        MenuElementoOggettoHardwareModelloModelloHardware.DropDownItems.AddRange(New ToolStripItem() {MenuElementoOggettoHardwareModelloModelloHardwareModello, MenuElementoOggettoHardwareModelloModelloHardwarePartNumber, MenuElementoOggettoHardwareModelloModelloHardwareNote})
        MenuElementoOggettoHardwareModelloModelloHardware.Name = "MenuElementoOggettoHardwareModelloModelloHardware"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareModelloModelloHardware, "MenuElementoOggettoHardwareModelloModelloHardware")
        '
        'MenuElementoOggettoHardwareModelloModelloHardwareModello
        '
        MenuElementoOggettoHardwareModelloModelloHardwareModello.Name = "MenuElementoOggettoHardwareModelloModelloHardwareModello"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareModelloModelloHardwareModello, "MenuElementoOggettoHardwareModelloModelloHardwareModello")
        '
        'MenuElementoOggettoHardwareModelloModelloHardwarePartNumber
        '
        MenuElementoOggettoHardwareModelloModelloHardwarePartNumber.Name = "MenuElementoOggettoHardwareModelloModelloHardwarePartNumber"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareModelloModelloHardwarePartNumber, "MenuElementoOggettoHardwareModelloModelloHardwarePartNumber")
        '
        'MenuElementoOggettoHardwareModelloModelloHardwareNote
        '
        MenuElementoOggettoHardwareModelloModelloHardwareNote.Name = "MenuElementoOggettoHardwareModelloModelloHardwareNote"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareModelloModelloHardwareNote, "MenuElementoOggettoHardwareModelloModelloHardwareNote")
        '
        'MenuElementoOggettoHardwareRete
        '
        MenuElementoOggettoHardwareRete.DropDownItems.AddRange(New ToolStripItem() {MenuElementoOggettoHardwareReteNomeDominio, MenuElementoOggettoHardwareReteNomeNetBIOS, MenuElementoOggettoHardwareReteIndirizzoMAC, MenuElementoOggettoHardwareReteIndirizzoIPv4, MenuElementoOggettoHardwareReteIndirizzoIPv6})
        MenuElementoOggettoHardwareRete.Name = "MenuElementoOggettoHardwareRete"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareRete, "MenuElementoOggettoHardwareRete")
        '
        'MenuElementoOggettoHardwareReteNomeDominio
        '
        MenuElementoOggettoHardwareReteNomeDominio.Name = "MenuElementoOggettoHardwareReteNomeDominio"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareReteNomeDominio, "MenuElementoOggettoHardwareReteNomeDominio")
        '
        'MenuElementoOggettoHardwareReteNomeNetBIOS
        '
        MenuElementoOggettoHardwareReteNomeNetBIOS.Name = "MenuElementoOggettoHardwareReteNomeNetBIOS"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareReteNomeNetBIOS, "MenuElementoOggettoHardwareReteNomeNetBIOS")
        '
        'MenuElementoOggettoHardwareReteIndirizzoMAC
        '
        MenuElementoOggettoHardwareReteIndirizzoMAC.Name = "MenuElementoOggettoHardwareReteIndirizzoMAC"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareReteIndirizzoMAC, "MenuElementoOggettoHardwareReteIndirizzoMAC")
        '
        'MenuElementoOggettoHardwareReteIndirizzoIPv4
        '
        MenuElementoOggettoHardwareReteIndirizzoIPv4.Name = "MenuElementoOggettoHardwareReteIndirizzoIPv4"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareReteIndirizzoIPv4, "MenuElementoOggettoHardwareReteIndirizzoIPv4")
        '
        'MenuElementoOggettoHardwareReteIndirizzoIPv6
        '
        MenuElementoOggettoHardwareReteIndirizzoIPv6.Name = "MenuElementoOggettoHardwareReteIndirizzoIPv6"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareReteIndirizzoIPv6, "MenuElementoOggettoHardwareReteIndirizzoIPv6")
        '
        'MenuElementoOggettoHardwareFonia
        '
        MenuElementoOggettoHardwareFonia.DropDownItems.AddRange(New ToolStripItem() {MenuElementoOggettoHardwareFoniaIMEI, MenuElementoOggettoHardwareFoniaIMEI2, MenuElementoOggettoHardwareFoniaMSISDN, MenuElementoOggettoHardwareFoniaPIN, MenuElementoOggettoHardwareFoniaPUK})
        MenuElementoOggettoHardwareFonia.Name = "MenuElementoOggettoHardwareFonia"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareFonia, "MenuElementoOggettoHardwareFonia")
        '
        'MenuElementoOggettoHardwareFoniaIMEI
        '
        MenuElementoOggettoHardwareFoniaIMEI.Name = "MenuElementoOggettoHardwareFoniaIMEI"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareFoniaIMEI, "MenuElementoOggettoHardwareFoniaIMEI")
        '
        'MenuElementoOggettoHardwareFoniaIMEI2
        '
        MenuElementoOggettoHardwareFoniaIMEI2.Name = "MenuElementoOggettoHardwareFoniaIMEI2"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareFoniaIMEI2, "MenuElementoOggettoHardwareFoniaIMEI2")
        '
        'MenuElementoOggettoHardwareFoniaMSISDN
        '
        MenuElementoOggettoHardwareFoniaMSISDN.Name = "MenuElementoOggettoHardwareFoniaMSISDN"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareFoniaMSISDN, "MenuElementoOggettoHardwareFoniaMSISDN")
        '
        'MenuElementoOggettoHardwareFoniaPIN
        '
        MenuElementoOggettoHardwareFoniaPIN.Name = "MenuElementoOggettoHardwareFoniaPIN"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareFoniaPIN, "MenuElementoOggettoHardwareFoniaPIN")
        '
        'MenuElementoOggettoHardwareFoniaPUK
        '
        MenuElementoOggettoHardwareFoniaPUK.Name = "MenuElementoOggettoHardwareFoniaPUK"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareFoniaPUK, "MenuElementoOggettoHardwareFoniaPUK")
        '
        'ToolStripSeparator8
        '
        ToolStripSeparator8.Name = "ToolStripSeparator8"
        objResources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        '
        'MenuElementoOggettoHardwareSoftware
        '
        MenuElementoOggettoHardwareSoftware.DropDownItems.AddRange(New ToolStripItem() {MenuElementoOggettoHardwareSoftwareSistemaOperativo, MenuElementoOggettoHardwareSoftwareVersione, MenuElementoOggettoHardwareSoftwareServicePack, MenuElementoOggettoHardwareSoftwareLingua, ToolStripSeparator6, MenuElementoOggettoHardwareSoftwareApplicazioni})
        MenuElementoOggettoHardwareSoftware.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_APPLICAZIONE_SOFTWARE
        MenuElementoOggettoHardwareSoftware.Name = "MenuElementoOggettoHardwareSoftware"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareSoftware, "MenuElementoOggettoHardwareSoftware")
        '
        'MenuElementoOggettoHardwareSoftwareSistemaOperativo
        '
        MenuElementoOggettoHardwareSoftwareSistemaOperativo.Name = "MenuElementoOggettoHardwareSoftwareSistemaOperativo"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareSoftwareSistemaOperativo, "MenuElementoOggettoHardwareSoftwareSistemaOperativo")
        '
        'MenuElementoOggettoHardwareSoftwareVersione
        '
        MenuElementoOggettoHardwareSoftwareVersione.Name = "MenuElementoOggettoHardwareSoftwareVersione"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareSoftwareVersione, "MenuElementoOggettoHardwareSoftwareVersione")
        '
        'MenuElementoOggettoHardwareSoftwareServicePack
        '
        MenuElementoOggettoHardwareSoftwareServicePack.Name = "MenuElementoOggettoHardwareSoftwareServicePack"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareSoftwareServicePack, "MenuElementoOggettoHardwareSoftwareServicePack")
        '
        'MenuElementoOggettoHardwareSoftwareLingua
        '
        MenuElementoOggettoHardwareSoftwareLingua.Name = "MenuElementoOggettoHardwareSoftwareLingua"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareSoftwareLingua, "MenuElementoOggettoHardwareSoftwareLingua")
        '
        'ToolStripSeparator6
        '
        ToolStripSeparator6.Name = "ToolStripSeparator6"
        objResources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'MenuElementoOggettoHardwareSoftwareApplicazioni
        '
        MenuElementoOggettoHardwareSoftwareApplicazioni.DropDownItems.AddRange(New ToolStripItem() {MenuElementoOggettoHardwareSoftwareApplicazioniUnaColonna, MenuElementoOggettoHardwareSoftwareApplicazioniDueColonne})
        MenuElementoOggettoHardwareSoftwareApplicazioni.Name = "MenuElementoOggettoHardwareSoftwareApplicazioni"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareSoftwareApplicazioni, "MenuElementoOggettoHardwareSoftwareApplicazioni")
        '
        'MenuElementoOggettoHardwareSoftwareApplicazioniUnaColonna
        '
        MenuElementoOggettoHardwareSoftwareApplicazioniUnaColonna.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_COLONNE_UNA_COLONNA
        MenuElementoOggettoHardwareSoftwareApplicazioniUnaColonna.Name = "MenuElementoOggettoHardwareSoftwareApplicazioniUnaColonna"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareSoftwareApplicazioniUnaColonna, "MenuElementoOggettoHardwareSoftwareApplicazioniUnaColonna")
        '
        'MenuElementoOggettoHardwareSoftwareApplicazioniDueColonne
        '
        MenuElementoOggettoHardwareSoftwareApplicazioniDueColonne.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_COLONNE_DUE_COLONNE
        MenuElementoOggettoHardwareSoftwareApplicazioniDueColonne.Name = "MenuElementoOggettoHardwareSoftwareApplicazioniDueColonne"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareSoftwareApplicazioniDueColonne, "MenuElementoOggettoHardwareSoftwareApplicazioniDueColonne")
        '
        'MenuElementoOggettoHardwareHardware
        '
        MenuElementoOggettoHardwareHardware.DropDownItems.AddRange(New ToolStripItem() {MenuElementoOggettoHardwareHardwareVersioneBIOS, MenuElementoOggettoHardwareHardwareDataBIOS, MenuElementoOggettoHardwareHardwareMemoriaRAM, MenuElementoOggettoHardwareHardwareProcessore, ToolStripSeparator7, MenuElementoOggettoHardwareHardwareComponenti})
        MenuElementoOggettoHardwareHardware.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_MODULO_HARDWARE
        MenuElementoOggettoHardwareHardware.Name = "MenuElementoOggettoHardwareHardware"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareHardware, "MenuElementoOggettoHardwareHardware")
        '
        'MenuElementoOggettoHardwareHardwareVersioneBIOS
        '
        MenuElementoOggettoHardwareHardwareVersioneBIOS.Name = "MenuElementoOggettoHardwareHardwareVersioneBIOS"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareHardwareVersioneBIOS, "MenuElementoOggettoHardwareHardwareVersioneBIOS")
        '
        'MenuElementoOggettoHardwareHardwareDataBIOS
        '
        MenuElementoOggettoHardwareHardwareDataBIOS.Name = "MenuElementoOggettoHardwareHardwareDataBIOS"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareHardwareDataBIOS, "MenuElementoOggettoHardwareHardwareDataBIOS")
        '
        'MenuElementoOggettoHardwareHardwareMemoriaRAM
        '
        MenuElementoOggettoHardwareHardwareMemoriaRAM.Name = "MenuElementoOggettoHardwareHardwareMemoriaRAM"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareHardwareMemoriaRAM, "MenuElementoOggettoHardwareHardwareMemoriaRAM")
        '
        'MenuElementoOggettoHardwareHardwareProcessore
        '
        MenuElementoOggettoHardwareHardwareProcessore.DropDownItems.AddRange(New ToolStripItem() {MenuElementoOggettoHardwareHardwareProcessoreModelloCPU, MenuElementoOggettoHardwareHardwareProcessoreNumeroCPU, MenuElementoOggettoHardwareHardwareProcessoreNumeroCore, MenuElementoOggettoHardwareHardwareProcessoreNumeroVCPU, MenuElementoOggettoHardwareHardwareProcessoreVelocitàCPU})
        MenuElementoOggettoHardwareHardwareProcessore.Name = "MenuElementoOggettoHardwareHardwareProcessore"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareHardwareProcessore, "MenuElementoOggettoHardwareHardwareProcessore")
        '
        'MenuElementoOggettoHardwareHardwareProcessoreModelloCPU
        '
        MenuElementoOggettoHardwareHardwareProcessoreModelloCPU.Name = "MenuElementoOggettoHardwareHardwareProcessoreModelloCPU"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareHardwareProcessoreModelloCPU, "MenuElementoOggettoHardwareHardwareProcessoreModelloCPU")
        '
        'MenuElementoOggettoHardwareHardwareProcessoreNumeroCPU
        '
        MenuElementoOggettoHardwareHardwareProcessoreNumeroCPU.Name = "MenuElementoOggettoHardwareHardwareProcessoreNumeroCPU"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareHardwareProcessoreNumeroCPU, "MenuElementoOggettoHardwareHardwareProcessoreNumeroCPU")
        '
        'MenuElementoOggettoHardwareHardwareProcessoreNumeroCore
        '
        MenuElementoOggettoHardwareHardwareProcessoreNumeroCore.Name = "MenuElementoOggettoHardwareHardwareProcessoreNumeroCore"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareHardwareProcessoreNumeroCore, "MenuElementoOggettoHardwareHardwareProcessoreNumeroCore")
        '
        'MenuElementoOggettoHardwareHardwareProcessoreNumeroVCPU
        '
        MenuElementoOggettoHardwareHardwareProcessoreNumeroVCPU.Name = "MenuElementoOggettoHardwareHardwareProcessoreNumeroVCPU"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareHardwareProcessoreNumeroVCPU, "MenuElementoOggettoHardwareHardwareProcessoreNumeroVCPU")
        '
        'MenuElementoOggettoHardwareHardwareProcessoreVelocitàCPU
        '
        MenuElementoOggettoHardwareHardwareProcessoreVelocitàCPU.Name = "MenuElementoOggettoHardwareHardwareProcessoreVelocitàCPU"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareHardwareProcessoreVelocitàCPU, "MenuElementoOggettoHardwareHardwareProcessoreVelocitàCPU")
        '
        'ToolStripSeparator7
        '
        ToolStripSeparator7.Name = "ToolStripSeparator7"
        objResources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'MenuElementoOggettoHardwareHardwareComponenti
        '
        MenuElementoOggettoHardwareHardwareComponenti.DropDownItems.AddRange(New ToolStripItem() {MenuElementoOggettoHardwareHardwareComponentiUnaColonna, MenuElementoOggettoHardwareHardwareComponentiDueColonne})
        MenuElementoOggettoHardwareHardwareComponenti.Name = "MenuElementoOggettoHardwareHardwareComponenti"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareHardwareComponenti, "MenuElementoOggettoHardwareHardwareComponenti")
        '
        'MenuElementoOggettoHardwareHardwareComponentiUnaColonna
        '
        MenuElementoOggettoHardwareHardwareComponentiUnaColonna.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_COLONNE_UNA_COLONNA
        MenuElementoOggettoHardwareHardwareComponentiUnaColonna.Name = "MenuElementoOggettoHardwareHardwareComponentiUnaColonna"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareHardwareComponentiUnaColonna, "MenuElementoOggettoHardwareHardwareComponentiUnaColonna")
        '
        'MenuElementoOggettoHardwareHardwareComponentiDueColonne
        '
        MenuElementoOggettoHardwareHardwareComponentiDueColonne.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_COLONNE_DUE_COLONNE
        MenuElementoOggettoHardwareHardwareComponentiDueColonne.Name = "MenuElementoOggettoHardwareHardwareComponentiDueColonne"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareHardwareComponentiDueColonne, "MenuElementoOggettoHardwareHardwareComponentiDueColonne")
        '
        'MenuElementoOggettoHardwareFlag
        '
        MenuElementoOggettoHardwareFlag.DropDownItems.AddRange(New ToolStripItem() {MenuElementoOggettoHardwareFlagFlag1, MenuElementoOggettoHardwareFlagFlag2, MenuElementoOggettoHardwareFlagFlag3})
        MenuElementoOggettoHardwareFlag.Name = "MenuElementoOggettoHardwareFlag"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareFlag, "MenuElementoOggettoHardwareFlag")
        '
        'MenuElementoOggettoHardwareFlagFlag1
        '
        MenuElementoOggettoHardwareFlagFlag1.DropDownItems.AddRange(New ToolStripItem() {MenuElementoOggettoHardwareFlagFlag1Descrizione, MenuElementoOggettoHardwareFlagFlag1Note})
        MenuElementoOggettoHardwareFlagFlag1.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_FLAG
        MenuElementoOggettoHardwareFlagFlag1.Name = "MenuElementoOggettoHardwareFlagFlag1"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareFlagFlag1, "MenuElementoOggettoHardwareFlagFlag1")
        '
        'MenuElementoOggettoHardwareFlagFlag1Descrizione
        '
        MenuElementoOggettoHardwareFlagFlag1Descrizione.Name = "MenuElementoOggettoHardwareFlagFlag1Descrizione"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareFlagFlag1Descrizione, "MenuElementoOggettoHardwareFlagFlag1Descrizione")
        '
        'MenuElementoOggettoHardwareFlagFlag1Note
        '
        MenuElementoOggettoHardwareFlagFlag1Note.Name = "MenuElementoOggettoHardwareFlagFlag1Note"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareFlagFlag1Note, "MenuElementoOggettoHardwareFlagFlag1Note")
        '
        'MenuElementoOggettoHardwareFlagFlag2
        '
        MenuElementoOggettoHardwareFlagFlag2.DropDownItems.AddRange(New ToolStripItem() {MenuElementoOggettoHardwareFlagFlag2Descrizione, MenuElementoOggettoHardwareFlagFlag2Note})
        MenuElementoOggettoHardwareFlagFlag2.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_FLAG
        MenuElementoOggettoHardwareFlagFlag2.Name = "MenuElementoOggettoHardwareFlagFlag2"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareFlagFlag2, "MenuElementoOggettoHardwareFlagFlag2")
        '
        'MenuElementoOggettoHardwareFlagFlag2Descrizione
        '
        MenuElementoOggettoHardwareFlagFlag2Descrizione.Name = "MenuElementoOggettoHardwareFlagFlag2Descrizione"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareFlagFlag2Descrizione, "MenuElementoOggettoHardwareFlagFlag2Descrizione")
        '
        'MenuElementoOggettoHardwareFlagFlag2Note
        '
        MenuElementoOggettoHardwareFlagFlag2Note.Name = "MenuElementoOggettoHardwareFlagFlag2Note"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareFlagFlag2Note, "MenuElementoOggettoHardwareFlagFlag2Note")
        '
        'MenuElementoOggettoHardwareFlagFlag3
        '
        MenuElementoOggettoHardwareFlagFlag3.DropDownItems.AddRange(New ToolStripItem() {MenuElementoOggettoHardwareFlagFlag3Descrizione, MenuElementoOggettoHardwareFlagFlag3Note})
        MenuElementoOggettoHardwareFlagFlag3.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_FLAG
        MenuElementoOggettoHardwareFlagFlag3.Name = "MenuElementoOggettoHardwareFlagFlag3"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareFlagFlag3, "MenuElementoOggettoHardwareFlagFlag3")
        '
        'MenuElementoOggettoHardwareFlagFlag3Descrizione
        '
        MenuElementoOggettoHardwareFlagFlag3Descrizione.Name = "MenuElementoOggettoHardwareFlagFlag3Descrizione"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareFlagFlag3Descrizione, "MenuElementoOggettoHardwareFlagFlag3Descrizione")
        '
        'MenuElementoOggettoHardwareFlagFlag3Note
        '
        MenuElementoOggettoHardwareFlagFlag3Note.Name = "MenuElementoOggettoHardwareFlagFlag3Note"
        objResources.ApplyResources(Me.MenuElementoOggettoHardwareFlagFlag3Note, "MenuElementoOggettoHardwareFlagFlag3Note")
        '
        'MenuElementoChiamata
        '
        MenuElementoChiamata.DropDownItems.AddRange(New ToolStripItem() {MenuElementoChiamataStatoChiamata, MenuElementoChiamataIdentificazione, MenuElementoChiamataOggetto, MenuElementoChiamataQRCode, ToolStripSeparator1, MenuElementoChiamataDate, MenuElementoChiamataContattoChiamata, MenuElementoChiamataContattoAlternativo, MenuElementoChiamataTipoProblema, MenuElementoChiamataSupportoInterno, MenuElementoChiamataSupportoEsterno, MenuElementoChiamataSoluzione, MenuElementoChiamataValutazione, MenuElementoChiamataSospensione, MenuElementoChiamataFlag, MenuElementoChiamataServiziAccessori})
        MenuElementoChiamata.Name = "MenuElementoChiamata"
        objResources.ApplyResources(Me.MenuElementoChiamata, "MenuElementoChiamata")
        '
        'MenuElementoChiamataStatoChiamata
        '
        MenuElementoChiamataStatoChiamata.Name = "MenuElementoChiamataStatoChiamata"
        objResources.ApplyResources(Me.MenuElementoChiamataStatoChiamata, "MenuElementoChiamataStatoChiamata")
        '
        'MenuElementoChiamataIdentificazione
        '
        MenuElementoChiamataIdentificazione.DropDownItems.AddRange(New ToolStripItem() {MenuElementoChiamataIdentificazioneCodiceCompleto, ToolStripMenuItem8, MenuElementoChiamataIdentificazioneTipoChiamata, MenuElementoChiamataIdentificazioneAnnoRiferimento, MenuElementoChiamataIdentificazioneNumeroChiamata})
        MenuElementoChiamataIdentificazione.Name = "MenuElementoChiamataIdentificazione"
        objResources.ApplyResources(Me.MenuElementoChiamataIdentificazione, "MenuElementoChiamataIdentificazione")
        '
        'MenuElementoChiamataIdentificazioneCodiceCompleto
        '
        MenuElementoChiamataIdentificazioneCodiceCompleto.Name = "MenuElementoChiamataIdentificazioneCodiceCompleto"
        objResources.ApplyResources(Me.MenuElementoChiamataIdentificazioneCodiceCompleto, "MenuElementoChiamataIdentificazioneCodiceCompleto")
        '
        'ToolStripMenuItem8
        '
        ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        objResources.ApplyResources(Me.ToolStripMenuItem8, "ToolStripMenuItem8")
        '
        'MenuElementoChiamataIdentificazioneTipoChiamata
        '
        MenuElementoChiamataIdentificazioneTipoChiamata.DropDownItems.AddRange(New ToolStripItem() {MenuElementoChiamataIdentificazioneTipoChiamataCodiceTipoChiamata, MenuElementoChiamataIdentificazioneTipoChiamataDescrizioneTipoChiamata, MenuElementoChiamataIdentificazioneTipoChiamataTipoIcona})
        MenuElementoChiamataIdentificazioneTipoChiamata.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_TIPO_CHIAMATA
        MenuElementoChiamataIdentificazioneTipoChiamata.Name = "MenuElementoChiamataIdentificazioneTipoChiamata"
        objResources.ApplyResources(Me.MenuElementoChiamataIdentificazioneTipoChiamata, "MenuElementoChiamataIdentificazioneTipoChiamata")
        '
        'MenuElementoChiamataIdentificazioneTipoChiamataCodiceTipoChiamata
        '
        MenuElementoChiamataIdentificazioneTipoChiamataCodiceTipoChiamata.Name = "MenuElementoChiamataIdentificazioneTipoChiamataCodiceTipoChiamata"
        objResources.ApplyResources(Me.MenuElementoChiamataIdentificazioneTipoChiamataCodiceTipoChiamata, "MenuElementoChiamataIdentificazioneTipoChiamataCodiceTipoChiamata")
        '
        'MenuElementoChiamataIdentificazioneTipoChiamataDescrizioneTipoChiamata
        '
        MenuElementoChiamataIdentificazioneTipoChiamataDescrizioneTipoChiamata.Name = "MenuElementoChiamataIdentificazioneTipoChiamataDescrizioneTipoChiamata"
        objResources.ApplyResources(Me.MenuElementoChiamataIdentificazioneTipoChiamataDescrizioneTipoChiamata, "MenuElementoChiamataIdentificazioneTipoChiamataDescrizioneTipoChiamata")
        '
        'MenuElementoChiamataIdentificazioneTipoChiamataTipoIcona
        '
        MenuElementoChiamataIdentificazioneTipoChiamataTipoIcona.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_TIPO_CHIAMATA
        MenuElementoChiamataIdentificazioneTipoChiamataTipoIcona.Name = "MenuElementoChiamataIdentificazioneTipoChiamataTipoIcona"
        objResources.ApplyResources(Me.MenuElementoChiamataIdentificazioneTipoChiamataTipoIcona, "MenuElementoChiamataIdentificazioneTipoChiamataTipoIcona")
        '
        'MenuElementoChiamataIdentificazioneAnnoRiferimento
        '
        MenuElementoChiamataIdentificazioneAnnoRiferimento.Name = "MenuElementoChiamataIdentificazioneAnnoRiferimento"
        objResources.ApplyResources(Me.MenuElementoChiamataIdentificazioneAnnoRiferimento, "MenuElementoChiamataIdentificazioneAnnoRiferimento")
        '
        'MenuElementoChiamataIdentificazioneNumeroChiamata
        '
        MenuElementoChiamataIdentificazioneNumeroChiamata.Name = "MenuElementoChiamataIdentificazioneNumeroChiamata"
        objResources.ApplyResources(Me.MenuElementoChiamataIdentificazioneNumeroChiamata, "MenuElementoChiamataIdentificazioneNumeroChiamata")
        '
        'MenuElementoChiamataOggetto
        '
        MenuElementoChiamataOggetto.DropDownItems.AddRange(New ToolStripItem() {MenuElementoChiamataOggettoIcona, MenuElementoChiamataOggettoTipo, MenuElementoChiamataOggettoDescrizione})
        MenuElementoChiamataOggetto.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_OGGETTO_HARDWARE
        MenuElementoChiamataOggetto.Name = "MenuElementoChiamataOggetto"
        objResources.ApplyResources(Me.MenuElementoChiamataOggetto, "MenuElementoChiamataOggetto")
        '
        'MenuElementoChiamataOggettoIcona
        '
        MenuElementoChiamataOggettoIcona.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_OGGETTO_HARDWARE
        MenuElementoChiamataOggettoIcona.Name = "MenuElementoChiamataOggettoIcona"
        objResources.ApplyResources(Me.MenuElementoChiamataOggettoIcona, "MenuElementoChiamataOggettoIcona")
        '
        'MenuElementoChiamataOggettoTipo
        '
        MenuElementoChiamataOggettoTipo.Name = "MenuElementoChiamataOggettoTipo"
        objResources.ApplyResources(Me.MenuElementoChiamataOggettoTipo, "MenuElementoChiamataOggettoTipo")
        '
        'MenuElementoChiamataOggettoDescrizione
        '
        MenuElementoChiamataOggettoDescrizione.Name = "MenuElementoChiamataOggettoDescrizione"
        objResources.ApplyResources(Me.MenuElementoChiamataOggettoDescrizione, "MenuElementoChiamataOggettoDescrizione")
        '
        'MenuElementoChiamataQRCode
        '
        MenuElementoChiamataQRCode.Name = "MenuElementoChiamataQRCode"
        objResources.ApplyResources(Me.MenuElementoChiamataQRCode, "MenuElementoChiamataQRCode")
        '
        'ToolStripSeparator1
        '
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        objResources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'MenuElementoChiamataDate
        '
        MenuElementoChiamataDate.DropDownItems.AddRange(New ToolStripItem() {MenuElementoChiamataDateApertura, MenuElementoChiamataDateApprovazione, MenuElementoChiamataDateAssegnazione, MenuElementoChiamataDateLavorazione, MenuElementoChiamataDateSospensione, MenuElementoChiamataDateChiusura, MenuElementoChiamataDateValutazione})
        MenuElementoChiamataDate.Name = "MenuElementoChiamataDate"
        objResources.ApplyResources(Me.MenuElementoChiamataDate, "MenuElementoChiamataDate")
        '
        'MenuElementoChiamataDateApertura
        '
        MenuElementoChiamataDateApertura.DropDownItems.AddRange(New ToolStripItem() {MenuElementoChiamataDateAperturaDataApertura})
        MenuElementoChiamataDateApertura.Name = "MenuElementoChiamataDateApertura"
        objResources.ApplyResources(Me.MenuElementoChiamataDateApertura, "MenuElementoChiamataDateApertura")
        '
        'MenuElementoChiamataDateAperturaDataApertura
        '
        MenuElementoChiamataDateAperturaDataApertura.Name = "MenuElementoChiamataDateAperturaDataApertura"
        objResources.ApplyResources(Me.MenuElementoChiamataDateAperturaDataApertura, "MenuElementoChiamataDateAperturaDataApertura")
        '
        'MenuElementoChiamataDateApprovazione
        '
        MenuElementoChiamataDateApprovazione.DropDownItems.AddRange(New ToolStripItem() {MenuElementoChiamataDateApprovazioneDataApprovazione})
        MenuElementoChiamataDateApprovazione.Name = "MenuElementoChiamataDateApprovazione"
        objResources.ApplyResources(Me.MenuElementoChiamataDateApprovazione, "MenuElementoChiamataDateApprovazione")
        '
        'MenuElementoChiamataDateApprovazioneDataApprovazione
        '
        MenuElementoChiamataDateApprovazioneDataApprovazione.Name = "MenuElementoChiamataDateApprovazioneDataApprovazione"
        objResources.ApplyResources(Me.MenuElementoChiamataDateApprovazioneDataApprovazione, "MenuElementoChiamataDateApprovazioneDataApprovazione")
        '
        'MenuElementoChiamataDateAssegnazione
        '
        MenuElementoChiamataDateAssegnazione.DropDownItems.AddRange(New ToolStripItem() {MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazione, MenuElementoChiamataDateAssegnazioneDataAssegnazioneCorrente, MenuElementoChiamataDateAssegnazioneDataLimitePrimaAssegnazione, MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazioneStato})
        MenuElementoChiamataDateAssegnazione.Name = "MenuElementoChiamataDateAssegnazione"
        objResources.ApplyResources(Me.MenuElementoChiamataDateAssegnazione, "MenuElementoChiamataDateAssegnazione")
        '
        'MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazione
        '
        MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazione.Name = "MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazione"
        objResources.ApplyResources(Me.MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazione, "MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazione")
        '
        'MenuElementoChiamataDateAssegnazioneDataAssegnazioneCorrente
        '
        MenuElementoChiamataDateAssegnazioneDataAssegnazioneCorrente.Name = "MenuElementoChiamataDateAssegnazioneDataAssegnazioneCorrente"
        objResources.ApplyResources(Me.MenuElementoChiamataDateAssegnazioneDataAssegnazioneCorrente, "MenuElementoChiamataDateAssegnazioneDataAssegnazioneCorrente")
        '
        'MenuElementoChiamataDateAssegnazioneDataLimitePrimaAssegnazione
        '
        MenuElementoChiamataDateAssegnazioneDataLimitePrimaAssegnazione.Name = "MenuElementoChiamataDateAssegnazioneDataLimitePrimaAssegnazione"
        objResources.ApplyResources(Me.MenuElementoChiamataDateAssegnazioneDataLimitePrimaAssegnazione, "MenuElementoChiamataDateAssegnazioneDataLimitePrimaAssegnazione")
        '
        'MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazioneStato
        '
        MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazioneStato.Name = "MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazioneStato"
        objResources.ApplyResources(Me.MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazioneStato, "MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazioneStato")
        '
        'MenuElementoChiamataDateLavorazione
        '
        MenuElementoChiamataDateLavorazione.DropDownItems.AddRange(New ToolStripItem() {MenuElementoChiamataDateLavorazioneDataPrimaLavorazione, MenuElementoChiamataDateLavorazioneDataLavorazioneCorrente, MenuElementoChiamataDateLavorazioneDataLimitePrimaLavorazione, MenuElementoChiamataDateLavorazioneDataPrimaLavorazioneStato})
        MenuElementoChiamataDateLavorazione.Name = "MenuElementoChiamataDateLavorazione"
        objResources.ApplyResources(Me.MenuElementoChiamataDateLavorazione, "MenuElementoChiamataDateLavorazione")
        '
        'MenuElementoChiamataDateLavorazioneDataPrimaLavorazione
        '
        MenuElementoChiamataDateLavorazioneDataPrimaLavorazione.Name = "MenuElementoChiamataDateLavorazioneDataPrimaLavorazione"
        objResources.ApplyResources(Me.MenuElementoChiamataDateLavorazioneDataPrimaLavorazione, "MenuElementoChiamataDateLavorazioneDataPrimaLavorazione")
        '
        'MenuElementoChiamataDateLavorazioneDataLavorazioneCorrente
        '
        MenuElementoChiamataDateLavorazioneDataLavorazioneCorrente.Name = "MenuElementoChiamataDateLavorazioneDataLavorazioneCorrente"
        objResources.ApplyResources(Me.MenuElementoChiamataDateLavorazioneDataLavorazioneCorrente, "MenuElementoChiamataDateLavorazioneDataLavorazioneCorrente")
        '
        'MenuElementoChiamataDateLavorazioneDataLimitePrimaLavorazione
        '
        MenuElementoChiamataDateLavorazioneDataLimitePrimaLavorazione.Name = "MenuElementoChiamataDateLavorazioneDataLimitePrimaLavorazione"
        objResources.ApplyResources(Me.MenuElementoChiamataDateLavorazioneDataLimitePrimaLavorazione, "MenuElementoChiamataDateLavorazioneDataLimitePrimaLavorazione")
        '
        'MenuElementoChiamataDateLavorazioneDataPrimaLavorazioneStato
        '
        MenuElementoChiamataDateLavorazioneDataPrimaLavorazioneStato.Name = "MenuElementoChiamataDateLavorazioneDataPrimaLavorazioneStato"
        objResources.ApplyResources(Me.MenuElementoChiamataDateLavorazioneDataPrimaLavorazioneStato, "MenuElementoChiamataDateLavorazioneDataPrimaLavorazioneStato")
        '
        'MenuElementoChiamataDateSospensione
        '
        MenuElementoChiamataDateSospensione.DropDownItems.AddRange(New ToolStripItem() {MenuElementoChiamataDateSospensioneDataSospensione})
        MenuElementoChiamataDateSospensione.Name = "MenuElementoChiamataDateSospensione"
        objResources.ApplyResources(Me.MenuElementoChiamataDateSospensione, "MenuElementoChiamataDateSospensione")
        '
        'MenuElementoChiamataDateSospensioneDataSospensione
        '
        MenuElementoChiamataDateSospensioneDataSospensione.Name = "MenuElementoChiamataDateSospensioneDataSospensione"
        objResources.ApplyResources(Me.MenuElementoChiamataDateSospensioneDataSospensione, "MenuElementoChiamataDateSospensioneDataSospensione")
        '
        'MenuElementoChiamataDateChiusura
        '
        MenuElementoChiamataDateChiusura.DropDownItems.AddRange(New ToolStripItem() {MenuElementoChiamataDateChiusuraDataChiusura, MenuElementoChiamataDateChiusuraDataLimiteChiusura, MenuElementoChiamataDateChiusuraDataChiusuraStato})
        MenuElementoChiamataDateChiusura.Name = "MenuElementoChiamataDateChiusura"
        objResources.ApplyResources(Me.MenuElementoChiamataDateChiusura, "MenuElementoChiamataDateChiusura")
        '
        'MenuElementoChiamataDateChiusuraDataChiusura
        '
        MenuElementoChiamataDateChiusuraDataChiusura.Name = "MenuElementoChiamataDateChiusuraDataChiusura"
        objResources.ApplyResources(Me.MenuElementoChiamataDateChiusuraDataChiusura, "MenuElementoChiamataDateChiusuraDataChiusura")
        '
        'MenuElementoChiamataDateChiusuraDataLimiteChiusura
        '
        MenuElementoChiamataDateChiusuraDataLimiteChiusura.Name = "MenuElementoChiamataDateChiusuraDataLimiteChiusura"
        objResources.ApplyResources(Me.MenuElementoChiamataDateChiusuraDataLimiteChiusura, "MenuElementoChiamataDateChiusuraDataLimiteChiusura")
        '
        'MenuElementoChiamataDateChiusuraDataChiusuraStato
        '
        MenuElementoChiamataDateChiusuraDataChiusuraStato.Name = "MenuElementoChiamataDateChiusuraDataChiusuraStato"
        objResources.ApplyResources(Me.MenuElementoChiamataDateChiusuraDataChiusuraStato, "MenuElementoChiamataDateChiusuraDataChiusuraStato")
        '
        'MenuElementoChiamataDateValutazione
        '
        MenuElementoChiamataDateValutazione.DropDownItems.AddRange(New ToolStripItem() {MenuElementoChiamataDateValutazioneDataValutazione})
        MenuElementoChiamataDateValutazione.Name = "MenuElementoChiamataDateValutazione"
        objResources.ApplyResources(Me.MenuElementoChiamataDateValutazione, "MenuElementoChiamataDateValutazione")
        '
        'MenuElementoChiamataDateValutazioneDataValutazione
        '
        MenuElementoChiamataDateValutazioneDataValutazione.Name = "MenuElementoChiamataDateValutazioneDataValutazione"
        objResources.ApplyResources(Me.MenuElementoChiamataDateValutazioneDataValutazione, "MenuElementoChiamataDateValutazioneDataValutazione")
        '
        'MenuElementoChiamataContattoChiamata
        '
        MenuElementoChiamataContattoChiamata.DropDownItems.AddRange(New ToolStripItem() {MenuElementoChiamataContattoChiamataPrefisso, MenuElementoChiamataContattoChiamataDescrizione, MenuElementoChiamataContattoChiamataRuolo, MenuElementoChiamataContattoChiamataImmagine, MenuElementoChiamataContattoChiamataTipo, MenuElementoChiamataContattoChiamataIcona, MenuElementoChiamataContattoChiamataUtenteAssociato, MenuElementoChiamataContattoChiamataTelefono, MenuElementoChiamataContattoChiamataTelefono2, MenuElementoChiamataContattoChiamataTelefonoMobile, MenuElementoChiamataContattoChiamataTelefonoFax, MenuElementoChiamataContattoChiamataTelefonoAbitazione, MenuElementoChiamataContattoChiamataTelefonoAbitazione2, MenuElementoChiamataContattoChiamataeMail, MenuElementoChiamataContattoChiamataSeparatore1, MenuElementoChiamataContattoChiamataDipartimento, MenuElementoChiamataContattoChiamataMatricolaAziendale, MenuElementoChiamataContattoChiamataSeparatore2, MenuElementoChiamataContattoChiamataNote, MenuElementoChiamataContattoChiamataListaOggetti, MenuElementoChiamataContattoChiamataFlag, MenuElementoChiamataContattoChiamataCentriDiCosto, MenuElementoChiamataContattoChiamataSeparatore3, MenuElementoChiamataContattoChiamataPosizione})
        MenuElementoChiamataContattoChiamata.Name = "MenuElementoChiamataContattoChiamata"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamata, "MenuElementoChiamataContattoChiamata")
        '
        'MenuElementoChiamataContattoChiamataPrefisso
        '
        MenuElementoChiamataContattoChiamataPrefisso.Name = "MenuElementoChiamataContattoChiamataPrefisso"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataPrefisso, "MenuElementoChiamataContattoChiamataPrefisso")
        '
        'MenuElementoChiamataContattoChiamataDescrizione
        '
        MenuElementoChiamataContattoChiamataDescrizione.Name = "MenuElementoChiamataContattoChiamataDescrizione"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataDescrizione, "MenuElementoChiamataContattoChiamataDescrizione")
        '
        'MenuElementoChiamataContattoChiamataRuolo
        '
        MenuElementoChiamataContattoChiamataRuolo.Name = "MenuElementoChiamataContattoChiamataRuolo"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataRuolo, "MenuElementoChiamataContattoChiamataRuolo")
        '
        'MenuElementoChiamataContattoChiamataImmagine
        '
        MenuElementoChiamataContattoChiamataImmagine.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        MenuElementoChiamataContattoChiamataImmagine.Name = "MenuElementoChiamataContattoChiamataImmagine"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataImmagine, "MenuElementoChiamataContattoChiamataImmagine")
        '
        'MenuElementoChiamataContattoChiamataTipo
        '
        MenuElementoChiamataContattoChiamataTipo.Name = "MenuElementoChiamataContattoChiamataTipo"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataTipo, "MenuElementoChiamataContattoChiamataTipo")
        '
        'MenuElementoChiamataContattoChiamataIcona
        '
        MenuElementoChiamataContattoChiamataIcona.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_POSTAZIONE
        MenuElementoChiamataContattoChiamataIcona.Name = "MenuElementoChiamataContattoChiamataIcona"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataIcona, "MenuElementoChiamataContattoChiamataIcona")
        '
        'MenuElementoChiamataContattoChiamataUtenteAssociato
        '
        MenuElementoChiamataContattoChiamataUtenteAssociato.Name = "MenuElementoChiamataContattoChiamataUtenteAssociato"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataUtenteAssociato, "MenuElementoChiamataContattoChiamataUtenteAssociato")
        '
        'MenuElementoChiamataContattoChiamataTelefono
        '
        MenuElementoChiamataContattoChiamataTelefono.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_TELEFONO
        MenuElementoChiamataContattoChiamataTelefono.Name = "MenuElementoChiamataContattoChiamataTelefono"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataTelefono, "MenuElementoChiamataContattoChiamataTelefono")
        '
        'MenuElementoChiamataContattoChiamataTelefono2
        '
        MenuElementoChiamataContattoChiamataTelefono2.Name = "MenuElementoChiamataContattoChiamataTelefono2"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataTelefono2, "MenuElementoChiamataContattoChiamataTelefono2")
        '
        'MenuElementoChiamataContattoChiamataTelefonoMobile
        '
        MenuElementoChiamataContattoChiamataTelefonoMobile.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_SMARTPHONE
        MenuElementoChiamataContattoChiamataTelefonoMobile.Name = "MenuElementoChiamataContattoChiamataTelefonoMobile"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataTelefonoMobile, "MenuElementoChiamataContattoChiamataTelefonoMobile")
        '
        'MenuElementoChiamataContattoChiamataTelefonoFax
        '
        MenuElementoChiamataContattoChiamataTelefonoFax.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_FAX
        MenuElementoChiamataContattoChiamataTelefonoFax.Name = "MenuElementoChiamataContattoChiamataTelefonoFax"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataTelefonoFax, "MenuElementoChiamataContattoChiamataTelefonoFax")
        '
        'MenuElementoChiamataContattoChiamataTelefonoAbitazione
        '
        MenuElementoChiamataContattoChiamataTelefonoAbitazione.Name = "MenuElementoChiamataContattoChiamataTelefonoAbitazione"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataTelefonoAbitazione, "MenuElementoChiamataContattoChiamataTelefonoAbitazione")
        '
        'MenuElementoChiamataContattoChiamataTelefonoAbitazione2
        '
        MenuElementoChiamataContattoChiamataTelefonoAbitazione2.Name = "MenuElementoChiamataContattoChiamataTelefonoAbitazione2"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataTelefonoAbitazione2, "MenuElementoChiamataContattoChiamataTelefonoAbitazione2")
        '
        'MenuElementoChiamataContattoChiamataeMail
        '
        MenuElementoChiamataContattoChiamataeMail.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_EMAIL
        MenuElementoChiamataContattoChiamataeMail.Name = "MenuElementoChiamataContattoChiamataeMail"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataeMail, "MenuElementoChiamataContattoChiamataeMail")
        '
        'MenuElementoChiamataContattoChiamataSeparatore1
        '
        MenuElementoChiamataContattoChiamataSeparatore1.Name = "MenuElementoChiamataContattoChiamataSeparatore1"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataSeparatore1, "MenuElementoChiamataContattoChiamataSeparatore1")
        '
        'MenuElementoChiamataContattoChiamataDipartimento
        '
        MenuElementoChiamataContattoChiamataDipartimento.Name = "MenuElementoChiamataContattoChiamataDipartimento"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataDipartimento, "MenuElementoChiamataContattoChiamataDipartimento")
        '
        'MenuElementoChiamataContattoChiamataMatricolaAziendale
        '
        MenuElementoChiamataContattoChiamataMatricolaAziendale.Name = "MenuElementoChiamataContattoChiamataMatricolaAziendale"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataMatricolaAziendale, "MenuElementoChiamataContattoChiamataMatricolaAziendale")
        '
        'MenuElementoChiamataContattoChiamataSeparatore2
        '
        MenuElementoChiamataContattoChiamataSeparatore2.Name = "MenuElementoChiamataContattoChiamataSeparatore2"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataSeparatore2, "MenuElementoChiamataContattoChiamataSeparatore2")
        '
        'MenuElementoChiamataContattoChiamataNote
        '
        MenuElementoChiamataContattoChiamataNote.Name = "MenuElementoChiamataContattoChiamataNote"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataNote, "MenuElementoChiamataContattoChiamataNote")
        '
        'MenuElementoChiamataContattoChiamataListaOggetti
        '
        MenuElementoChiamataContattoChiamataListaOggetti.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_TABELLA
        MenuElementoChiamataContattoChiamataListaOggetti.Name = "MenuElementoChiamataContattoChiamataListaOggetti"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataListaOggetti, "MenuElementoChiamataContattoChiamataListaOggetti")
        '
        'MenuElementoChiamataContattoChiamataFlag
        '
        MenuElementoChiamataContattoChiamataFlag.DropDownItems.AddRange(New ToolStripItem() {MenuElementoChiamataContattoChiamataFlagFlag1, MenuElementoChiamataContattoChiamataFlagFlag2, MenuElementoChiamataContattoChiamataFlagFlag3})
        MenuElementoChiamataContattoChiamataFlag.Name = "MenuElementoChiamataContattoChiamataFlag"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataFlag, "MenuElementoChiamataContattoChiamataFlag")
        '
        'MenuElementoChiamataContattoChiamataFlagFlag1
        '
        MenuElementoChiamataContattoChiamataFlagFlag1.DropDownItems.AddRange(New ToolStripItem() {MenuElementoChiamataContattoChiamataFlagFlag1Descrizione, MenuElementoChiamataContattoChiamataFlagFlag1Note})
        MenuElementoChiamataContattoChiamataFlagFlag1.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_FLAG
        MenuElementoChiamataContattoChiamataFlagFlag1.Name = "MenuElementoChiamataContattoChiamataFlagFlag1"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataFlagFlag1, "MenuElementoChiamataContattoChiamataFlagFlag1")
        '
        'MenuElementoChiamataContattoChiamataFlagFlag1Descrizione
        '
        MenuElementoChiamataContattoChiamataFlagFlag1Descrizione.Name = "MenuElementoChiamataContattoChiamataFlagFlag1Descrizione"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataFlagFlag1Descrizione, "MenuElementoChiamataContattoChiamataFlagFlag1Descrizione")
        '
        'MenuElementoChiamataContattoChiamataFlagFlag1Note
        '
        MenuElementoChiamataContattoChiamataFlagFlag1Note.Name = "MenuElementoChiamataContattoChiamataFlagFlag1Note"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataFlagFlag1Note, "MenuElementoChiamataContattoChiamataFlagFlag1Note")
        '
        'MenuElementoChiamataContattoChiamataFlagFlag2
        '
        MenuElementoChiamataContattoChiamataFlagFlag2.DropDownItems.AddRange(New ToolStripItem() {MenuElementoChiamataContattoChiamataFlagFlag2Descrizione, MenuElementoChiamataContattoChiamataFlagFlag2Note})
        MenuElementoChiamataContattoChiamataFlagFlag2.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_FLAG
        MenuElementoChiamataContattoChiamataFlagFlag2.Name = "MenuElementoChiamataContattoChiamataFlagFlag2"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataFlagFlag2, "MenuElementoChiamataContattoChiamataFlagFlag2")
        '
        'MenuElementoChiamataContattoChiamataFlagFlag2Descrizione
        '
        MenuElementoChiamataContattoChiamataFlagFlag2Descrizione.Name = "MenuElementoChiamataContattoChiamataFlagFlag2Descrizione"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataFlagFlag2Descrizione, "MenuElementoChiamataContattoChiamataFlagFlag2Descrizione")
        '
        'MenuElementoChiamataContattoChiamataFlagFlag2Note
        '
        MenuElementoChiamataContattoChiamataFlagFlag2Note.Name = "MenuElementoChiamataContattoChiamataFlagFlag2Note"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataFlagFlag2Note, "MenuElementoChiamataContattoChiamataFlagFlag2Note")
        '
        'MenuElementoChiamataContattoChiamataFlagFlag3
        '
        MenuElementoChiamataContattoChiamataFlagFlag3.DropDownItems.AddRange(New ToolStripItem() {MenuElementoChiamataContattoChiamataFlagFlag3Descrizione, MenuElementoChiamataContattoChiamataFlagFlag3Note})
        MenuElementoChiamataContattoChiamataFlagFlag3.Image = Global.LanleRix.ModuliStampa.My.Resources.Resources.ICONA_MENU_FLAG
        MenuElementoChiamataContattoChiamataFlagFlag3.Name = "MenuElementoChiamataContattoChiamataFlagFlag3"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataFlagFlag3, "MenuElementoChiamataContattoChiamataFlagFlag3")
        '
        'MenuElementoChiamataContattoChiamataFlagFlag3Descrizione
        '
        MenuElementoChiamataContattoChiamataFlagFlag3Descrizione.Name = "MenuElementoChiamataContattoChiamataFlagFlag3Descrizione"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataFlagFlag3Descrizione, "MenuElementoChiamataContattoChiamataFlagFlag3Descrizione")
        '
        'MenuElementoChiamataContattoChiamataFlagFlag3Note
        '
        MenuElementoChiamataContattoChiamataFlagFlag3Note.Name = "MenuElementoChiamataContattoChiamataFlagFlag3Note"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataFlagFlag3Note, "MenuElementoChiamataContattoChiamataFlagFlag3Note")
        '
        'MenuElementoChiamataContattoChiamataCentriDiCosto
        '
        MenuElementoChiamataContattoChiamataCentriDiCosto.DropDownItems.AddRange(New ToolStripItem() {MenuElementoChiamataContattoChiamataCentriDiCostoPrimoLivello, MenuElementoChiamataContattoChiamataCentriDiCostoSecondoLivello, MenuElementoChiamataContattoChiamataCentriDiCostoTerzoLivello})
        MenuElementoChiamataContattoChiamataCentriDiCosto.Name = "MenuElementoChiamataContattoChiamataCentriDiCosto"
        objResources.ApplyResources(Me.MenuElementoChiamataContattoChiamataCentriDiCosto, "MenuElementoChiamataContattoChiamataCentriDiCosto")

    End Sub

#End Region

#End Region

End Class
