Partial Class MailForm350CorpoMail
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Me.MenuElementoTicketDateLavorazioneDataLimitePrimaLavorazione.Text = "Data limite per la prima lavorazione"
        Me.MenuElementoTicketDateLavorazioneStatoPrimaLavorazione.Name = "MenuElementoTicketDateLavorazioneStatoPrimaLavorazione"
        Me.MenuElementoTicketDateLavorazioneStatoPrimaLavorazione.Size = New System.Drawing.Size(260, 22)
        Me.MenuElementoTicketDateLavorazioneStatoPrimaLavorazione.Text = "Stato prima lavorazione"
        '
        'MenuElementoTicketDateSospensione
        '
        Me.MenuElementoTicketDateSospensione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketDateSospensioneDataSospensione})
        Me.MenuElementoTicketDateSospensione.Name = "MenuElementoTicketDateSospensione"
        Me.MenuElementoTicketDateSospensione.Size = New System.Drawing.Size(147, 22)
        Me.MenuElementoTicketDateSospensione.Text = "Sospensione"
        '
        'MenuElementoTicketDateSospensioneDataSospensione
        '
        Me.MenuElementoTicketDateSospensioneDataSospensione.Name = "MenuElementoTicketDateSospensioneDataSospensione"
        Me.MenuElementoTicketDateSospensioneDataSospensione.Size = New System.Drawing.Size(166, 22)
        Me.MenuElementoTicketDateSospensioneDataSospensione.Text = "Data sospensione"
        '
        'MenuElementoTicketDateRiattivazione
        '
        Me.MenuElementoTicketDateRiattivazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketDateRiattivazioneDataRiattivazione})
        Me.MenuElementoTicketDateRiattivazione.Name = "MenuElementoTicketDateRiattivazione"
        Me.MenuElementoTicketDateRiattivazione.Size = New System.Drawing.Size(147, 22)
        Me.MenuElementoTicketDateRiattivazione.Text = "Riattivazione"
        '
        'MenuElementoTicketDateRiattivazioneDataRiattivazione
        '
        Me.MenuElementoTicketDateRiattivazioneDataRiattivazione.Name = "MenuElementoTicketDateRiattivazioneDataRiattivazione"
        Me.MenuElementoTicketDateRiattivazioneDataRiattivazione.Size = New System.Drawing.Size(165, 22)
        Me.MenuElementoTicketDateRiattivazioneDataRiattivazione.Text = "Data riattivazione"
        '
        'MenuElementoTicketDateChiusura
        '
        Me.MenuElementoTicketDateChiusura.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketDateChiusuraDataChiusura, Me.MenuElementoTicketDateChiusuraDataLimiteChiusura, Me.MenuElementoTicketDateChiusuraStatoChiusura})
        Me.MenuElementoTicketDateChiusura.Name = "MenuElementoTicketDateChiusura"
        Me.MenuElementoTicketDateChiusura.Size = New System.Drawing.Size(147, 22)
        Me.MenuElementoTicketDateChiusura.Text = "Chiusura"
        '
        'MenuElementoTicketDateChiusuraDataChiusura
        '
        Me.MenuElementoTicketDateChiusuraDataChiusura.Name = "MenuElementoTicketDateChiusuraDataChiusura"
        Me.MenuElementoTicketDateChiusuraDataChiusura.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoTicketDateChiusuraDataChiusura.Text = "Data chiusura"
        '
        'MenuElementoTicketDateChiusuraDataLimiteChiusura
        '
        Me.MenuElementoTicketDateChiusuraDataLimiteChiusura.Name = "MenuElementoTicketDateChiusuraDataLimiteChiusura"
        Me.MenuElementoTicketDateChiusuraDataLimiteChiusura.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoTicketDateChiusuraDataLimiteChiusura.Text = "Data limite per la chiusura"
        '
        'MenuElementoTicketDateChiusuraStatoChiusura
        '
        Me.MenuElementoTicketDateChiusuraStatoChiusura.Name = "MenuElementoTicketDateChiusuraStatoChiusura"
        Me.MenuElementoTicketDateChiusuraStatoChiusura.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoTicketDateChiusuraStatoChiusura.Text = "Stato chiusura"
        '
        'MenuElementoTicketDateValutazione
        '
        Me.MenuElementoTicketDateValutazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketDateValutazioneDataValutazione})
        Me.MenuElementoTicketDateValutazione.Name = "MenuElementoTicketDateValutazione"
        Me.MenuElementoTicketDateValutazione.Size = New System.Drawing.Size(147, 22)
        Me.MenuElementoTicketDateValutazione.Text = "Valutazione"
        '
        'MenuElementoTicketDateValutazioneDataValutazione
        '
        Me.MenuElementoTicketDateValutazioneDataValutazione.Name = "MenuElementoTicketDateValutazioneDataValutazione"
        Me.MenuElementoTicketDateValutazioneDataValutazione.Size = New System.Drawing.Size(161, 22)
        Me.MenuElementoTicketDateValutazioneDataValutazione.Text = "Data valutazione"
        '
        'MenuElementoTicketDateModifica
        '
        Me.MenuElementoTicketDateModifica.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketDateModificaDataModifica})
        Me.MenuElementoTicketDateModifica.Name = "MenuElementoTicketDateModifica"
        Me.MenuElementoTicketDateModifica.Size = New System.Drawing.Size(147, 22)
        Me.MenuElementoTicketDateModifica.Text = "Modifica"
        '
        'MenuElementoTicketDateModificaDataModifica
        '
        Me.MenuElementoTicketDateModificaDataModifica.Name = "MenuElementoTicketDateModificaDataModifica"
        Me.MenuElementoTicketDateModificaDataModifica.Size = New System.Drawing.Size(148, 22)
        Me.MenuElementoTicketDateModificaDataModifica.Text = "Data modifica"
        '
        'MenuElementoTicketContatto
        '
        Me.MenuElementoTicketContatto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketContattoPrefisso, Me.MenuElementoTicketContattoIcona, Me.MenuElementoTicketContattoDescrizione, Me.MenuElementoTicketContattoImmagineUtente, Me.MenuElementoTicketContattoRuolo, Me.MenuElementoTicketContattoTipo, Me.MenuElementoTicketContattoUtenteAssociato, Me.MenuElementoTicketContattoTelefoni, Me.MenuElementoTicketContattoeMail, Me.MenuElementoTicketContattoDipartimento, Me.MenuElementoTicketContattoMatricolaAziendale, Me.MenuElementoTicketContattoNote, Me.MenuElementoTicketContattoCentriDiCosto, Me.MenuElementoTicketContattoFlag, Me.ToolStripSeparator2, Me.MenuElementoTicketContattoPosizione})
        Me.MenuElementoTicketContatto.Name = "MenuElementoTicketContatto"
        Me.MenuElementoTicketContatto.Size = New System.Drawing.Size(205, 22)
        Me.MenuElementoTicketContatto.Text = "Contatto"
        '
        'MenuElementoTicketContattoPrefisso
        '
        Me.MenuElementoTicketContattoPrefisso.Name = "MenuElementoTicketContattoPrefisso"
        Me.MenuElementoTicketContattoPrefisso.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoTicketContattoPrefisso.Text = "Prefisso"
        '
        'MenuElementoTicketContattoIcona
        '
        Me.MenuElementoTicketContattoIcona.Image = My.Resources.Resources.ICONA_MENU_POSTAZIONE
        Me.MenuElementoTicketContattoIcona.Name = "MenuElementoTicketContattoIcona"
        Me.MenuElementoTicketContattoIcona.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoTicketContattoIcona.Text = "Icona"
        '
        'MenuElementoTicketContattoDescrizione
        '
        Me.MenuElementoTicketContattoDescrizione.Name = "MenuElementoTicketContattoDescrizione"
        Me.MenuElementoTicketContattoDescrizione.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoTicketContattoDescrizione.Text = "Descrizione"
        '
        'MenuElementoTicketContattoImmagineUtente
        '
        Me.MenuElementoTicketContattoImmagineUtente.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        Me.MenuElementoTicketContattoImmagineUtente.Name = "MenuElementoTicketContattoImmagineUtente"
        Me.MenuElementoTicketContattoImmagineUtente.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoTicketContattoImmagineUtente.Text = "Immagine utente"
        '
        'MenuElementoTicketContattoRuolo
        '
        Me.MenuElementoTicketContattoRuolo.Name = "MenuElementoTicketContattoRuolo"
        Me.MenuElementoTicketContattoRuolo.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoTicketContattoRuolo.Text = "Ruolo"
        '
        'MenuElementoTicketContattoTipo
        '
        Me.MenuElementoTicketContattoTipo.Name = "MenuElementoTicketContattoTipo"
        Me.MenuElementoTicketContattoTipo.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoTicketContattoTipo.Text = "Tipo"
        '
        'MenuElementoTicketContattoUtenteAssociato
        '
        Me.MenuElementoTicketContattoUtenteAssociato.Name = "MenuElementoTicketContattoUtenteAssociato"
        Me.MenuElementoTicketContattoUtenteAssociato.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoTicketContattoUtenteAssociato.Text = "Utente associato"
        '
        'MenuElementoTicketContattoTelefoni
        '
        Me.MenuElementoTicketContattoTelefoni.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketContattoTelefoniTelefono, Me.MenuElementoTicketContattoTelefoniTelefono2, Me.MenuElementoTicketContattoTelefoniTelefonoMobile, Me.MenuElementoTicketContattoTelefoniTelefonoFax, Me.MenuElementoTicketContattoTelefoniTelefonoAbitazione, Me.MenuElementoTicketContattoTelefoniTelefonoAbitazione2})
        Me.MenuElementoTicketContattoTelefoni.Name = "MenuElementoTicketContattoTelefoni"
        Me.MenuElementoTicketContattoTelefoni.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoTicketContattoTelefoni.Text = "Telefoni"
        '
        'MenuElementoTicketContattoTelefoniTelefono
        '
        Me.MenuElementoTicketContattoTelefoniTelefono.Name = "MenuElementoTicketContattoTelefoniTelefono"
        Me.MenuElementoTicketContattoTelefoniTelefono.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoTicketContattoTelefoniTelefono.Text = "Telefono"
        '
        'MenuElementoTicketContattoTelefoniTelefono2
        '
        Me.MenuElementoTicketContattoTelefoniTelefono2.Name = "MenuElementoTicketContattoTelefoniTelefono2"
        Me.MenuElementoTicketContattoTelefoniTelefono2.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoTicketContattoTelefoniTelefono2.Text = "Telefono (2)"
        '
        'MenuElementoTicketContattoTelefoniTelefonoMobile
        '
        Me.MenuElementoTicketContattoTelefoniTelefonoMobile.Name = "MenuElementoTicketContattoTelefoniTelefonoMobile"
        Me.MenuElementoTicketContattoTelefoniTelefonoMobile.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoTicketContattoTelefoniTelefonoMobile.Text = "Mobile"
        '
        'MenuElementoTicketContattoTelefoniTelefonoFax
        '
        Me.MenuElementoTicketContattoTelefoniTelefonoFax.Name = "MenuElementoTicketContattoTelefoniTelefonoFax"
        Me.MenuElementoTicketContattoTelefoniTelefonoFax.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoTicketContattoTelefoniTelefonoFax.Text = "Fax"
        '
        'MenuElementoTicketContattoTelefoniTelefonoAbitazione
        '
        Me.MenuElementoTicketContattoTelefoniTelefonoAbitazione.Name = "MenuElementoTicketContattoTelefoniTelefonoAbitazione"
        Me.MenuElementoTicketContattoTelefoniTelefonoAbitazione.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoTicketContattoTelefoniTelefonoAbitazione.Text = "Telefono abitazione"
        '
        'MenuElementoTicketContattoTelefoniTelefonoAbitazione2
        '
        Me.MenuElementoTicketContattoTelefoniTelefonoAbitazione2.Name = "MenuElementoTicketContattoTelefoniTelefonoAbitazione2"
        Me.MenuElementoTicketContattoTelefoniTelefonoAbitazione2.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoTicketContattoTelefoniTelefonoAbitazione2.Text = "Telefono abitazione (2)"
        '
        'MenuElementoTicketContattoeMail
        '
        Me.MenuElementoTicketContattoeMail.Name = "MenuElementoTicketContattoeMail"
        Me.MenuElementoTicketContattoeMail.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoTicketContattoeMail.Text = "eMail"
        '
        'MenuElementoTicketContattoDipartimento
        '
        Me.MenuElementoTicketContattoDipartimento.Name = "MenuElementoTicketContattoDipartimento"
        Me.MenuElementoTicketContattoDipartimento.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoTicketContattoDipartimento.Text = "Dipartimento"
        '
        'MenuElementoTicketContattoMatricolaAziendale
        '
        Me.MenuElementoTicketContattoMatricolaAziendale.Name = "MenuElementoTicketContattoMatricolaAziendale"
        Me.MenuElementoTicketContattoMatricolaAziendale.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoTicketContattoMatricolaAziendale.Text = "Matricola aziendale"
        '
        'MenuElementoTicketContattoNote
        '
        Me.MenuElementoTicketContattoNote.Name = "MenuElementoTicketContattoNote"
        Me.MenuElementoTicketContattoNote.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoTicketContattoNote.Text = "Note"
        '
        'MenuElementoTicketContattoCentriDiCosto
        '
        Me.MenuElementoTicketContattoCentriDiCosto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketContattoCentriDiCostoCentroDiCosto1, Me.MenuElementoTicketContattoCentriDiCostoCentroDiCosto2, Me.MenuElementoTicketContattoCentriDiCostoCentroDiCosto3})
        Me.MenuElementoTicketContattoCentriDiCosto.Name = "MenuElementoTicketContattoCentriDiCosto"
        Me.MenuElementoTicketContattoCentriDiCosto.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoTicketContattoCentriDiCosto.Text = "Centri di costo"
        '
        'MenuElementoTicketContattoCentriDiCostoCentroDiCosto1
        '
        Me.MenuElementoTicketContattoCentriDiCostoCentroDiCosto1.Name = "MenuElementoTicketContattoCentriDiCostoCentroDiCosto1"
        Me.MenuElementoTicketContattoCentriDiCostoCentroDiCosto1.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoTicketContattoCentriDiCostoCentroDiCosto1.Text = "Centro di costo (1° livello)"
        '
        'MenuElementoTicketContattoCentriDiCostoCentroDiCosto2
        '
        Me.MenuElementoTicketContattoCentriDiCostoCentroDiCosto2.Name = "MenuElementoTicketContattoCentriDiCostoCentroDiCosto2"
        Me.MenuElementoTicketContattoCentriDiCostoCentroDiCosto2.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoTicketContattoCentriDiCostoCentroDiCosto2.Text = "Centro di costo (2° livello)"
        '
        'MenuElementoTicketContattoCentriDiCostoCentroDiCosto3
        '
        Me.MenuElementoTicketContattoCentriDiCostoCentroDiCosto3.Name = "MenuElementoTicketContattoCentriDiCostoCentroDiCosto3"
        Me.MenuElementoTicketContattoCentriDiCostoCentroDiCosto3.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoTicketContattoCentriDiCostoCentroDiCosto3.Text = "Centro di costo (3° livello)"
        '
        'MenuElementoTicketContattoFlag
        '
        Me.MenuElementoTicketContattoFlag.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketContattoFlagFlag1, Me.MenuElementoTicketContattoFlagFlag2, Me.MenuElementoTicketContattoFlagFlag3})
        Me.MenuElementoTicketContattoFlag.Name = "MenuElementoTicketContattoFlag"
        Me.MenuElementoTicketContattoFlag.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoTicketContattoFlag.Text = "Flag"
        '
        'MenuElementoTicketContattoFlagFlag1
        '
        Me.MenuElementoTicketContattoFlagFlag1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketContattoFlagFlag1Descrizione, Me.MenuElementoTicketContattoFlagFlag1Note})
        Me.MenuElementoTicketContattoFlagFlag1.Name = "MenuElementoTicketContattoFlagFlag1"
        Me.MenuElementoTicketContattoFlagFlag1.Size = New System.Drawing.Size(102, 22)
        Me.MenuElementoTicketContattoFlagFlag1.Text = "Flag1"
        '
        'MenuElementoTicketContattoFlagFlag1Descrizione
        '
        Me.MenuElementoTicketContattoFlagFlag1Descrizione.Name = "MenuElementoTicketContattoFlagFlag1Descrizione"
        Me.MenuElementoTicketContattoFlagFlag1Descrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoTicketContattoFlagFlag1Descrizione.Text = "Descrizione"
        '
        'MenuElementoTicketContattoFlagFlag1Note
        '
        Me.MenuElementoTicketContattoFlagFlag1Note.Name = "MenuElementoTicketContattoFlagFlag1Note"
        Me.MenuElementoTicketContattoFlagFlag1Note.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoTicketContattoFlagFlag1Note.Text = "Note"
        '
        'MenuElementoTicketContattoFlagFlag2
        '
        Me.MenuElementoTicketContattoFlagFlag2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketContattoFlagFlag2Descrizione, Me.MenuElementoTicketContattoFlagFlag2Note})
        Me.MenuElementoTicketContattoFlagFlag2.Name = "MenuElementoTicketContattoFlagFlag2"
        Me.MenuElementoTicketContattoFlagFlag2.Size = New System.Drawing.Size(102, 22)
        Me.MenuElementoTicketContattoFlagFlag2.Text = "Flag2"
        '
        'MenuElementoTicketContattoFlagFlag2Descrizione
        '
        Me.MenuElementoTicketContattoFlagFlag2Descrizione.Name = "MenuElementoTicketContattoFlagFlag2Descrizione"
        Me.MenuElementoTicketContattoFlagFlag2Descrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoTicketContattoFlagFlag2Descrizione.Text = "Descrizione"
        '
        'MenuElementoTicketContattoFlagFlag2Note
        '
        Me.MenuElementoTicketContattoFlagFlag2Note.Name = "MenuElementoTicketContattoFlagFlag2Note"
        Me.MenuElementoTicketContattoFlagFlag2Note.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoTicketContattoFlagFlag2Note.Text = "Note"
        '
        'MenuElementoTicketContattoFlagFlag3
        '
        Me.MenuElementoTicketContattoFlagFlag3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketContattoFlagFlag3Descrizione, Me.MenuElementoTicketContattoFlagFlag3Note})
        Me.MenuElementoTicketContattoFlagFlag3.Name = "MenuElementoTicketContattoFlagFlag3"
        Me.MenuElementoTicketContattoFlagFlag3.Size = New System.Drawing.Size(102, 22)
        Me.MenuElementoTicketContattoFlagFlag3.Text = "Flag3"
        '
        'MenuElementoTicketContattoFlagFlag3Descrizione
        '
        Me.MenuElementoTicketContattoFlagFlag3Descrizione.Name = "MenuElementoTicketContattoFlagFlag3Descrizione"
        Me.MenuElementoTicketContattoFlagFlag3Descrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoTicketContattoFlagFlag3Descrizione.Text = "Descrizione"
        '
        'MenuElementoTicketContattoFlagFlag3Note
        '
        Me.MenuElementoTicketContattoFlagFlag3Note.Name = "MenuElementoTicketContattoFlagFlag3Note"
        Me.MenuElementoTicketContattoFlagFlag3Note.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoTicketContattoFlagFlag3Note.Text = "Note"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(173, 6)
        '
        'MenuElementoTicketContattoPosizione
        '
        Me.MenuElementoTicketContattoPosizione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketContattoPosizioneDescrizioneArea, Me.MenuElementoTicketContattoPosizioneDescrizioneSito, Me.MenuElementoTicketContattoPosizioneDescrizioneBuilding, Me.MenuElementoTicketContattoPosizioneDescrizionePiano, Me.MenuElementoTicketContattoPosizioneDescrizioneRoom})
        Me.MenuElementoTicketContattoPosizione.Name = "MenuElementoTicketContattoPosizione"
        Me.MenuElementoTicketContattoPosizione.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoTicketContattoPosizione.Text = "Posizione"
        '
        'MenuElementoTicketContattoPosizioneDescrizioneArea
        '
        Me.MenuElementoTicketContattoPosizioneDescrizioneArea.Name = "MenuElementoTicketContattoPosizioneDescrizioneArea"
        Me.MenuElementoTicketContattoPosizioneDescrizioneArea.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoTicketContattoPosizioneDescrizioneArea.Text = "Area"
        '
        'MenuElementoTicketContattoPosizioneDescrizioneSito
        '
        Me.MenuElementoTicketContattoPosizioneDescrizioneSito.Name = "MenuElementoTicketContattoPosizioneDescrizioneSito"
        Me.MenuElementoTicketContattoPosizioneDescrizioneSito.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoTicketContattoPosizioneDescrizioneSito.Text = "Sito"
        '
        'MenuElementoTicketContattoPosizioneDescrizioneBuilding
        '
        Me.MenuElementoTicketContattoPosizioneDescrizioneBuilding.Name = "MenuElementoTicketContattoPosizioneDescrizioneBuilding"
        Me.MenuElementoTicketContattoPosizioneDescrizioneBuilding.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoTicketContattoPosizioneDescrizioneBuilding.Text = "Building"
        '
        'MenuElementoTicketContattoPosizioneDescrizionePiano
        '
        Me.MenuElementoTicketContattoPosizioneDescrizionePiano.Name = "MenuElementoTicketContattoPosizioneDescrizionePiano"
        Me.MenuElementoTicketContattoPosizioneDescrizionePiano.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoTicketContattoPosizioneDescrizionePiano.Text = "Piano"
        '
        'MenuElementoTicketContattoPosizioneDescrizioneRoom
        '
        Me.MenuElementoTicketContattoPosizioneDescrizioneRoom.Name = "MenuElementoTicketContattoPosizioneDescrizioneRoom"
        Me.MenuElementoTicketContattoPosizioneDescrizioneRoom.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoTicketContattoPosizioneDescrizioneRoom.Text = "Room"
        '
        'MenuElementoTicketContattoAlternativo
        '
        Me.MenuElementoTicketContattoAlternativo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketContattoAlternativoDescrizione, Me.MenuElementoTicketContattoAlternativoTelefono, Me.MenuElementoTicketContattoAlternativoeMail, Me.MenuElementoTicketContattoAlternativoIndirizzo, Me.MenuElementoTicketContattoAlternativoNote})
        Me.MenuElementoTicketContattoAlternativo.Name = "MenuElementoTicketContattoAlternativo"
        Me.MenuElementoTicketContattoAlternativo.Size = New System.Drawing.Size(205, 22)
        Me.MenuElementoTicketContattoAlternativo.Text = "Contatto alternativo"
        '
        'MenuElementoTicketContattoAlternativoDescrizione
        '
        Me.MenuElementoTicketContattoAlternativoDescrizione.Name = "MenuElementoTicketContattoAlternativoDescrizione"
        Me.MenuElementoTicketContattoAlternativoDescrizione.Size = New System.Drawing.Size(152, 22)
        Me.MenuElementoTicketContattoAlternativoDescrizione.Text = "Descrizione"
        '
        'MenuElementoTicketContattoAlternativoTelefono
        '
        Me.MenuElementoTicketContattoAlternativoTelefono.Name = "MenuElementoTicketContattoAlternativoTelefono"
        Me.MenuElementoTicketContattoAlternativoTelefono.Size = New System.Drawing.Size(152, 22)
        Me.MenuElementoTicketContattoAlternativoTelefono.Text = "Telefono"
        '
        'MenuElementoTicketContattoAlternativoeMail
        '
        Me.MenuElementoTicketContattoAlternativoeMail.Name = "MenuElementoTicketContattoAlternativoeMail"
        Me.MenuElementoTicketContattoAlternativoeMail.Size = New System.Drawing.Size(152, 22)
        Me.MenuElementoTicketContattoAlternativoeMail.Text = "eMail"
        '
        'MenuElementoTicketContattoAlternativoIndirizzo
        '
        Me.MenuElementoTicketContattoAlternativoIndirizzo.Name = "MenuElementoTicketContattoAlternativoIndirizzo"
        Me.MenuElementoTicketContattoAlternativoIndirizzo.Size = New System.Drawing.Size(152, 22)
        Me.MenuElementoTicketContattoAlternativoIndirizzo.Text = "Indirizzo"
        '
        'MenuElementoTicketContattoAlternativoNote
        '
        Me.MenuElementoTicketContattoAlternativoNote.Name = "MenuElementoTicketContattoAlternativoNote"
        Me.MenuElementoTicketContattoAlternativoNote.Size = New System.Drawing.Size(152, 22)
        Me.MenuElementoTicketContattoAlternativoNote.Text = "Note"
        '
        'MenuElementoTicketTipoProblema
        '
        Me.MenuElementoTicketTipoProblema.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketTipoProblemaDescrizione1, Me.MenuElementoTicketTipoProblemaDescrizione2, Me.MenuElementoTicketTipoProblemaDescrizione3, Me.MenuElementoTicketTipoProblemaTitolo, Me.MenuElementoTicketTipoProblemaNote})
        Me.MenuElementoTicketTipoProblema.Name = "MenuElementoTicketTipoProblema"
        Me.MenuElementoTicketTipoProblema.Size = New System.Drawing.Size(205, 22)
        Me.MenuElementoTicketTipoProblema.Text = "Tipo di problema"
        '
        'MenuElementoTicketTipoProblemaDescrizione1
        '
        Me.MenuElementoTicketTipoProblemaDescrizione1.Name = "MenuElementoTicketTipoProblemaDescrizione1"
        Me.MenuElementoTicketTipoProblemaDescrizione1.Size = New System.Drawing.Size(190, 22)
        Me.MenuElementoTicketTipoProblemaDescrizione1.Text = "Descrizione (1° livello)"
        '
        'MenuElementoTicketTipoProblemaDescrizione2
        '
        Me.MenuElementoTicketTipoProblemaDescrizione2.Name = "MenuElementoTicketTipoProblemaDescrizione2"
        Me.MenuElementoTicketTipoProblemaDescrizione2.Size = New System.Drawing.Size(190, 22)
        Me.MenuElementoTicketTipoProblemaDescrizione2.Text = "Descrizione (2° livello)"
        '
        'MenuElementoTicketTipoProblemaDescrizione3
        '
        Me.MenuElementoTicketTipoProblemaDescrizione3.Name = "MenuElementoTicketTipoProblemaDescrizione3"
        Me.MenuElementoTicketTipoProblemaDescrizione3.Size = New System.Drawing.Size(190, 22)
        Me.MenuElementoTicketTipoProblemaDescrizione3.Text = "Descrizione (3° livello)"
        '
        'MenuElementoTicketTipoProblemaTitolo
        '
        Me.MenuElementoTicketTipoProblemaTitolo.Name = "MenuElementoTicketTipoProblemaTitolo"
        Me.MenuElementoTicketTipoProblemaTitolo.Size = New System.Drawing.Size(190, 22)
        Me.MenuElementoTicketTipoProblemaTitolo.Text = "Titolo"
        '
        'MenuElementoTicketTipoProblemaNote
        '
        Me.MenuElementoTicketTipoProblemaNote.Name = "MenuElementoTicketTipoProblemaNote"
        Me.MenuElementoTicketTipoProblemaNote.Size = New System.Drawing.Size(190, 22)
        Me.MenuElementoTicketTipoProblemaNote.Text = "Note"
        '
        'MenuElementoTicketSupportoInterno
        '
        Me.MenuElementoTicketSupportoInterno.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketSupportoInternoDescrizioneTipoGruppoSupporto1, Me.MenuElementoTicketSupportoInternoDescrizioneTipoGruppoSupporto2, Me.MenuElementoTicketSupportoInternoDescrizioneGruppoSupporto, Me.ToolStripMenuItem112, Me.MenuElementoTicketSupportoInternoApertura, Me.MenuElementoTicketSupportoInternoAssegnazione, Me.MenuElementoTicketSupportoInternoApprovazione, Me.MenuElementoTicketSupportoInternoLavorazione, Me.MenuElementoTicketSupportoInternoSospensione, Me.MenuElementoTicketSupportoInternoRiattivazione, Me.MenuElementoTicketSupportoInternoChiusura, Me.MenuElementoTicketSupportoInternoRiapertura, Me.MenuElementoTicketSupportoInternoModifica})
        Me.MenuElementoTicketSupportoInterno.Name = "MenuElementoTicketSupportoInterno"
        Me.MenuElementoTicketSupportoInterno.Size = New System.Drawing.Size(205, 22)
        Me.MenuElementoTicketSupportoInterno.Text = "Supporto interno"
        '
        'MenuElementoTicketSupportoInternoDescrizioneTipoGruppoSupporto1
        '
        Me.MenuElementoTicketSupportoInternoDescrizioneTipoGruppoSupporto1.Name = "MenuElementoTicketSupportoInternoDescrizioneTipoGruppoSupporto1"
        Me.MenuElementoTicketSupportoInternoDescrizioneTipoGruppoSupporto1.Size = New System.Drawing.Size(260, 22)
        Me.MenuElementoTicketSupportoInternoDescrizioneTipoGruppoSupporto1.Text = "Tipo gruppo di supporto (1° livello)"
        '
        'MenuElementoTicketSupportoInternoDescrizioneTipoGruppoSupporto2
        '
        Me.MenuElementoTicketSupportoInternoDescrizioneTipoGruppoSupporto2.Name = "MenuElementoTicketSupportoInternoDescrizioneTipoGruppoSupporto2"
        Me.MenuElementoTicketSupportoInternoDescrizioneTipoGruppoSupporto2.Size = New System.Drawing.Size(260, 22)
        Me.MenuElementoTicketSupportoInternoDescrizioneTipoGruppoSupporto2.Text = "Tipo gruppo di supporto (2° livello)"
        '
        'MenuElementoTicketSupportoInternoDescrizioneGruppoSupporto
        '
        Me.MenuElementoTicketSupportoInternoDescrizioneGruppoSupporto.Name = "MenuElementoTicketSupportoInternoDescrizioneGruppoSupporto"
        Me.MenuElementoTicketSupportoInternoDescrizioneGruppoSupporto.Size = New System.Drawing.Size(260, 22)
        Me.MenuElementoTicketSupportoInternoDescrizioneGruppoSupporto.Text = "Gruppo supporto"
        '
        'ToolStripMenuItem112
        '
        Me.ToolStripMenuItem112.Name = "ToolStripMenuItem112"
        Me.ToolStripMenuItem112.Size = New System.Drawing.Size(257, 6)
        '
        'MenuElementoTicketSupportoInternoApertura
        '
        Me.MenuElementoTicketSupportoInternoApertura.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketSupportoInternoAperturaOperatoreLogin, Me.MenuElementoTicketSupportoInternoAperturaOperatoreImmagine, Me.MenuElementoTicketSupportoInternoAperturaOperatoreDescrizione})
        Me.MenuElementoTicketSupportoInternoApertura.Name = "MenuElementoTicketSupportoInternoApertura"
        Me.MenuElementoTicketSupportoInternoApertura.Size = New System.Drawing.Size(260, 22)
        Me.MenuElementoTicketSupportoInternoApertura.Text = "Apertura"
        '
        'MenuElementoTicketSupportoInternoAperturaOperatoreLogin
        '
        Me.MenuElementoTicketSupportoInternoAperturaOperatoreLogin.Name = "MenuElementoTicketSupportoInternoAperturaOperatoreLogin"
        Me.MenuElementoTicketSupportoInternoAperturaOperatoreLogin.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoAperturaOperatoreLogin.Text = "Operatore (login)"
        '
        'MenuElementoTicketSupportoInternoAperturaOperatoreImmagine
        '
        Me.MenuElementoTicketSupportoInternoAperturaOperatoreImmagine.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        Me.MenuElementoTicketSupportoInternoAperturaOperatoreImmagine.Name = "MenuElementoTicketSupportoInternoAperturaOperatoreImmagine"
        Me.MenuElementoTicketSupportoInternoAperturaOperatoreImmagine.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoAperturaOperatoreImmagine.Text = "Operatore (immagine)"
        '
        'MenuElementoTicketSupportoInternoAperturaOperatoreDescrizione
        '
        Me.MenuElementoTicketSupportoInternoAperturaOperatoreDescrizione.Name = "MenuElementoTicketSupportoInternoAperturaOperatoreDescrizione"
        Me.MenuElementoTicketSupportoInternoAperturaOperatoreDescrizione.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoAperturaOperatoreDescrizione.Text = "Operatore (descrizione)"
        '
        'MenuElementoTicketSupportoInternoAssegnazione
        '
        Me.MenuElementoTicketSupportoInternoAssegnazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazione, Me.MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrente, Me.ToolStripMenuItem7, Me.MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoLogin, Me.MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoImmagine, Me.MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoDescrizione})
        Me.MenuElementoTicketSupportoInternoAssegnazione.Name = "MenuElementoTicketSupportoInternoAssegnazione"
        Me.MenuElementoTicketSupportoInternoAssegnazione.Size = New System.Drawing.Size(260, 22)
        Me.MenuElementoTicketSupportoInternoAssegnazione.Text = "Assegnazione"
        '
        'MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazione
        '
        Me.MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreLogin, Me.MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreImmagine, Me.MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreDescrizione})
        Me.MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazione.Name = "MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazione"
        Me.MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazione.Size = New System.Drawing.Size(253, 22)
        Me.MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazione.Text = "Prima assegnazione"
        '
        'MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreLogin
        '
        Me.MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreLogin.Name = "MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreLogin"
        Me.MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreLogin.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreLogin.Text = "Operatore (login)"
        '
        'MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreImmagine
        '
        Me.MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreImmagine.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        Me.MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreImmagine.Name = "MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreImmagine"
        Me.MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreImmagine.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreImmagine.Text = "Operatore (immagine)"
        '
        'MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreDescrizione
        '
        Me.MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreDescrizione.Name = "MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreDescrizione"
        Me.MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreDescrizione.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoAssegnazionePrimaAssegnazioneOperatoreDescrizione.Text = "Operatore (descrizione)"
        '
        'MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrente
        '
        Me.MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrente.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreLogin, Me.MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreImmagine, Me.MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreDescrizione})
        Me.MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrente.Name = "MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrente"
        Me.MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrente.Size = New System.Drawing.Size(253, 22)
        Me.MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrente.Text = "Assegnazione corrente"
        '
        'MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreLogin
        '
        Me.MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreLogin.Name = "MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreLogin"
        Me.MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreLogin.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreLogin.Text = "Operatore (login)"
        '
        'MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreImmagine
        '
        Me.MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreImmagine.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        Me.MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreImmagine.Name = "MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreImmagin" &
    "e"
        Me.MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreImmagine.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreImmagine.Text = "Operatore (immagine)"
        '
        'MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreDescrizione
        '
        Me.MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreDescrizione.Name = "MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreDescrizio" &
    "ne"
        Me.MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreDescrizione.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoAssegnazioneAssegnazioneCorrenteOperatoreDescrizione.Text = "Operatore (descrizione)"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(250, 6)
        '
        'MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoLogin
        '
        Me.MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoLogin.Name = "MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoLogin"
        Me.MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoLogin.Size = New System.Drawing.Size(253, 22)
        Me.MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoLogin.Text = "Operatore assegnato (login)"
        '
        'MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoImmagine
        '
        Me.MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoImmagine.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        Me.MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoImmagine.Name = "MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoImmagine"
        Me.MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoImmagine.Size = New System.Drawing.Size(253, 22)
        Me.MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoImmagine.Text = "Operatore assegnato (immagine)"
        '
        'MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoDescrizione
        '
        Me.MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoDescrizione.Name = "MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoDescrizione"
        Me.MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoDescrizione.Size = New System.Drawing.Size(253, 22)
        Me.MenuElementoTicketSupportoInternoAssegnazioneOperatoreAssegnatoDescrizione.Text = "Operatore assegnato (descrizione)"
        '
        'MenuElementoTicketSupportoInternoApprovazione
        '
        Me.MenuElementoTicketSupportoInternoApprovazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketSupportoInternoApprovazioneOperatoreLogin, Me.MenuElementoTicketSupportoInternoApprovazioneOperatoreImmagine, Me.MenuElementoTicketSupportoInternoApprovazioneOperatoreDescrizione})
        Me.MenuElementoTicketSupportoInternoApprovazione.Name = "MenuElementoTicketSupportoInternoApprovazione"
        Me.MenuElementoTicketSupportoInternoApprovazione.Size = New System.Drawing.Size(260, 22)
        Me.MenuElementoTicketSupportoInternoApprovazione.Text = "Approvazione"
        '
        'MenuElementoTicketSupportoInternoApprovazioneOperatoreLogin
        '
        Me.MenuElementoTicketSupportoInternoApprovazioneOperatoreLogin.Name = "MenuElementoTicketSupportoInternoApprovazioneOperatoreLogin"
        Me.MenuElementoTicketSupportoInternoApprovazioneOperatoreLogin.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoApprovazioneOperatoreLogin.Text = "Operatore (login)"
        '
        'MenuElementoTicketSupportoInternoApprovazioneOperatoreImmagine
        '
        Me.MenuElementoTicketSupportoInternoApprovazioneOperatoreImmagine.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        Me.MenuElementoTicketSupportoInternoApprovazioneOperatoreImmagine.Name = "MenuElementoTicketSupportoInternoApprovazioneOperatoreImmagine"
        Me.MenuElementoTicketSupportoInternoApprovazioneOperatoreImmagine.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoApprovazioneOperatoreImmagine.Text = "Operatore (immagine)"
        '
        'MenuElementoTicketSupportoInternoApprovazioneOperatoreDescrizione
        '
        Me.MenuElementoTicketSupportoInternoApprovazioneOperatoreDescrizione.Name = "MenuElementoTicketSupportoInternoApprovazioneOperatoreDescrizione"
        Me.MenuElementoTicketSupportoInternoApprovazioneOperatoreDescrizione.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoApprovazioneOperatoreDescrizione.Text = "Operatore (descrizione)"
        '
        'MenuElementoTicketSupportoInternoLavorazione
        '
        Me.MenuElementoTicketSupportoInternoLavorazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketSupportoInternoLavorazioneDurata})
        Me.MenuElementoTicketSupportoInternoLavorazione.Name = "MenuElementoTicketSupportoInternoLavorazione"
        Me.MenuElementoTicketSupportoInternoLavorazione.Size = New System.Drawing.Size(260, 22)
        Me.MenuElementoTicketSupportoInternoLavorazione.Text = "Lavorazione"
        '
        'MenuElementoTicketSupportoInternoLavorazioneDurata
        '
        Me.MenuElementoTicketSupportoInternoLavorazioneDurata.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketSupportoInternoLavorazioneDurataSecondi, Me.MenuElementoTicketSupportoInternoLavorazioneDurataSecondiTotali, Me.MenuElementoTicketSupportoInternoLavorazioneDurataMinuti, Me.MenuElementoTicketSupportoInternoLavorazioneDurataMinutiTotali, Me.MenuElementoTicketSupportoInternoLavorazioneDurataOre, Me.MenuElementoTicketSupportoInternoLavorazioneDurataOreTotali, Me.MenuElementoTicketSupportoInternoLavorazioneDurataGiorni, Me.MenuElementoTicketSupportoInternoLavorazioneDurataGiorniTotali})
        Me.MenuElementoTicketSupportoInternoLavorazioneDurata.Name = "MenuElementoTicketSupportoInternoLavorazioneDurata"
        Me.MenuElementoTicketSupportoInternoLavorazioneDurata.Size = New System.Drawing.Size(109, 22)
        Me.MenuElementoTicketSupportoInternoLavorazioneDurata.Text = "Durata"
        '
        'MenuElementoTicketSupportoInternoLavorazioneDurataSecondi
        '
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataSecondi.Name = "MenuElementoTicketSupportoInternoLavorazioneDurataSecondi"
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataSecondi.Size = New System.Drawing.Size(146, 22)
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataSecondi.Text = "Secondi"
        '
        'MenuElementoTicketSupportoInternoLavorazioneDurataSecondiTotali
        '
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataSecondiTotali.Name = "MenuElementoTicketSupportoInternoLavorazioneDurataSecondiTotali"
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataSecondiTotali.Size = New System.Drawing.Size(146, 22)
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataSecondiTotali.Text = "Secondi totali"
        '
        'MenuElementoTicketSupportoInternoLavorazioneDurataMinuti
        '
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataMinuti.Name = "MenuElementoTicketSupportoInternoLavorazioneDurataMinuti"
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataMinuti.Size = New System.Drawing.Size(146, 22)
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataMinuti.Text = "Minuti"
        '
        'MenuElementoTicketSupportoInternoLavorazioneDurataMinutiTotali
        '
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataMinutiTotali.Name = "MenuElementoTicketSupportoInternoLavorazioneDurataMinutiTotali"
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataMinutiTotali.Size = New System.Drawing.Size(146, 22)
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataMinutiTotali.Text = "Minuti totali"
        '
        'MenuElementoTicketSupportoInternoLavorazioneDurataOre
        '
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataOre.Name = "MenuElementoTicketSupportoInternoLavorazioneDurataOre"
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataOre.Size = New System.Drawing.Size(146, 22)
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataOre.Text = "Ore"
        '
        'MenuElementoTicketSupportoInternoLavorazioneDurataOreTotali
        '
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataOreTotali.Name = "MenuElementoTicketSupportoInternoLavorazioneDurataOreTotali"
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataOreTotali.Size = New System.Drawing.Size(146, 22)
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataOreTotali.Text = "Ore totali"
        '
        'MenuElementoTicketSupportoInternoLavorazioneDurataGiorni
        '
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataGiorni.Name = "MenuElementoTicketSupportoInternoLavorazioneDurataGiorni"
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataGiorni.Size = New System.Drawing.Size(146, 22)
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataGiorni.Text = "Giorni"
        '
        'MenuElementoTicketSupportoInternoLavorazioneDurataGiorniTotali
        '
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataGiorniTotali.Name = "MenuElementoTicketSupportoInternoLavorazioneDurataGiorniTotali"
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataGiorniTotali.Size = New System.Drawing.Size(146, 22)
        Me.MenuElementoTicketSupportoInternoLavorazioneDurataGiorniTotali.Text = "Giorni totali"
        '
        'MenuElementoTicketSupportoInternoSospensione
        '
        Me.MenuElementoTicketSupportoInternoSospensione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketSupportoInternoSospensioneDescrizione, Me.ToolStripMenuItem11, Me.MenuElementoTicketSupportoInternoSospensioneOperatoreLogin, Me.MenuElementoTicketSupportoInternoSospensioneOperatoreImmagine, Me.MenuElementoTicketSupportoInternoSospensioneOperatoreDescrizione})
        Me.MenuElementoTicketSupportoInternoSospensione.Name = "MenuElementoTicketSupportoInternoSospensione"
        Me.MenuElementoTicketSupportoInternoSospensione.Size = New System.Drawing.Size(260, 22)
        Me.MenuElementoTicketSupportoInternoSospensione.Text = "Sospensione"
        '
        'MenuElementoTicketSupportoInternoSospensioneDescrizione
        '
        Me.MenuElementoTicketSupportoInternoSospensioneDescrizione.Name = "MenuElementoTicketSupportoInternoSospensioneDescrizione"
        Me.MenuElementoTicketSupportoInternoSospensioneDescrizione.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoSospensioneDescrizione.Text = "Descrizione"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(194, 6)
        '
        'MenuElementoTicketSupportoInternoSospensioneOperatoreLogin
        '
        Me.MenuElementoTicketSupportoInternoSospensioneOperatoreLogin.Name = "MenuElementoTicketSupportoInternoSospensioneOperatoreLogin"
        Me.MenuElementoTicketSupportoInternoSospensioneOperatoreLogin.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoSospensioneOperatoreLogin.Text = "Operatore (login)"
        '
        'MenuElementoTicketSupportoInternoSospensioneOperatoreImmagine
        '
        Me.MenuElementoTicketSupportoInternoSospensioneOperatoreImmagine.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        Me.MenuElementoTicketSupportoInternoSospensioneOperatoreImmagine.Name = "MenuElementoTicketSupportoInternoSospensioneOperatoreImmagine"
        Me.MenuElementoTicketSupportoInternoSospensioneOperatoreImmagine.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoSospensioneOperatoreImmagine.Text = "Operatore (immagine)"
        '
        'MenuElementoTicketSupportoInternoSospensioneOperatoreDescrizione
        '
        Me.MenuElementoTicketSupportoInternoSospensioneOperatoreDescrizione.Name = "MenuElementoTicketSupportoInternoSospensioneOperatoreDescrizione"
        Me.MenuElementoTicketSupportoInternoSospensioneOperatoreDescrizione.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoSospensioneOperatoreDescrizione.Text = "Operatore (descrizione)"
        '
        'MenuElementoTicketSupportoInternoRiattivazione
        '
        Me.MenuElementoTicketSupportoInternoRiattivazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketSupportoInternoRiattivazioneOperatoreLogin, Me.MenuElementoTicketSupportoInternoRiattivazioneOperatoreImmagine, Me.MenuElementoTicketSupportoInternoRiattivazioneOperatoreDescrizione})
        Me.MenuElementoTicketSupportoInternoRiattivazione.Name = "MenuElementoTicketSupportoInternoRiattivazione"
        Me.MenuElementoTicketSupportoInternoRiattivazione.Size = New System.Drawing.Size(260, 22)
        Me.MenuElementoTicketSupportoInternoRiattivazione.Text = "Riattivazione"
        '
        'MenuElementoTicketSupportoInternoRiattivazioneOperatoreLogin
        '
        Me.MenuElementoTicketSupportoInternoRiattivazioneOperatoreLogin.Name = "MenuElementoTicketSupportoInternoRiattivazioneOperatoreLogin"
        Me.MenuElementoTicketSupportoInternoRiattivazioneOperatoreLogin.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoRiattivazioneOperatoreLogin.Text = "Operatore (login)"
        '
        'MenuElementoTicketSupportoInternoRiattivazioneOperatoreImmagine
        '
        Me.MenuElementoTicketSupportoInternoRiattivazioneOperatoreImmagine.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        Me.MenuElementoTicketSupportoInternoRiattivazioneOperatoreImmagine.Name = "MenuElementoTicketSupportoInternoRiattivazioneOperatoreImmagine"
        Me.MenuElementoTicketSupportoInternoRiattivazioneOperatoreImmagine.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoRiattivazioneOperatoreImmagine.Text = "Operatore (immagine)"
        '
        'MenuElementoTicketSupportoInternoRiattivazioneOperatoreDescrizione
        '
        Me.MenuElementoTicketSupportoInternoRiattivazioneOperatoreDescrizione.Name = "MenuElementoTicketSupportoInternoRiattivazioneOperatoreDescrizione"
        Me.MenuElementoTicketSupportoInternoRiattivazioneOperatoreDescrizione.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoRiattivazioneOperatoreDescrizione.Text = "Operatore (descrizione)"
        '
        'MenuElementoTicketSupportoInternoChiusura
        '
        Me.MenuElementoTicketSupportoInternoChiusura.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketSupportoInternoChiusuraTipoSoluzione1Descrizione, Me.MenuElementoTicketSupportoInternoChiusuraTipoSoluzione2Descrizione, Me.MenuElementoTicketSupportoInternoChiusuraTipoSoluzione3Descrizione, Me.MenuElementoTicketSupportoInternoChiusuraNoteSoluzione, Me.ToolStripMenuItem10, Me.MenuElementoTicketSupportoInternoChiusuraOperatoreLogin, Me.MenuElementoTicketSupportoInternoChiusuraOperatoreImmagine, Me.MenuElementoTicketSupportoInternoChiusuraOperatoreDescrizione})
        Me.MenuElementoTicketSupportoInternoChiusura.Name = "MenuElementoTicketSupportoInternoChiusura"
        Me.MenuElementoTicketSupportoInternoChiusura.Size = New System.Drawing.Size(260, 22)
        Me.MenuElementoTicketSupportoInternoChiusura.Text = "Chiusura"
        '
        'MenuElementoTicketSupportoInternoChiusuraTipoSoluzione1Descrizione
        '
        Me.MenuElementoTicketSupportoInternoChiusuraTipoSoluzione1Descrizione.Name = "MenuElementoTicketSupportoInternoChiusuraTipoSoluzione1Descrizione"
        Me.MenuElementoTicketSupportoInternoChiusuraTipoSoluzione1Descrizione.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoChiusuraTipoSoluzione1Descrizione.Text = "Descrizione (1° livello)"
        '
        'MenuElementoTicketSupportoInternoChiusuraTipoSoluzione2Descrizione
        '
        Me.MenuElementoTicketSupportoInternoChiusuraTipoSoluzione2Descrizione.Name = "MenuElementoTicketSupportoInternoChiusuraTipoSoluzione2Descrizione"
        Me.MenuElementoTicketSupportoInternoChiusuraTipoSoluzione2Descrizione.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoChiusuraTipoSoluzione2Descrizione.Text = "Descrizione (2° livello)"
        '
        'MenuElementoTicketSupportoInternoChiusuraTipoSoluzione3Descrizione
        '
        Me.MenuElementoTicketSupportoInternoChiusuraTipoSoluzione3Descrizione.Name = "MenuElementoTicketSupportoInternoChiusuraTipoSoluzione3Descrizione"
        Me.MenuElementoTicketSupportoInternoChiusuraTipoSoluzione3Descrizione.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoChiusuraTipoSoluzione3Descrizione.Text = "Descrizione (3° livello)"
        '
        'MenuElementoTicketSupportoInternoChiusuraNoteSoluzione
        '
        Me.MenuElementoTicketSupportoInternoChiusuraNoteSoluzione.Name = "MenuElementoTicketSupportoInternoChiusuraNoteSoluzione"
        Me.MenuElementoTicketSupportoInternoChiusuraNoteSoluzione.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoChiusuraNoteSoluzione.Text = "Note chiusura"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(194, 6)
        '
        'MenuElementoTicketSupportoInternoChiusuraOperatoreLogin
        '
        Me.MenuElementoTicketSupportoInternoChiusuraOperatoreLogin.Name = "MenuElementoTicketSupportoInternoChiusuraOperatoreLogin"
        Me.MenuElementoTicketSupportoInternoChiusuraOperatoreLogin.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoChiusuraOperatoreLogin.Text = "Operatore (login)"
        '
        'MenuElementoTicketSupportoInternoChiusuraOperatoreImmagine
        '
        Me.MenuElementoTicketSupportoInternoChiusuraOperatoreImmagine.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        Me.MenuElementoTicketSupportoInternoChiusuraOperatoreImmagine.Name = "MenuElementoTicketSupportoInternoChiusuraOperatoreImmagine"
        Me.MenuElementoTicketSupportoInternoChiusuraOperatoreImmagine.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoChiusuraOperatoreImmagine.Text = "Operatore (immagine)"
        '
        'MenuElementoTicketSupportoInternoChiusuraOperatoreDescrizione
        '
        Me.MenuElementoTicketSupportoInternoChiusuraOperatoreDescrizione.Name = "MenuElementoTicketSupportoInternoChiusuraOperatoreDescrizione"
        Me.MenuElementoTicketSupportoInternoChiusuraOperatoreDescrizione.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoChiusuraOperatoreDescrizione.Text = "Operatore (descrizione)"
        '
        'MenuElementoTicketSupportoInternoRiapertura
        '
        Me.MenuElementoTicketSupportoInternoRiapertura.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketSupportoInternoRiaperturaOperatoreLogin, Me.MenuElementoTicketSupportoInternoRiaperturaOperatoreImmagine, Me.MenuElementoTicketSupportoInternoRiaperturaOperatoreDescrizione})
        Me.MenuElementoTicketSupportoInternoRiapertura.Name = "MenuElementoTicketSupportoInternoRiapertura"
        Me.MenuElementoTicketSupportoInternoRiapertura.Size = New System.Drawing.Size(260, 22)
        Me.MenuElementoTicketSupportoInternoRiapertura.Text = "Riapertura"
        '
        'MenuElementoTicketSupportoInternoRiaperturaOperatoreLogin
        '
        Me.MenuElementoTicketSupportoInternoRiaperturaOperatoreLogin.Name = "MenuElementoTicketSupportoInternoRiaperturaOperatoreLogin"
        Me.MenuElementoTicketSupportoInternoRiaperturaOperatoreLogin.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoRiaperturaOperatoreLogin.Text = "Operatore (login)"
        '
        'MenuElementoTicketSupportoInternoRiaperturaOperatoreImmagine
        '
        Me.MenuElementoTicketSupportoInternoRiaperturaOperatoreImmagine.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        Me.MenuElementoTicketSupportoInternoRiaperturaOperatoreImmagine.Name = "MenuElementoTicketSupportoInternoRiaperturaOperatoreImmagine"
        Me.MenuElementoTicketSupportoInternoRiaperturaOperatoreImmagine.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoRiaperturaOperatoreImmagine.Text = "Operatore (immagine)"
        '
        'MenuElementoTicketSupportoInternoRiaperturaOperatoreDescrizione
        '
        Me.MenuElementoTicketSupportoInternoRiaperturaOperatoreDescrizione.Name = "MenuElementoTicketSupportoInternoRiaperturaOperatoreDescrizione"
        Me.MenuElementoTicketSupportoInternoRiaperturaOperatoreDescrizione.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoRiaperturaOperatoreDescrizione.Text = "Operatore (descrizione)"
        '
        'MenuElementoTicketSupportoInternoModifica
        '
        Me.MenuElementoTicketSupportoInternoModifica.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketSupportoInternoModificaOperatoreLogin, Me.MenuElementoTicketSupportoInternoModificaOperatoreImmagine, Me.MenuElementoTicketSupportoInternoModificaOperatoreDescrizione})
        Me.MenuElementoTicketSupportoInternoModifica.Name = "MenuElementoTicketSupportoInternoModifica"
        Me.MenuElementoTicketSupportoInternoModifica.Size = New System.Drawing.Size(260, 22)
        Me.MenuElementoTicketSupportoInternoModifica.Text = "Modifica"
        '
        'MenuElementoTicketSupportoInternoModificaOperatoreLogin
        '
        Me.MenuElementoTicketSupportoInternoModificaOperatoreLogin.Name = "MenuElementoTicketSupportoInternoModificaOperatoreLogin"
        Me.MenuElementoTicketSupportoInternoModificaOperatoreLogin.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoModificaOperatoreLogin.Text = "Operatore (login)"
        '
        'MenuElementoTicketSupportoInternoModificaOperatoreImmagine
        '
        Me.MenuElementoTicketSupportoInternoModificaOperatoreImmagine.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        Me.MenuElementoTicketSupportoInternoModificaOperatoreImmagine.Name = "MenuElementoTicketSupportoInternoModificaOperatoreImmagine"
        Me.MenuElementoTicketSupportoInternoModificaOperatoreImmagine.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoModificaOperatoreImmagine.Text = "Operatore (immagine)"
        '
        'MenuElementoTicketSupportoInternoModificaOperatoreDescrizione
        '
        Me.MenuElementoTicketSupportoInternoModificaOperatoreDescrizione.Name = "MenuElementoTicketSupportoInternoModificaOperatoreDescrizione"
        Me.MenuElementoTicketSupportoInternoModificaOperatoreDescrizione.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoTicketSupportoInternoModificaOperatoreDescrizione.Text = "Operatore (descrizione)"
        '
        'MenuElementoTicketSupportoEsterno
        '
        Me.MenuElementoTicketSupportoEsterno.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketSupportoEsternoFornitore, Me.MenuElementoTicketSupportoEsternoContratto, Me.MenuElementoTicketSupportoEsternoPriorità, Me.MenuElementoTicketSupportoEsternoCopertura})
        Me.MenuElementoTicketSupportoEsterno.Name = "MenuElementoTicketSupportoEsterno"
        Me.MenuElementoTicketSupportoEsterno.Size = New System.Drawing.Size(205, 22)
        Me.MenuElementoTicketSupportoEsterno.Text = "Supporto esterno"
        '
        'MenuElementoTicketSupportoEsternoFornitore
        '
        Me.MenuElementoTicketSupportoEsternoFornitore.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketSupportoEsternoFornitoreDescrizione, Me.MenuElementoTicketSupportoEsternoFornitoreIndirizzo, Me.MenuElementoTicketSupportoEsternoFornitoreTelefono, Me.MenuElementoTicketSupportoEsternoFornitoreeMail, Me.MenuElementoTicketSupportoEsternoFornitoreSitoWeb, Me.MenuElementoTicketSupportoEsternoFornitoreNote})
        Me.MenuElementoTicketSupportoEsternoFornitore.Name = "MenuElementoTicketSupportoEsternoFornitore"
        Me.MenuElementoTicketSupportoEsternoFornitore.Size = New System.Drawing.Size(173, 22)
        Me.MenuElementoTicketSupportoEsternoFornitore.Text = "Fornitore supporto"
        '
        'MenuElementoTicketSupportoEsternoFornitoreDescrizione
        '
        Me.MenuElementoTicketSupportoEsternoFornitoreDescrizione.Name = "MenuElementoTicketSupportoEsternoFornitoreDescrizione"
        Me.MenuElementoTicketSupportoEsternoFornitoreDescrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoTicketSupportoEsternoFornitoreDescrizione.Text = "Descrizione"
        '
        'MenuElementoTicketSupportoEsternoFornitoreIndirizzo
        '
        Me.MenuElementoTicketSupportoEsternoFornitoreIndirizzo.Name = "MenuElementoTicketSupportoEsternoFornitoreIndirizzo"
        Me.MenuElementoTicketSupportoEsternoFornitoreIndirizzo.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoTicketSupportoEsternoFornitoreIndirizzo.Text = "Indirizzo"
        '
        'MenuElementoTicketSupportoEsternoFornitoreTelefono
        '
        Me.MenuElementoTicketSupportoEsternoFornitoreTelefono.Name = "MenuElementoTicketSupportoEsternoFornitoreTelefono"
        Me.MenuElementoTicketSupportoEsternoFornitoreTelefono.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoTicketSupportoEsternoFornitoreTelefono.Text = "Telefono"
        '
        'MenuElementoTicketSupportoEsternoFornitoreeMail
        '
        Me.MenuElementoTicketSupportoEsternoFornitoreeMail.Name = "MenuElementoTicketSupportoEsternoFornitoreeMail"
        Me.MenuElementoTicketSupportoEsternoFornitoreeMail.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoTicketSupportoEsternoFornitoreeMail.Text = "eMail"
        '
        'MenuElementoTicketSupportoEsternoFornitoreSitoWeb
        '
        Me.MenuElementoTicketSupportoEsternoFornitoreSitoWeb.Name = "MenuElementoTicketSupportoEsternoFornitoreSitoWeb"
        Me.MenuElementoTicketSupportoEsternoFornitoreSitoWeb.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoTicketSupportoEsternoFornitoreSitoWeb.Text = "Sito web"
        '
        'MenuElementoTicketSupportoEsternoFornitoreNote
        '
        Me.MenuElementoTicketSupportoEsternoFornitoreNote.Name = "MenuElementoTicketSupportoEsternoFornitoreNote"
        Me.MenuElementoTicketSupportoEsternoFornitoreNote.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoTicketSupportoEsternoFornitoreNote.Text = "Note"
        '
        'MenuElementoTicketSupportoEsternoContratto
        '
        Me.MenuElementoTicketSupportoEsternoContratto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketSupportoEsternoContrattoDescrizione, Me.MenuElementoTicketSupportoEsternoContrattoDataScadenza, Me.MenuElementoTicketSupportoEsternoContrattoTicketRimanenti, Me.MenuElementoTicketSupportoEsternoContrattoNote})
        Me.MenuElementoTicketSupportoEsternoContratto.Name = "MenuElementoTicketSupportoEsternoContratto"
        Me.MenuElementoTicketSupportoEsternoContratto.Size = New System.Drawing.Size(173, 22)
        Me.MenuElementoTicketSupportoEsternoContratto.Text = "Contratto"
        '
        'MenuElementoTicketSupportoEsternoContrattoDescrizione
        '
        Me.MenuElementoTicketSupportoEsternoContrattoDescrizione.Name = "MenuElementoTicketSupportoEsternoContrattoDescrizione"
        Me.MenuElementoTicketSupportoEsternoContrattoDescrizione.Size = New System.Drawing.Size(160, 22)
        Me.MenuElementoTicketSupportoEsternoContrattoDescrizione.Text = "Descrizione"
        '
        'MenuElementoTicketSupportoEsternoContrattoDataScadenza
        '
        Me.MenuElementoTicketSupportoEsternoContrattoDataScadenza.Name = "MenuElementoTicketSupportoEsternoContrattoDataScadenza"
        Me.MenuElementoTicketSupportoEsternoContrattoDataScadenza.Size = New System.Drawing.Size(160, 22)
        Me.MenuElementoTicketSupportoEsternoContrattoDataScadenza.Text = "Data scadenza"
        '
        'MenuElementoTicketSupportoEsternoContrattoTicketRimanenti
        '
        Me.MenuElementoTicketSupportoEsternoContrattoTicketRimanenti.Name = "MenuElementoTicketSupportoEsternoContrattoTicketRimanenti"
        Me.MenuElementoTicketSupportoEsternoContrattoTicketRimanenti.Size = New System.Drawing.Size(160, 22)
        Me.MenuElementoTicketSupportoEsternoContrattoTicketRimanenti.Text = "Ticket rimanenti"
        '
        'MenuElementoTicketSupportoEsternoContrattoNote
        '
        Me.MenuElementoTicketSupportoEsternoContrattoNote.Name = "MenuElementoTicketSupportoEsternoContrattoNote"
        Me.MenuElementoTicketSupportoEsternoContrattoNote.Size = New System.Drawing.Size(160, 22)
        Me.MenuElementoTicketSupportoEsternoContrattoNote.Text = "Note"
        '
        'MenuElementoTicketSupportoEsternoPriorità
        '
        Me.MenuElementoTicketSupportoEsternoPriorità.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketSupportoEsternoPrioritàDescrizione, Me.MenuElementoTicketSupportoEsternoPrioritàMinutiPrimaAssegnazione, Me.MenuElementoTicketSupportoEsternoPrioritàMinutiPrimaLavorazione, Me.MenuElementoTicketSupportoEsternoPrioritàMinutiChiusura})
        Me.MenuElementoTicketSupportoEsternoPriorità.Name = "MenuElementoTicketSupportoEsternoPriorità"
        Me.MenuElementoTicketSupportoEsternoPriorità.Size = New System.Drawing.Size(173, 22)
        Me.MenuElementoTicketSupportoEsternoPriorità.Text = "Priorità"
        '
        'MenuElementoTicketSupportoEsternoPrioritàDescrizione
        '
        Me.MenuElementoTicketSupportoEsternoPrioritàDescrizione.Name = "MenuElementoTicketSupportoEsternoPrioritàDescrizione"
        Me.MenuElementoTicketSupportoEsternoPrioritàDescrizione.Size = New System.Drawing.Size(216, 22)
        Me.MenuElementoTicketSupportoEsternoPrioritàDescrizione.Text = "Descrizione"
        '
        'MenuElementoTicketSupportoEsternoPrioritàMinutiPrimaAssegnazione
        '
        Me.MenuElementoTicketSupportoEsternoPrioritàMinutiPrimaAssegnazione.Name = "MenuElementoTicketSupportoEsternoPrioritàMinutiPrimaAssegnazione"
        Me.MenuElementoTicketSupportoEsternoPrioritàMinutiPrimaAssegnazione.Size = New System.Drawing.Size(216, 22)
        Me.MenuElementoTicketSupportoEsternoPrioritàMinutiPrimaAssegnazione.Text = "Minuti prima assegnazione"
        '
        'MenuElementoTicketSupportoEsternoPrioritàMinutiPrimaLavorazione
        '
        Me.MenuElementoTicketSupportoEsternoPrioritàMinutiPrimaLavorazione.Name = "MenuElementoTicketSupportoEsternoPrioritàMinutiPrimaLavorazione"
        Me.MenuElementoTicketSupportoEsternoPrioritàMinutiPrimaLavorazione.Size = New System.Drawing.Size(216, 22)
        Me.MenuElementoTicketSupportoEsternoPrioritàMinutiPrimaLavorazione.Text = "Minuti prima lavorazione"
        '
        'MenuElementoTicketSupportoEsternoPrioritàMinutiChiusura
        '
        Me.MenuElementoTicketSupportoEsternoPrioritàMinutiChiusura.Name = "MenuElementoTicketSupportoEsternoPrioritàMinutiChiusura"
        Me.MenuElementoTicketSupportoEsternoPrioritàMinutiChiusura.Size = New System.Drawing.Size(216, 22)
        Me.MenuElementoTicketSupportoEsternoPrioritàMinutiChiusura.Text = "Minuti chiusura"
        '
        'MenuElementoTicketSupportoEsternoCopertura
        '
        Me.MenuElementoTicketSupportoEsternoCopertura.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketSupportoEsternoCoperturaDescrizione})
        Me.MenuElementoTicketSupportoEsternoCopertura.Name = "MenuElementoTicketSupportoEsternoCopertura"
        Me.MenuElementoTicketSupportoEsternoCopertura.Size = New System.Drawing.Size(173, 22)
        Me.MenuElementoTicketSupportoEsternoCopertura.Text = "Copertura"
        '
        'MenuElementoTicketSupportoEsternoCoperturaDescrizione
        '
        Me.MenuElementoTicketSupportoEsternoCoperturaDescrizione.Name = "MenuElementoTicketSupportoEsternoCoperturaDescrizione"
        Me.MenuElementoTicketSupportoEsternoCoperturaDescrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoTicketSupportoEsternoCoperturaDescrizione.Text = "Descrizione"
    End Sub

End Class
