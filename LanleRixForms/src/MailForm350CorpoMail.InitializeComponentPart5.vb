Partial Public Class MailForm350CorpoMail
    Inherits UserControl

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()

        MenuElementoTicketUltimaCondivisione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuElementoTicketUltimaCondivisioneCreazione, ToolStripMenuItem15, MenuElementoTicketUltimaCondivisionePrefisso, MenuElementoTicketUltimaCondivisioneIcona, MenuElementoTicketUltimaCondivisioneDescrizione, MenuElementoTicketUltimaCondivisioneImmagineUtente, MenuElementoTicketUltimaCondivisioneTipo, MenuElementoTicketUltimaCondivisioneUtenteAssociato, MenuElementoTicketUltimaCondivisioneTelefoni, MenuElementoTicketUltimaCondivisioneEMail, MenuElementoTicketUltimaCondivisioneDipartimento, MenuElementoTicketUltimaCondivisioneMatricolaAziendale, MenuElementoTicketUltimaCondivisioneNote, MenuElementoTicketUltimaCondivisioneCentriDiCosto, MenuElementoTicketUltimaCondivisioneFlag, ToolStripMenuItem9, MenuElementoTicketUltimaCondivisionePosizione, ToolStripMenuItem16})
        MenuElementoTicketUltimaCondivisione.Name = "MenuElementoTicketUltimaCondivisione"
        MenuElementoTicketUltimaCondivisione.Size = New System.Drawing.Size(205, 22)
        MenuElementoTicketUltimaCondivisione.Text = "Condivisioni"
        '
        'MenuElementoTicketUltimaCondivisioneCreazione
        '
        MenuElementoTicketUltimaCondivisioneCreazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuElementoTicketUltimaCondivisioneCreazioneLogin, MenuElementoTicketUltimaCondivisioneCreazioneImmagine, MenuElementoTicketUltimaCondivisioneCreazioneDescrizione})
        MenuElementoTicketUltimaCondivisioneCreazione.Name = "MenuElementoTicketUltimaCondivisioneCreazione"
        MenuElementoTicketUltimaCondivisioneCreazione.Size = New System.Drawing.Size(196, 22)
        MenuElementoTicketUltimaCondivisioneCreazione.Text = "Creazione condivisione"
        '
        'MenuElementoTicketUltimaCondivisioneCreazioneLogin
        '
        MenuElementoTicketUltimaCondivisioneCreazioneLogin.Name = "MenuElementoTicketUltimaCondivisioneCreazioneLogin"
        MenuElementoTicketUltimaCondivisioneCreazioneLogin.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketUltimaCondivisioneCreazioneLogin.Text = "Operatore (login)"
        '
        'MenuElementoTicketUltimaCondivisioneCreazioneImmagine
        '
        MenuElementoTicketUltimaCondivisioneCreazioneImmagine.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        MenuElementoTicketUltimaCondivisioneCreazioneImmagine.Name = "MenuElementoTicketUltimaCondivisioneCreazioneImmagine"
        MenuElementoTicketUltimaCondivisioneCreazioneImmagine.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketUltimaCondivisioneCreazioneImmagine.Text = "Operatore (immagine)"
        '
        'MenuElementoTicketUltimaCondivisioneCreazioneDescrizione
        '
        MenuElementoTicketUltimaCondivisioneCreazioneDescrizione.Name = "MenuElementoTicketUltimaCondivisioneCreazioneDescrizione"
        MenuElementoTicketUltimaCondivisioneCreazioneDescrizione.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketUltimaCondivisioneCreazioneDescrizione.Text = "Operatore (descrizione)"
        '
        'ToolStripMenuItem15
        '
        ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        ToolStripMenuItem15.Size = New System.Drawing.Size(193, 6)
        '
        'MenuElementoTicketUltimaCondivisionePrefisso
        '
        MenuElementoTicketUltimaCondivisionePrefisso.Name = "MenuElementoTicketUltimaCondivisionePrefisso"
        MenuElementoTicketUltimaCondivisionePrefisso.Size = New System.Drawing.Size(196, 22)
        MenuElementoTicketUltimaCondivisionePrefisso.Text = "Prefisso"
        '
        'MenuElementoTicketUltimaCondivisioneDescrizione
        '
        MenuElementoTicketUltimaCondivisioneDescrizione.Name = "MenuElementoTicketUltimaCondivisioneDescrizione"
        MenuElementoTicketUltimaCondivisioneDescrizione.Size = New System.Drawing.Size(196, 22)
        MenuElementoTicketUltimaCondivisioneDescrizione.Text = "Descrizione"
        '
        'MenuElementoTicketUltimaCondivisioneImmagineUtente
        '
        MenuElementoTicketUltimaCondivisioneImmagineUtente.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        MenuElementoTicketUltimaCondivisioneImmagineUtente.Name = "MenuElementoTicketUltimaCondivisioneImmagineUtente"
        MenuElementoTicketUltimaCondivisioneImmagineUtente.Size = New System.Drawing.Size(196, 22)
        MenuElementoTicketUltimaCondivisioneImmagineUtente.Text = "Immagine utente"
        '
        'MenuElementoTicketUltimaCondivisioneTipo
        '
        MenuElementoTicketUltimaCondivisioneTipo.Name = "MenuElementoTicketUltimaCondivisioneTipo"
        MenuElementoTicketUltimaCondivisioneTipo.Size = New System.Drawing.Size(196, 22)
        MenuElementoTicketUltimaCondivisioneTipo.Text = "Tipo"
        '
        'MenuElementoTicketUltimaCondivisioneUtenteAssociato
        '
        MenuElementoTicketUltimaCondivisioneUtenteAssociato.Name = "MenuElementoTicketUltimaCondivisioneUtenteAssociato"
        MenuElementoTicketUltimaCondivisioneUtenteAssociato.Size = New System.Drawing.Size(196, 22)
        MenuElementoTicketUltimaCondivisioneUtenteAssociato.Text = "Utente associato"
        '
        'MenuElementoTicketUltimaCondivisioneTelefoni
        '
        MenuElementoTicketUltimaCondivisioneTelefoni.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuElementoTicketUltimaCondivisioneTelefoniTelefono, MenuElementoTicketUltimaCondivisioneTelefoniTelefono2, MenuElementoTicketUltimaCondivisioneTelefoniTelefonoMobile, MenuElementoTicketUltimaCondivisioneTelefoniTelefonoFax, MenuElementoTicketUltimaCondivisioneTelefoniTelefonoAbitazione, MenuElementoTicketUltimaCondivisioneTelefoniTelefonoAbitazione2})
        MenuElementoTicketUltimaCondivisioneTelefoni.Name = "MenuElementoTicketUltimaCondivisioneTelefoni"
        MenuElementoTicketUltimaCondivisioneTelefoni.Size = New System.Drawing.Size(196, 22)
        MenuElementoTicketUltimaCondivisioneTelefoni.Text = "Telefoni"
        '
        'MenuElementoTicketUltimaCondivisioneTelefoniTelefono
        '
        MenuElementoTicketUltimaCondivisioneTelefoniTelefono.Name = "MenuElementoTicketUltimaCondivisioneTelefoniTelefono"
        MenuElementoTicketUltimaCondivisioneTelefoniTelefono.Size = New System.Drawing.Size(194, 22)
        MenuElementoTicketUltimaCondivisioneTelefoniTelefono.Text = "Telefono"
        '
        'MenuElementoTicketUltimaCondivisioneTelefoniTelefono2
        '
        MenuElementoTicketUltimaCondivisioneTelefoniTelefono2.Name = "MenuElementoTicketUltimaCondivisioneTelefoniTelefono2"
        MenuElementoTicketUltimaCondivisioneTelefoniTelefono2.Size = New System.Drawing.Size(194, 22)
        MenuElementoTicketUltimaCondivisioneTelefoniTelefono2.Text = "Telefono (2)"
        '
        'MenuElementoTicketUltimaCondivisioneTelefoniTelefonoMobile
        '
        MenuElementoTicketUltimaCondivisioneTelefoniTelefonoMobile.Name = "MenuElementoTicketUltimaCondivisioneTelefoniTelefonoMobile"
        MenuElementoTicketUltimaCondivisioneTelefoniTelefonoMobile.Size = New System.Drawing.Size(194, 22)
        MenuElementoTicketUltimaCondivisioneTelefoniTelefonoMobile.Text = "Mobile"
        '
        'MenuElementoTicketUltimaCondivisioneTelefoniTelefonoFax
        '
        MenuElementoTicketUltimaCondivisioneTelefoniTelefonoFax.Name = "MenuElementoTicketUltimaCondivisioneTelefoniTelefonoFax"
        MenuElementoTicketUltimaCondivisioneTelefoniTelefonoFax.Size = New System.Drawing.Size(194, 22)
        MenuElementoTicketUltimaCondivisioneTelefoniTelefonoFax.Text = "Fax"
        '
        'MenuElementoTicketUltimaCondivisioneTelefoniTelefonoAbitazione
        '
        MenuElementoTicketUltimaCondivisioneTelefoniTelefonoAbitazione.Name = "MenuElementoTicketUltimaCondivisioneTelefoniTelefonoAbitazione"
        MenuElementoTicketUltimaCondivisioneTelefoniTelefonoAbitazione.Size = New System.Drawing.Size(194, 22)
        MenuElementoTicketUltimaCondivisioneTelefoniTelefonoAbitazione.Text = "Telefono abitazione"
        '
        'MenuElementoTicketUltimaCondivisioneTelefoniTelefonoAbitazione2
        '
        MenuElementoTicketUltimaCondivisioneTelefoniTelefonoAbitazione2.Name = "MenuElementoTicketUltimaCondivisioneTelefoniTelefonoAbitazione2"
        MenuElementoTicketUltimaCondivisioneTelefoniTelefonoAbitazione2.Size = New System.Drawing.Size(194, 22)
        MenuElementoTicketUltimaCondivisioneTelefoniTelefonoAbitazione2.Text = "Telefono abitazione (2)"
        '
        'MenuElementoTicketUltimaCondivisioneEMail
        '
        MenuElementoTicketUltimaCondivisioneEMail.Name = "MenuElementoTicketUltimaCondivisioneEMail"
        MenuElementoTicketUltimaCondivisioneEMail.Size = New System.Drawing.Size(196, 22)
        MenuElementoTicketUltimaCondivisioneEMail.Text = "eMail"
        '
        'MenuElementoTicketUltimaCondivisioneDipartimento
        '
        MenuElementoTicketUltimaCondivisioneDipartimento.Name = "MenuElementoTicketUltimaCondivisioneDipartimento"
        MenuElementoTicketUltimaCondivisioneDipartimento.Size = New System.Drawing.Size(196, 22)
        MenuElementoTicketUltimaCondivisioneDipartimento.Text = "Dipartimento"
        '
        'MenuElementoTicketUltimaCondivisioneMatricolaAziendale
        '
        MenuElementoTicketUltimaCondivisioneMatricolaAziendale.Name = "MenuElementoTicketUltimaCondivisioneMatricolaAziendale"
        MenuElementoTicketUltimaCondivisioneMatricolaAziendale.Size = New System.Drawing.Size(196, 22)
        MenuElementoTicketUltimaCondivisioneMatricolaAziendale.Text = "Matricola aziendale"
        '
        'MenuElementoTicketUltimaCondivisioneNote
        '
        MenuElementoTicketUltimaCondivisioneNote.Name = "MenuElementoTicketUltimaCondivisioneNote"
        MenuElementoTicketUltimaCondivisioneNote.Size = New System.Drawing.Size(196, 22)
        MenuElementoTicketUltimaCondivisioneNote.Text = "Note"
        '
        'MenuElementoTicketUltimaCondivisioneCentriDiCosto
        '
        MenuElementoTicketUltimaCondivisioneCentriDiCosto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto1, MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto2, MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto3})
        MenuElementoTicketUltimaCondivisioneCentriDiCosto.Name = "MenuElementoTicketUltimaCondivisioneCentriDiCosto"
        MenuElementoTicketUltimaCondivisioneCentriDiCosto.Size = New System.Drawing.Size(196, 22)
        MenuElementoTicketUltimaCondivisioneCentriDiCosto.Text = "Centri di costo"
        '
        'MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto1
        '
        MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto1.Name = "MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto1"
        MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto1.Size = New System.Drawing.Size(211, 22)
        MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto1.Text = "Centro di costo (1° livello)"
        '
        'MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto2
        '
        MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto2.Name = "MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto2"
        MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto2.Size = New System.Drawing.Size(211, 22)
        MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto2.Text = "Centro di costo (2° livello)"
        '
        'MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto3
        '
        MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto3.Name = "MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto3"
        MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto3.Size = New System.Drawing.Size(211, 22)
        MenuElementoTicketUltimaCondivisioneCentriDiCostoCentroDiCosto3.Text = "Centro di costo (3° livello)"
        '
        'MenuElementoTicketUltimaCondivisioneFlag
        '
        MenuElementoTicketUltimaCondivisioneFlag.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuElementoTicketUltimaCondivisioneFlagFlag1, MenuElementoTicketUltimaCondivisioneFlagFlag2, MenuElementoTicketUltimaCondivisioneFlagFlag3})
        MenuElementoTicketUltimaCondivisioneFlag.Name = "MenuElementoTicketUltimaCondivisioneFlag"
        MenuElementoTicketUltimaCondivisioneFlag.Size = New System.Drawing.Size(196, 22)
        MenuElementoTicketUltimaCondivisioneFlag.Text = "Flag"
        '
        'MenuElementoTicketUltimaCondivisioneFlagFlag1
        '
        MenuElementoTicketUltimaCondivisioneFlagFlag1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuElementoTicketUltimaCondivisioneFlagFlag1Descrizione, MenuElementoTicketUltimaCondivisioneFlagFlag1Note})
        MenuElementoTicketUltimaCondivisioneFlagFlag1.Name = "MenuElementoTicketUltimaCondivisioneFlagFlag1"
        MenuElementoTicketUltimaCondivisioneFlagFlag1.Size = New System.Drawing.Size(102, 22)
        MenuElementoTicketUltimaCondivisioneFlagFlag1.Text = "Flag1"
        '
        'MenuElementoTicketUltimaCondivisioneFlagFlag1Descrizione
        '
        MenuElementoTicketUltimaCondivisioneFlagFlag1Descrizione.Name = "MenuElementoTicketUltimaCondivisioneFlagFlag1Descrizione"
        MenuElementoTicketUltimaCondivisioneFlagFlag1Descrizione.Size = New System.Drawing.Size(134, 22)
        MenuElementoTicketUltimaCondivisioneFlagFlag1Descrizione.Text = "Descrizione"
        '
        'MenuElementoTicketUltimaCondivisioneFlagFlag1Note
        '
        MenuElementoTicketUltimaCondivisioneFlagFlag1Note.Name = "MenuElementoTicketUltimaCondivisioneFlagFlag1Note"
        MenuElementoTicketUltimaCondivisioneFlagFlag1Note.Size = New System.Drawing.Size(134, 22)
        MenuElementoTicketUltimaCondivisioneFlagFlag1Note.Text = "Note"
        '
        'MenuElementoTicketUltimaCondivisioneFlagFlag2
        '
        MenuElementoTicketUltimaCondivisioneFlagFlag2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuElementoTicketUltimaCondivisioneFlagFlag2Descrizione, MenuElementoTicketUltimaCondivisioneFlagFlag2Note})
        MenuElementoTicketUltimaCondivisioneFlagFlag2.Name = "MenuElementoTicketUltimaCondivisioneFlagFlag2"
        MenuElementoTicketUltimaCondivisioneFlagFlag2.Size = New System.Drawing.Size(102, 22)
        MenuElementoTicketUltimaCondivisioneFlagFlag2.Text = "Flag2"
        '
        'MenuElementoTicketUltimaCondivisioneFlagFlag2Descrizione
        '
        MenuElementoTicketUltimaCondivisioneFlagFlag2Descrizione.Name = "MenuElementoTicketUltimaCondivisioneFlagFlag2Descrizione"
        MenuElementoTicketUltimaCondivisioneFlagFlag2Descrizione.Size = New System.Drawing.Size(134, 22)
        MenuElementoTicketUltimaCondivisioneFlagFlag2Descrizione.Text = "Descrizione"
        '
        'MenuElementoTicketUltimaCondivisioneFlagFlag2Note
        '
        MenuElementoTicketUltimaCondivisioneFlagFlag2Note.Name = "MenuElementoTicketUltimaCondivisioneFlagFlag2Note"
        MenuElementoTicketUltimaCondivisioneFlagFlag2Note.Size = New System.Drawing.Size(134, 22)
        MenuElementoTicketUltimaCondivisioneFlagFlag2Note.Text = "Note"
        '
        'MenuElementoTicketUltimaCondivisioneFlagFlag3
        '
        MenuElementoTicketUltimaCondivisioneFlagFlag3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuElementoTicketUltimaCondivisioneFlagFlag3Descrizione, MenuElementoTicketUltimaCondivisioneFlagFlag3Note})
        MenuElementoTicketUltimaCondivisioneFlagFlag3.Name = "MenuElementoTicketUltimaCondivisioneFlagFlag3"
        MenuElementoTicketUltimaCondivisioneFlagFlag3.Size = New System.Drawing.Size(102, 22)
        MenuElementoTicketUltimaCondivisioneFlagFlag3.Text = "Flag3"
        '
        'MenuElementoTicketUltimaCondivisioneFlagFlag3Descrizione
        '
        MenuElementoTicketUltimaCondivisioneFlagFlag3Descrizione.Name = "MenuElementoTicketUltimaCondivisioneFlagFlag3Descrizione"
        MenuElementoTicketUltimaCondivisioneFlagFlag3Descrizione.Size = New System.Drawing.Size(134, 22)
        MenuElementoTicketUltimaCondivisioneFlagFlag3Descrizione.Text = "Descrizione"
        '
        'MenuElementoTicketUltimaCondivisioneFlagFlag3Note
        '
        MenuElementoTicketUltimaCondivisioneFlagFlag3Note.Name = "MenuElementoTicketUltimaCondivisioneFlagFlag3Note"
        MenuElementoTicketUltimaCondivisioneFlagFlag3Note.Size = New System.Drawing.Size(134, 22)
        MenuElementoTicketUltimaCondivisioneFlagFlag3Note.Text = "Note"
        '
        'ToolStripMenuItem9
        '
        ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        ToolStripMenuItem9.Size = New System.Drawing.Size(193, 6)
        '
        'MenuElementoTicketUltimaCondivisionePosizione
        '
        MenuElementoTicketUltimaCondivisionePosizione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuElementoTicketUltimaCondivisionePosizioneDescrizioneArea, MenuElementoTicketUltimaCondivisionePosizioneDescrizioneSito, MenuElementoTicketUltimaCondivisionePosizioneDescrizioneBuilding, MenuElementoTicketUltimaCondivisionePosizioneDescrizionePiano, MenuElementoTicketUltimaCondivisionePosizioneDescrizioneRoom})
        MenuElementoTicketUltimaCondivisionePosizione.Name = "MenuElementoTicketUltimaCondivisionePosizione"
        MenuElementoTicketUltimaCondivisionePosizione.Size = New System.Drawing.Size(196, 22)
        MenuElementoTicketUltimaCondivisionePosizione.Text = "Posizione"
        '
        'MenuElementoTicketUltimaCondivisionePosizioneDescrizioneArea
        '
        MenuElementoTicketUltimaCondivisionePosizioneDescrizioneArea.Name = "MenuElementoTicketUltimaCondivisionePosizioneDescrizioneArea"
        MenuElementoTicketUltimaCondivisionePosizioneDescrizioneArea.Size = New System.Drawing.Size(118, 22)
        MenuElementoTicketUltimaCondivisionePosizioneDescrizioneArea.Text = "Area"
        '
        'MenuElementoTicketUltimaCondivisionePosizioneDescrizioneSito
        '
        MenuElementoTicketUltimaCondivisionePosizioneDescrizioneSito.Name = "MenuElementoTicketUltimaCondivisionePosizioneDescrizioneSito"
        MenuElementoTicketUltimaCondivisionePosizioneDescrizioneSito.Size = New System.Drawing.Size(118, 22)
        MenuElementoTicketUltimaCondivisionePosizioneDescrizioneSito.Text = "Sito"
        '
        'MenuElementoTicketUltimaCondivisionePosizioneDescrizioneBuilding
        '
        MenuElementoTicketUltimaCondivisionePosizioneDescrizioneBuilding.Name = "MenuElementoTicketUltimaCondivisionePosizioneDescrizioneBuilding"
        MenuElementoTicketUltimaCondivisionePosizioneDescrizioneBuilding.Size = New System.Drawing.Size(118, 22)
        MenuElementoTicketUltimaCondivisionePosizioneDescrizioneBuilding.Text = "Building"
        '
        'MenuElementoTicketUltimaCondivisionePosizioneDescrizionePiano
        '
        MenuElementoTicketUltimaCondivisionePosizioneDescrizionePiano.Name = "MenuElementoTicketUltimaCondivisionePosizioneDescrizionePiano"
        MenuElementoTicketUltimaCondivisionePosizioneDescrizionePiano.Size = New System.Drawing.Size(118, 22)
        MenuElementoTicketUltimaCondivisionePosizioneDescrizionePiano.Text = "Piano"
        '
        'MenuElementoTicketUltimaCondivisionePosizioneDescrizioneRoom
        '
        MenuElementoTicketUltimaCondivisionePosizioneDescrizioneRoom.Name = "MenuElementoTicketUltimaCondivisionePosizioneDescrizioneRoom"
        MenuElementoTicketUltimaCondivisionePosizioneDescrizioneRoom.Size = New System.Drawing.Size(118, 22)
        MenuElementoTicketUltimaCondivisionePosizioneDescrizioneRoom.Text = "Room"
        '
        'ToolStripMenuItem16
        '
        ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        ToolStripMenuItem16.Size = New System.Drawing.Size(193, 6)
        '
        'MenuElementoTicketValutazione
        '
        MenuElementoTicketValutazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuElementoTicketValutazioneVoto, MenuElementoTicketValutazioneOperatore, MenuElementoTicketValutazioneNote})
        MenuElementoTicketValutazione.Name = "MenuElementoTicketValutazione"
        MenuElementoTicketValutazione.Size = New System.Drawing.Size(205, 22)
        MenuElementoTicketValutazione.Text = "Valutazione"
        '
        'MenuElementoTicketValutazioneVoto
        '
        MenuElementoTicketValutazioneVoto.Name = "MenuElementoTicketValutazioneVoto"
        MenuElementoTicketValutazioneVoto.Size = New System.Drawing.Size(190, 22)
        MenuElementoTicketValutazioneVoto.Text = "Valutazione"
        '
        'MenuElementoTicketValutazioneOperatore
        '
        MenuElementoTicketValutazioneOperatore.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuElementoTicketValutazioneOperatoreLogin, MenuElementoTicketValutazioneOperatoreImmagine, MenuElementoTicketValutazioneOperatoreDescrizione})
        MenuElementoTicketValutazioneOperatore.Name = "MenuElementoTicketValutazioneOperatore"
        MenuElementoTicketValutazioneOperatore.Size = New System.Drawing.Size(190, 22)
        MenuElementoTicketValutazioneOperatore.Text = "Operatore valutazione"
        '
        'MenuElementoTicketValutazioneOperatoreLogin
        '
        MenuElementoTicketValutazioneOperatoreLogin.Name = "MenuElementoTicketValutazioneOperatoreLogin"
        MenuElementoTicketValutazioneOperatoreLogin.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketValutazioneOperatoreLogin.Text = "Operatore (login)"
        '
        'MenuElementoTicketValutazioneOperatoreImmagine
        '
        MenuElementoTicketValutazioneOperatoreImmagine.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        MenuElementoTicketValutazioneOperatoreImmagine.Name = "MenuElementoTicketValutazioneOperatoreImmagine"
        MenuElementoTicketValutazioneOperatoreImmagine.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketValutazioneOperatoreImmagine.Text = "Operatore (immagine)"
        '
        'MenuElementoTicketValutazioneOperatoreDescrizione
        '
        MenuElementoTicketValutazioneOperatoreDescrizione.Name = "MenuElementoTicketValutazioneOperatoreDescrizione"
        MenuElementoTicketValutazioneOperatoreDescrizione.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketValutazioneOperatoreDescrizione.Text = "Operatore (descrizione)"
        '
        'MenuElementoTicketValutazioneNote
        '
        MenuElementoTicketValutazioneNote.Name = "MenuElementoTicketValutazioneNote"
        MenuElementoTicketValutazioneNote.Size = New System.Drawing.Size(190, 22)
        MenuElementoTicketValutazioneNote.Text = "Note valutazione"
        '
        'MenuElementoTicketAnnullamentoRipristino
        '
        MenuElementoTicketAnnullamentoRipristino.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuElementoTicketAnnullamentoRipristinoAnnullamento, MenuElementoTicketAnnullamentoRipristinoRipristino})
        MenuElementoTicketAnnullamentoRipristino.Name = "MenuElementoTicketAnnullamentoRipristino"
        MenuElementoTicketAnnullamentoRipristino.Size = New System.Drawing.Size(205, 22)
        MenuElementoTicketAnnullamentoRipristino.Text = "Annullamento/Ripristino"
        '
        'MenuElementoTicketAnnullamentoRipristinoAnnullamento
        '
        MenuElementoTicketAnnullamentoRipristinoAnnullamento.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreLogin, MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreImmagine, MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreDescrizione})
        MenuElementoTicketAnnullamentoRipristinoAnnullamento.Name = "MenuElementoTicketAnnullamentoRipristinoAnnullamento"
        MenuElementoTicketAnnullamentoRipristinoAnnullamento.Size = New System.Drawing.Size(152, 22)
        MenuElementoTicketAnnullamentoRipristinoAnnullamento.Text = "Annullamento"
        '
        'MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreLogin
        '
        MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreLogin.Name = "MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreLogin"
        MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreLogin.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreLogin.Text = "Operatore (login)"
        '
        'MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreImmagine
        '
        MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreImmagine.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreImmagine.Name = "MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreImmagine"
        MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreImmagine.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreImmagine.Text = "Operatore (immagine)"
        '
        'MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreDescrizione
        '
        MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreDescrizione.Name = "MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreDescrizione"
        MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreDescrizione.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketAnnullamentoRipristinoAnnullamentoOperatoreDescrizione.Text = "Operatore (descrizione)"
        '
        'MenuElementoTicketAnnullamentoRipristinoRipristino
        '
        MenuElementoTicketAnnullamentoRipristinoRipristino.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreLogin, MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreImmagine, MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreDescrizione})
        MenuElementoTicketAnnullamentoRipristinoRipristino.Name = "MenuElementoTicketAnnullamentoRipristinoRipristino"
        MenuElementoTicketAnnullamentoRipristinoRipristino.Size = New System.Drawing.Size(152, 22)
        MenuElementoTicketAnnullamentoRipristinoRipristino.Text = "Ripristino"
        '
        'MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreLogin
        '
        MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreLogin.Name = "MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreLogin"
        MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreLogin.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreLogin.Text = "Operatore (login)"
        '
        'MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreImmagine
        '
        MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreImmagine.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreImmagine.Name = "MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreImmagine"
        MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreImmagine.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreImmagine.Text = "Operatore (immagine)"
        '
        'MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreDescrizione
        '
        MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreDescrizione.Name = "MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreDescrizione"
        MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreDescrizione.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketAnnullamentoRipristinoRipristinoOperatoreDescrizione.Text = "Operatore (descrizione)"
        '
        'MenuElementoTicketEliminazione
        '
        MenuElementoTicketEliminazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuElementoTicketEliminazioneOperatoreLogin, MenuElementoTicketEliminazioneOperatoreImmagine, MenuElementoTicketEliminazioneOperatoreDescrizione})
        MenuElementoTicketEliminazione.Name = "MenuElementoTicketEliminazione"
        MenuElementoTicketEliminazione.Size = New System.Drawing.Size(205, 22)
        MenuElementoTicketEliminazione.Text = "Eliminazione"
        '
        'MenuElementoTicketEliminazioneOperatoreLogin
        '
        MenuElementoTicketEliminazioneOperatoreLogin.Name = "MenuElementoTicketEliminazioneOperatoreLogin"
        MenuElementoTicketEliminazioneOperatoreLogin.Size = New System.Drawing.Size(201, 22)
        MenuElementoTicketEliminazioneOperatoreLogin.Text = "Operatore (login)"
        '
        'MenuElementoTicketEliminazioneOperatoreImmagine
        '
        MenuElementoTicketEliminazioneOperatoreImmagine.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        MenuElementoTicketEliminazioneOperatoreImmagine.Name = "MenuElementoTicketEliminazioneOperatoreImmagine"
        MenuElementoTicketEliminazioneOperatoreImmagine.Size = New System.Drawing.Size(201, 22)
        MenuElementoTicketEliminazioneOperatoreImmagine.Text = "Operatore (immagine)"
        '
        'MenuElementoTicketEliminazioneOperatoreDescrizione
        '
        MenuElementoTicketEliminazioneOperatoreDescrizione.Name = "MenuElementoTicketEliminazioneOperatoreDescrizione"
        MenuElementoTicketEliminazioneOperatoreDescrizione.Size = New System.Drawing.Size(201, 22)
        MenuElementoTicketEliminazioneOperatoreDescrizione.Text = "Operartore (descrizione)"
        '
        'MenuElementoTicketFlag
        '
        MenuElementoTicketFlag.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuElementoTicketFlagFlag1, MenuElementoTicketFlagFlag2, MenuElementoTicketFlagFlag3})
        MenuElementoTicketFlag.Name = "MenuElementoTicketFlag"
        MenuElementoTicketFlag.Size = New System.Drawing.Size(205, 22)
        MenuElementoTicketFlag.Text = "Flag"
        '
        'MenuElementoTicketFlagFlag1
        '
        MenuElementoTicketFlagFlag1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuElementoTicketFlagFlag1Descrizione, MenuElementoTicketFlagFlag1Note})
        MenuElementoTicketFlagFlag1.Name = "MenuElementoTicketFlagFlag1"
        MenuElementoTicketFlagFlag1.Size = New System.Drawing.Size(102, 22)
        MenuElementoTicketFlagFlag1.Text = "Flag1"
        '
        'MenuElementoTicketFlagFlag1Descrizione
        '
        MenuElementoTicketFlagFlag1Descrizione.Name = "MenuElementoTicketFlagFlag1Descrizione"
        MenuElementoTicketFlagFlag1Descrizione.Size = New System.Drawing.Size(134, 22)
        MenuElementoTicketFlagFlag1Descrizione.Text = "Descrizione"
        '
        'MenuElementoTicketFlagFlag1Note
        '
        MenuElementoTicketFlagFlag1Note.Name = "MenuElementoTicketFlagFlag1Note"
        MenuElementoTicketFlagFlag1Note.Size = New System.Drawing.Size(134, 22)
        MenuElementoTicketFlagFlag1Note.Text = "Note"
        '
        'MenuElementoTicketFlagFlag2
        '
        MenuElementoTicketFlagFlag2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuElementoTicketFlagFlag2Descrizione, MenuElementoTicketFlagFlag2Note})
        MenuElementoTicketFlagFlag2.Name = "MenuElementoTicketFlagFlag2"
        MenuElementoTicketFlagFlag2.Size = New System.Drawing.Size(102, 22)
        MenuElementoTicketFlagFlag2.Text = "Flag2"
        '
        'MenuElementoTicketFlagFlag2Descrizione
        '
        MenuElementoTicketFlagFlag2Descrizione.Name = "MenuElementoTicketFlagFlag2Descrizione"
        MenuElementoTicketFlagFlag2Descrizione.Size = New System.Drawing.Size(134, 22)
        MenuElementoTicketFlagFlag2Descrizione.Text = "Descrizione"
        '
        'MenuElementoTicketFlagFlag2Note
        '
        MenuElementoTicketFlagFlag2Note.Name = "MenuElementoTicketFlagFlag2Note"
        MenuElementoTicketFlagFlag2Note.Size = New System.Drawing.Size(134, 22)
        MenuElementoTicketFlagFlag2Note.Text = "Note"
        '
        'MenuElementoTicketFlagFlag3
        '
        MenuElementoTicketFlagFlag3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuElementoTicketFlagFlag3Descrizione, MenuElementoTicketFlagFlag3Note})
        MenuElementoTicketFlagFlag3.Name = "MenuElementoTicketFlagFlag3"
        MenuElementoTicketFlagFlag3.Size = New System.Drawing.Size(102, 22)
        MenuElementoTicketFlagFlag3.Text = "Flag3"
        '
        'MenuElementoTicketFlagFlag3Descrizione
        '
        MenuElementoTicketFlagFlag3Descrizione.Name = "MenuElementoTicketFlagFlag3Descrizione"
        MenuElementoTicketFlagFlag3Descrizione.Size = New System.Drawing.Size(134, 22)
        MenuElementoTicketFlagFlag3Descrizione.Text = "Descrizione"
        '
        'MenuElementoTicketFlagFlag3Note
        '
        MenuElementoTicketFlagFlag3Note.Name = "MenuElementoTicketFlagFlag3Note"
        MenuElementoTicketFlagFlag3Note.Size = New System.Drawing.Size(134, 22)
        MenuElementoTicketFlagFlag3Note.Text = "Note"
        '
        'MenuElementoTicketNote
        '
        MenuElementoTicketNote.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuElementoTicketNoteUltimaNotaInserita, ToolStripMenuItem14, MenuElementoTicketNoteUltimaNotaInseritaOperatoreLogin, MenuElementoTicketNoteUltimaNotaInseritaOperatoreDescrizione, MenuElementoTicketNoteUltimaNotaInseritaOperatoreImmagine})
        MenuElementoTicketNote.Name = "MenuElementoTicketNote"
        MenuElementoTicketNote.Size = New System.Drawing.Size(205, 22)
        MenuElementoTicketNote.Text = "Note"
        '
        'MenuElementoTicketNoteUltimaNotaInserita
        '
        MenuElementoTicketNoteUltimaNotaInserita.Name = "MenuElementoTicketNoteUltimaNotaInserita"
        MenuElementoTicketNoteUltimaNotaInserita.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketNoteUltimaNotaInserita.Text = "Ultima nota inserita"
        '
        'ToolStripMenuItem14
        '
        ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        ToolStripMenuItem14.Size = New System.Drawing.Size(194, 6)
        '
        'MenuElementoTicketNoteUltimaNotaInseritaOperatoreLogin
        '
        MenuElementoTicketNoteUltimaNotaInseritaOperatoreLogin.Name = "MenuElementoTicketNoteUltimaNotaInseritaOperatoreLogin"
        MenuElementoTicketNoteUltimaNotaInseritaOperatoreLogin.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketNoteUltimaNotaInseritaOperatoreLogin.Text = "Operatore (login)"
        '
        'MenuElementoTicketNoteUltimaNotaInseritaOperatoreDescrizione
        '
        MenuElementoTicketNoteUltimaNotaInseritaOperatoreDescrizione.Name = "MenuElementoTicketNoteUltimaNotaInseritaOperatoreDescrizione"
        MenuElementoTicketNoteUltimaNotaInseritaOperatoreDescrizione.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketNoteUltimaNotaInseritaOperatoreDescrizione.Text = "Operatore (descrizione)"
        '
        'MenuElementoTicketNoteUltimaNotaInseritaOperatoreImmagine
        '
        MenuElementoTicketNoteUltimaNotaInseritaOperatoreImmagine.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        MenuElementoTicketNoteUltimaNotaInseritaOperatoreImmagine.Name = "MenuElementoTicketNoteUltimaNotaInseritaOperatoreImmagine"
        MenuElementoTicketNoteUltimaNotaInseritaOperatoreImmagine.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketNoteUltimaNotaInseritaOperatoreImmagine.Text = "Operatore (immagine)"
        '
        'MenuElementoTicketDocumentiUltimoDocumentoInseritoORimosso
        '
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimosso.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoNomeFile, MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoEstensioneFile, MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoEstensioneFileIcona, ToolStripMenuItem13, MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreLogin, MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreImmagine, MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreDescrizione})
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimosso.Name = "MenuElementoTicketDocumentiUltimoDocumentoInseritoORimosso"
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimosso.Size = New System.Drawing.Size(205, 22)
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimosso.Text = "Documenti"
        '
        'MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoNomeFile
        '
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoNomeFile.Name = "MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoNomeFile"
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoNomeFile.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoNomeFile.Text = "Nome file"
        '
        'MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoEstensioneFile
        '
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoEstensioneFile.Name = "MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoEstensioneFile"
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoEstensioneFile.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoEstensioneFile.Text = "Estensione file"
        '
        'MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoEstensioneFileIcona
        '
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoEstensioneFileIcona.Name = "MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoEstensioneFileIcona"
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoEstensioneFileIcona.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoEstensioneFileIcona.Text = "Estensione file (icona)"
        '
        'ToolStripMenuItem13
        '
        ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        ToolStripMenuItem13.Size = New System.Drawing.Size(194, 6)
        '
        'MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreLogin
        '
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreLogin.Name = "MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreLogin"
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreLogin.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreLogin.Text = "Operatore (login)"
        '
        'MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreImmagine
        '
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreImmagine.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreImmagine.Name = "MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreImmagine"
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreImmagine.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreImmagine.Text = "Operatore (immagine)"
        '
        'MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreDescrizione
        '
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreDescrizione.Name = "MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreDescrizione"
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreDescrizione.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketDocumentiUltimoDocumentoInseritoORimossoOperatoreDescrizione.Text = "Operatore (descrizione)"
        '
        'MenuElementoTicketServiziAccessori
        '
        MenuElementoTicketServiziAccessori.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoDescrizioneServizio, ToolStripMenuItem12, MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreLogin, MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreImmagine, MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreDescrizione})
        MenuElementoTicketServiziAccessori.Name = "MenuElementoTicketServiziAccessori"
        MenuElementoTicketServiziAccessori.Size = New System.Drawing.Size(205, 22)
        MenuElementoTicketServiziAccessori.Text = "Servizi accessori"
        '
        'MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoDescrizioneServizio
        '
        MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoDescrizioneServizio.Name = "MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoDescrizio" &
            "neServizio"
        MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoDescrizioneServizio.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoDescrizioneServizio.Text = "Descrizione servizio"
        '
        'ToolStripMenuItem12
        '
        ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        ToolStripMenuItem12.Size = New System.Drawing.Size(194, 6)
        '
        'MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreLogin
        '
        MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreLogin.Name = "MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperator" &
            "eLogin"
        MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreLogin.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreLogin.Text = "Operatore (login)"
        '
        'MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreImmagine
        '
        MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreImmagine.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreImmagine.Name = "MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatore" &
            "Immagine"
        MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreImmagine.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreImmagine.Text = "Operatore (immagine)"
        '
        'MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreDescrizione
        '
        MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreDescrizione.Name = "MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperator" &
            "eDescrizione"
        MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreDescrizione.Size = New System.Drawing.Size(197, 22)
        MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreDescrizione.Text = "Operatore (descrizione)"
        '
        'ToolStripMenuItem1
        '
        ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        ToolStripMenuItem1.Size = New System.Drawing.Size(172, 6)
        '
        'MenuTaglia
        '
        MenuTaglia.Name = "MenuTaglia"
        MenuTaglia.Size = New System.Drawing.Size(175, 22)
        MenuTaglia.Text = "Taglia"
        '
        'MenuCopia
        '
        MenuCopia.Name = "MenuCopia"
        MenuCopia.Size = New System.Drawing.Size(175, 22)
        MenuCopia.Text = "Copia"
        '
        'MenuIncolla
        '
        MenuIncolla.Name = "MenuIncolla"
        MenuIncolla.Size = New System.Drawing.Size(175, 22)
        MenuIncolla.Text = "Incolla"
        '
        'MenuElimina
        '
        MenuElimina.Name = "MenuElimina"
        MenuElimina.Size = New System.Drawing.Size(175, 22)
        MenuElimina.Text = "Elimina"
        '
        'ToolStripMenuItem8
        '
        ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        ToolStripMenuItem8.Size = New System.Drawing.Size(172, 6)
        '
        'MenuWordWrap
        '
        MenuWordWrap.Name = "MenuWordWrap"
        MenuWordWrap.Size = New System.Drawing.Size(175, 22)
        MenuWordWrap.Text = "A capo automatico"
        '
        'CheckBoxInviaComeHTML
        '
        Me.CheckBoxInviaComeHTML.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxInviaComeHTML.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckBoxInviaComeHTML.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxInviaComeHTML.Location = New System.Drawing.Point(534, 80)
        Me.CheckBoxInviaComeHTML.Name = "CheckBoxInviaComeHTML"
        Me.CheckBoxInviaComeHTML.Size = New System.Drawing.Size(119, 17)
        Me.CheckBoxInviaComeHTML.TabIndex = 58
        Me.CheckBoxInviaComeHTML.Text = "Invia come HTML"
        Me.CheckBoxInviaComeHTML.UseVisualStyleBackColor = False
        '
        'LabelOggetto
        '
        Me.LabelOggetto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelOggetto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelOggetto.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelOggetto.Location = New System.Drawing.Point(8, 80)
        Me.LabelOggetto.Name = "LabelOggetto"
        Me.LabelOggetto.Size = New System.Drawing.Size(64, 16)
        Me.LabelOggetto.TabIndex = 56
        Me.LabelOggetto.Text = "Oggetto"
        Me.LabelOggetto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabControlCorpoMessaggio
        '
        Me.TabControlCorpoMessaggio.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlCorpoMessaggio.Controls.Add(Me.TabPageSorgente)
        Me.TabControlCorpoMessaggio.Controls.Add(Me.TabPageVisualizza)
        Me.TabControlCorpoMessaggio.Location = New System.Drawing.Point(8, 104)
        Me.TabControlCorpoMessaggio.Name = "TabControlCorpoMessaggio"
        Me.TabControlCorpoMessaggio.SelectedIndex = 0
        Me.TabControlCorpoMessaggio.Size = New System.Drawing.Size(651, 343)
        Me.TabControlCorpoMessaggio.TabIndex = 59
        '
        'TabPageSorgente
        '
        Me.TabPageSorgente.Controls.Add(Me.TextBoxCorpoMessaggio)
        Me.TabPageSorgente.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSorgente.Name = "TabPageSorgente"
        Me.TabPageSorgente.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSorgente.Size = New System.Drawing.Size(643, 317)
        Me.TabPageSorgente.TabIndex = 0
        Me.TabPageSorgente.Text = "Sorgente"
        Me.TabPageSorgente.UseVisualStyleBackColor = True
        '
        'TextBoxCorpoMessaggio
        '
        Me.TextBoxCorpoMessaggio.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxCorpoMessaggio.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxCorpoMessaggio.ContextMenuStrip = Me.ContextMenuStripListaToken
        Me.TextBoxCorpoMessaggio.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxCorpoMessaggio.Location = New System.Drawing.Point(3, 3)
        Me.TextBoxCorpoMessaggio.MaxLength = 0
        Me.TextBoxCorpoMessaggio.Multiline = True
        Me.TextBoxCorpoMessaggio.Name = "TextBoxCorpoMessaggio"
        Me.TextBoxCorpoMessaggio.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBoxCorpoMessaggio.Size = New System.Drawing.Size(637, 311)
        Me.TextBoxCorpoMessaggio.TabIndex = 37
        Me.TextBoxCorpoMessaggio.Text = "TextBoxCorpoMessaggio"
        Me.TextBoxCorpoMessaggio.WordWrap = False
        '
        'TabPageVisualizza
        '
        Me.TabPageVisualizza.Controls.Add(Me.TextBoxVisualizzaMessaggio)
        Me.TabPageVisualizza.Controls.Add(Me.WebBrowserVisualizzaMessaggio)
        Me.TabPageVisualizza.Location = New System.Drawing.Point(4, 22)
        Me.TabPageVisualizza.Name = "TabPageVisualizza"
        Me.TabPageVisualizza.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageVisualizza.Size = New System.Drawing.Size(643, 317)
        Me.TabPageVisualizza.TabIndex = 1
        Me.TabPageVisualizza.Text = "Visualizza"
        Me.TabPageVisualizza.UseVisualStyleBackColor = True
        '
        'TextBoxVisualizzaMessaggio
        '
        Me.TextBoxVisualizzaMessaggio.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxVisualizzaMessaggio.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxVisualizzaMessaggio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxVisualizzaMessaggio.Font = New System.Drawing.Font("Courier New", 9.0!)
        Me.TextBoxVisualizzaMessaggio.Location = New System.Drawing.Point(3, 3)
        Me.TextBoxVisualizzaMessaggio.Multiline = True
        Me.TextBoxVisualizzaMessaggio.Name = "TextBoxVisualizzaMessaggio"
        Me.TextBoxVisualizzaMessaggio.ReadOnly = True
        Me.TextBoxVisualizzaMessaggio.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxVisualizzaMessaggio.Size = New System.Drawing.Size(637, 311)
        Me.TextBoxVisualizzaMessaggio.TabIndex = 39
        Me.TextBoxVisualizzaMessaggio.Text = "TextBoxVisualizzaMessaggio"
        '
        'WebBrowserVisualizzaMessaggio
        '
        Me.WebBrowserVisualizzaMessaggio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowserVisualizzaMessaggio.Location = New System.Drawing.Point(3, 3)
        Me.WebBrowserVisualizzaMessaggio.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowserVisualizzaMessaggio.Name = "WebBrowserVisualizzaMessaggio"
        Me.WebBrowserVisualizzaMessaggio.Size = New System.Drawing.Size(637, 311)
        Me.WebBrowserVisualizzaMessaggio.TabIndex = 0
        '
        'LabelTO
        '
        Me.LabelTO.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelTO.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelTO.Location = New System.Drawing.Point(8, 6)
        Me.LabelTO.Name = "LabelTO"
        Me.LabelTO.Size = New System.Drawing.Size(64, 16)
        Me.LabelTO.TabIndex = 73
        Me.LabelTO.Text = "TO"
        Me.LabelTO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxIndirizzoCC
        '
        Me.TextBoxIndirizzoCC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxIndirizzoCC.Location = New System.Drawing.Point(80, 30)
        Me.TextBoxIndirizzoCC.Name = "TextBoxIndirizzoCC"
        Me.TextBoxIndirizzoCC.Size = New System.Drawing.Size(574, 20)
        Me.TextBoxIndirizzoCC.TabIndex = 74
        Me.TextBoxIndirizzoCC.Text = "TextBoxIndirizzoCC"
        '
        'TextBoxIndirizzoCCN
        '
        Me.TextBoxIndirizzoCCN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxIndirizzoCCN.Location = New System.Drawing.Point(80, 54)
        Me.TextBoxIndirizzoCCN.Name = "TextBoxIndirizzoCCN"
        Me.TextBoxIndirizzoCCN.Size = New System.Drawing.Size(574, 20)
        Me.TextBoxIndirizzoCCN.TabIndex = 75
        Me.TextBoxIndirizzoCCN.Text = "TextBoxIndirizzoCCN"
        '
        'LabelCC
        '
        Me.LabelCC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelCC.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelCC.Location = New System.Drawing.Point(8, 30)
        Me.LabelCC.Name = "LabelCC"
        Me.LabelCC.Size = New System.Drawing.Size(64, 16)
        Me.LabelCC.TabIndex = 76
        Me.LabelCC.Text = "CC"
        Me.LabelCC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelCCN
        '
        Me.LabelCCN.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelCCN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.LabelCCN.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelCCN.Location = New System.Drawing.Point(8, 54)
        Me.LabelCCN.Name = "LabelCCN"
        Me.LabelCCN.Size = New System.Drawing.Size(64, 16)
        Me.LabelCCN.TabIndex = 77
        Me.LabelCCN.Text = "CCN"
        Me.LabelCCN.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxHalfReadIndirizzoTO
        '
        Me.TextBoxHalfReadIndirizzoTO.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxHalfReadIndirizzoTO.Location = New System.Drawing.Point(80, 6)
        Me.TextBoxHalfReadIndirizzoTO.Name = "TextBoxHalfReadIndirizzoTO"
        Me.TextBoxHalfReadIndirizzoTO.Size = New System.Drawing.Size(574, 20)
        Me.TextBoxHalfReadIndirizzoTO.TabIndex = 78
        '
        'MenuElementoTicketUltimaCondivisioneIcona
        '
        MenuElementoTicketUltimaCondivisioneIcona.Image = My.Resources.Resources.ICONA_MENU_POSTAZIONE
        MenuElementoTicketUltimaCondivisioneIcona.Name = "MenuElementoTicketUltimaCondivisioneIcona"
        MenuElementoTicketUltimaCondivisioneIcona.Size = New System.Drawing.Size(196, 22)
        MenuElementoTicketUltimaCondivisioneIcona.Text = "Icona"
        '
        'MailForm350CorpoMail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelTO)
        Me.Controls.Add(Me.TextBoxHalfReadIndirizzoTO)
        Me.Controls.Add(Me.TextBoxIndirizzoCC)
        Me.Controls.Add(Me.TextBoxIndirizzoCCN)
        Me.Controls.Add(Me.LabelCC)
        Me.Controls.Add(Me.LabelCCN)
        Me.Controls.Add(Me.TabControlCorpoMessaggio)
        Me.Controls.Add(Me.TextBoxOggettoMessaggio)
        Me.Controls.Add(Me.CheckBoxInviaComeHTML)
        Me.Controls.Add(Me.LabelOggetto)
        Me.Name = "MailForm350CorpoMail"
        Me.Size = New System.Drawing.Size(660, 449)
        Me.ContextMenuStripListaToken.ResumeLayout(False)
        Me.TabControlCorpoMessaggio.ResumeLayout(False)
        Me.TabPageSorgente.ResumeLayout(False)
        Me.TabPageSorgente.PerformLayout()
        Me.TabPageVisualizza.ResumeLayout(False)
        Me.TabPageVisualizza.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
