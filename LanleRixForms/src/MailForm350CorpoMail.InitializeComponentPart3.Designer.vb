Partial Class MailForm350CorpoMail
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        '
        'MenuElementoPostazionePosizioneArea
        '
        Me.MenuElementoPostazionePosizioneArea.Text = "Area"
        '
        'MenuElementoPostazionePosizioneSito
        '
        Me.MenuElementoPostazionePosizioneSito.Name = "MenuElementoPostazionePosizioneSito"
        Me.MenuElementoPostazionePosizioneSito.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoPostazionePosizioneSito.Text = "Sito"
        '
        'MenuElementoPostazionePosizioneBuilding
        '
        Me.MenuElementoPostazionePosizioneBuilding.Name = "MenuElementoPostazionePosizioneBuilding"
        Me.MenuElementoPostazionePosizioneBuilding.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoPostazionePosizioneBuilding.Text = "Building"
        '
        'MenuElementoPostazionePosizionePiano
        '
        Me.MenuElementoPostazionePosizionePiano.Name = "MenuElementoPostazionePosizionePiano"
        Me.MenuElementoPostazionePosizionePiano.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoPostazionePosizionePiano.Text = "Piano"
        '
        'MenuElementoPostazionePosizioneRoom
        '
        Me.MenuElementoPostazionePosizioneRoom.Name = "MenuElementoPostazionePosizioneRoom"
        Me.MenuElementoPostazionePosizioneRoom.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoPostazionePosizioneRoom.Text = "Room"
        '
        'ToolStripMenuItem21
        '
        Me.ToolStripMenuItem21.Name = "ToolStripMenuItem21"
        Me.ToolStripMenuItem21.Size = New System.Drawing.Size(173, 6)
        '
        'MenuElementoPostazioneCreazione
        '
        Me.MenuElementoPostazioneCreazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneCreazioneData, Me.MenuElementoPostazioneCreazioneOperatoreLogin, Me.MenuElementoPostazioneCreazioneOperatoreImmagine, Me.MenuElementoPostazioneCreazioneOperatoreDescrizione})
        Me.MenuElementoPostazioneCreazione.Name = "MenuElementoPostazioneCreazione"
        Me.MenuElementoPostazioneCreazione.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneCreazione.Text = "Creazione"
        '
        'MenuElementoPostazioneCreazioneData
        '
        Me.MenuElementoPostazioneCreazioneData.Name = "MenuElementoPostazioneCreazioneData"
        Me.MenuElementoPostazioneCreazioneData.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoPostazioneCreazioneData.Text = "Data"
        '
        'MenuElementoPostazioneCreazioneOperatoreLogin
        '
        Me.MenuElementoPostazioneCreazioneOperatoreLogin.Name = "MenuElementoPostazioneCreazioneOperatoreLogin"
        Me.MenuElementoPostazioneCreazioneOperatoreLogin.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoPostazioneCreazioneOperatoreLogin.Text = "Operatore (login)"
        '
        'MenuElementoPostazioneCreazioneOperatoreImmagine
        '
        Me.MenuElementoPostazioneCreazioneOperatoreImmagine.Image = Global.LanleRix.Forms.My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        Me.MenuElementoPostazioneCreazioneOperatoreImmagine.Name = "MenuElementoPostazioneCreazioneOperatoreImmagine"
        Me.MenuElementoPostazioneCreazioneOperatoreImmagine.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoPostazioneCreazioneOperatoreImmagine.Text = "Operatore (immagine)"
        '
        'MenuElementoPostazioneCreazioneOperatoreDescrizione
        '
        Me.MenuElementoPostazioneCreazioneOperatoreDescrizione.Name = "MenuElementoPostazioneCreazioneOperatoreDescrizione"
        Me.MenuElementoPostazioneCreazioneOperatoreDescrizione.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoPostazioneCreazioneOperatoreDescrizione.Text = "Operatore (descrizione)"
        '
        'MenuElementoOggettoHardware
        '
        Me.MenuElementoOggettoHardware.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareDescrizione, Me.MenuElementoOggettoHardwareDescrizioneEstesa, Me.MenuElementoOggettoHardwareNote, Me.MenuElementoOggettoHardwareSupporto, Me.MenuElementoOggettoHardwareContabilità, Me.MenuElementoOggettoHardwareCentriDiCosto, Me.ToolStripMenuItem17, Me.MenuElementoOggettoHardwareProprietario, Me.ToolStripMenuItem18, Me.MenuElementoOggettoHardwareModello, Me.MenuElementoOggettoHardwareRete, Me.MenuElementoOggettoHardwareFonia, Me.ToolStripMenuItem19, Me.MenuElementoOggettoHardwareSoftware, Me.MenuElementoOggettoHardwareHardware, Me.MenuElementoOggettoHardwareFlag, Me.ToolStripMenuItem20, Me.MenuElementoOggettoHardwareCreazione})
        Me.MenuElementoOggettoHardware.Name = "MenuElementoOggettoHardware"
        Me.MenuElementoOggettoHardware.Size = New System.Drawing.Size(170, 22)
        Me.MenuElementoOggettoHardware.Text = "Oggetto hardware"
        '
        'MenuElementoOggettoHardwareDescrizione
        '
        Me.MenuElementoOggettoHardwareDescrizione.Name = "MenuElementoOggettoHardwareDescrizione"
        Me.MenuElementoOggettoHardwareDescrizione.Size = New System.Drawing.Size(169, 22)
        Me.MenuElementoOggettoHardwareDescrizione.Text = "Descrizione"
        '
        'MenuElementoOggettoHardwareDescrizioneEstesa
        '
        Me.MenuElementoOggettoHardwareDescrizioneEstesa.Name = "MenuElementoOggettoHardwareDescrizioneEstesa"
        Me.MenuElementoOggettoHardwareDescrizioneEstesa.Size = New System.Drawing.Size(169, 22)
        Me.MenuElementoOggettoHardwareDescrizioneEstesa.Text = "Descrizione estesa"
        '
        'MenuElementoOggettoHardwareNote
        '
        Me.MenuElementoOggettoHardwareNote.Name = "MenuElementoOggettoHardwareNote"
        Me.MenuElementoOggettoHardwareNote.Size = New System.Drawing.Size(169, 22)
        Me.MenuElementoOggettoHardwareNote.Text = "Note"
        '
        'MenuElementoOggettoHardwareSupporto
        '
        Me.MenuElementoOggettoHardwareSupporto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareSupportoDecorrenzaGaranzia, Me.MenuElementoOggettoHardwareSupportoDurataGaranziaMesi, Me.MenuElementoOggettoHardwareSupportoScadenzaGaranzia, Me.ToolStripMenuItem77, Me.MenuElementoOggettoHardwareSupportoSerialNumber, Me.MenuElementoOggettoHardwareSupportoSerialNumber2, Me.MenuElementoOggettoHardwareSupportoMatricola, Me.MenuElementoOggettoHardwareSupportoUUID})
        Me.MenuElementoOggettoHardwareSupporto.Name = "MenuElementoOggettoHardwareSupporto"
        Me.MenuElementoOggettoHardwareSupporto.Size = New System.Drawing.Size(169, 22)
        Me.MenuElementoOggettoHardwareSupporto.Text = "Supporto"
        '
        'MenuElementoOggettoHardwareSupportoDecorrenzaGaranzia
        '
        Me.MenuElementoOggettoHardwareSupportoDecorrenzaGaranzia.Name = "MenuElementoOggettoHardwareSupportoDecorrenzaGaranzia"
        Me.MenuElementoOggettoHardwareSupportoDecorrenzaGaranzia.Size = New System.Drawing.Size(192, 22)
        Me.MenuElementoOggettoHardwareSupportoDecorrenzaGaranzia.Text = "Decorrenza garanzia"
        '
        'MenuElementoOggettoHardwareSupportoDurataGaranziaMesi
        '
        Me.MenuElementoOggettoHardwareSupportoDurataGaranziaMesi.Name = "MenuElementoOggettoHardwareSupportoDurataGaranziaMesi"
        Me.MenuElementoOggettoHardwareSupportoDurataGaranziaMesi.Size = New System.Drawing.Size(192, 22)
        Me.MenuElementoOggettoHardwareSupportoDurataGaranziaMesi.Text = "Durata garanzia (mesi)"
        '
        'MenuElementoOggettoHardwareSupportoScadenzaGaranzia
        '
        Me.MenuElementoOggettoHardwareSupportoScadenzaGaranzia.Name = "MenuElementoOggettoHardwareSupportoScadenzaGaranzia"
        Me.MenuElementoOggettoHardwareSupportoScadenzaGaranzia.Size = New System.Drawing.Size(192, 22)
        Me.MenuElementoOggettoHardwareSupportoScadenzaGaranzia.Text = "Scadenza garanzia"
        '
        'ToolStripMenuItem77
        '
        Me.ToolStripMenuItem77.Name = "ToolStripMenuItem77"
        Me.ToolStripMenuItem77.Size = New System.Drawing.Size(189, 6)
        '
        'MenuElementoOggettoHardwareSupportoSerialNumber
        '
        Me.MenuElementoOggettoHardwareSupportoSerialNumber.Name = "MenuElementoOggettoHardwareSupportoSerialNumber"
        Me.MenuElementoOggettoHardwareSupportoSerialNumber.Size = New System.Drawing.Size(192, 22)
        Me.MenuElementoOggettoHardwareSupportoSerialNumber.Text = "Serial number"
        '
        'MenuElementoOggettoHardwareSupportoSerialNumber2
        '
        Me.MenuElementoOggettoHardwareSupportoSerialNumber2.Name = "MenuElementoOggettoHardwareSupportoSerialNumber2"
        Me.MenuElementoOggettoHardwareSupportoSerialNumber2.Size = New System.Drawing.Size(192, 22)
        Me.MenuElementoOggettoHardwareSupportoSerialNumber2.Text = "Serial number (2)"
        '
        'MenuElementoOggettoHardwareSupportoMatricola
        '
        Me.MenuElementoOggettoHardwareSupportoMatricola.Name = "MenuElementoOggettoHardwareSupportoMatricola"
        Me.MenuElementoOggettoHardwareSupportoMatricola.Size = New System.Drawing.Size(192, 22)
        Me.MenuElementoOggettoHardwareSupportoMatricola.Text = "Matricola"
        '
        'MenuElementoOggettoHardwareSupportoUUID
        '
        Me.MenuElementoOggettoHardwareSupportoUUID.Name = "MenuElementoOggettoHardwareSupportoUUID"
        Me.MenuElementoOggettoHardwareSupportoUUID.Size = New System.Drawing.Size(192, 22)
        Me.MenuElementoOggettoHardwareSupportoUUID.Text = "UUID"
        '
        'MenuElementoOggettoHardwareContabilità
        '
        Me.MenuElementoOggettoHardwareContabilità.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareContabilitàDataDocumento, Me.MenuElementoOggettoHardwareContabilitàCodiceDocumento, Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquisto})
        Me.MenuElementoOggettoHardwareContabilità.Name = "MenuElementoOggettoHardwareContabilità"
        Me.MenuElementoOggettoHardwareContabilità.Size = New System.Drawing.Size(169, 22)
        Me.MenuElementoOggettoHardwareContabilità.Text = "Contabilità"
        '
        'MenuElementoOggettoHardwareContabilitàDataDocumento
        '
        Me.MenuElementoOggettoHardwareContabilitàDataDocumento.Name = "MenuElementoOggettoHardwareContabilitàDataDocumento"
        Me.MenuElementoOggettoHardwareContabilitàDataDocumento.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoOggettoHardwareContabilitàDataDocumento.Text = "Data documento"
        '
        'MenuElementoOggettoHardwareContabilitàCodiceDocumento
        '
        Me.MenuElementoOggettoHardwareContabilitàCodiceDocumento.Name = "MenuElementoOggettoHardwareContabilitàCodiceDocumento"
        Me.MenuElementoOggettoHardwareContabilitàCodiceDocumento.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoOggettoHardwareContabilitàCodiceDocumento.Text = "Codice documento"
        '
        'MenuElementoOggettoHardwareContabilitàFornitoreAcquisto
        '
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquisto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoDescrizione, Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoIndirizzo, Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoTelefono, Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoeMail, Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoSitoWeb, Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoNote})
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquisto.Name = "MenuElementoOggettoHardwareContabilitàFornitoreAcquisto"
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquisto.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquisto.Text = "Fornitore acquisto"
        '
        'MenuElementoOggettoHardwareContabilitàFornitoreAcquistoDescrizione
        '
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoDescrizione.Name = "MenuElementoOggettoHardwareContabilitàFornitoreAcquistoDescrizione"
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoDescrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoDescrizione.Text = "Descrizione"
        '
        'MenuElementoOggettoHardwareContabilitàFornitoreAcquistoIndirizzo
        '
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoIndirizzo.Name = "MenuElementoOggettoHardwareContabilitàFornitoreAcquistoIndirizzo"
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoIndirizzo.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoIndirizzo.Text = "Indirizzo"
        '
        'MenuElementoOggettoHardwareContabilitàFornitoreAcquistoTelefono
        '
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoTelefono.Name = "MenuElementoOggettoHardwareContabilitàFornitoreAcquistoTelefono"
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoTelefono.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoTelefono.Text = "Telefono"
        '
        'MenuElementoOggettoHardwareContabilitàFornitoreAcquistoeMail
        '
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoeMail.Name = "MenuElementoOggettoHardwareContabilitàFornitoreAcquistoeMail"
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoeMail.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoeMail.Text = "eMail"
        '
        'MenuElementoOggettoHardwareContabilitàFornitoreAcquistoSitoWeb
        '
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoSitoWeb.Name = "MenuElementoOggettoHardwareContabilitàFornitoreAcquistoSitoWeb"
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoSitoWeb.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoSitoWeb.Text = "Sito web"
        '
        'MenuElementoOggettoHardwareContabilitàFornitoreAcquistoNote
        '
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoNote.Name = "MenuElementoOggettoHardwareContabilitàFornitoreAcquistoNote"
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoNote.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoOggettoHardwareContabilitàFornitoreAcquistoNote.Text = "Note"
        '
        'MenuElementoOggettoHardwareCentriDiCosto
        '
        Me.MenuElementoOggettoHardwareCentriDiCosto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto1, Me.MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto2, Me.MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto3})
        Me.MenuElementoOggettoHardwareCentriDiCosto.Name = "MenuElementoOggettoHardwareCentriDiCosto"
        Me.MenuElementoOggettoHardwareCentriDiCosto.Size = New System.Drawing.Size(169, 22)
        Me.MenuElementoOggettoHardwareCentriDiCosto.Text = "Centri di costo"
        '
        'MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto1
        '
        Me.MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto1.Name = "MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto1"
        Me.MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto1.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto1.Text = "Centro di costo (1° livello)"
        '
        'MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto2
        '
        Me.MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto2.Name = "MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto2"
        Me.MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto2.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto2.Text = "Centro di costo (2° livello)"
        '
        'MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto3
        '
        Me.MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto3.Name = "MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto3"
        Me.MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto3.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoOggettoHardwareCentriDiCostoCentroDiCosto3.Text = "Centro di costo (3° livello)"
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        Me.ToolStripMenuItem17.Size = New System.Drawing.Size(166, 6)
        '
        'MenuElementoOggettoHardwareProprietario
        '
        Me.MenuElementoOggettoHardwareProprietario.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareProprietarioPrefisso, Me.MenuElementoOggettoHardwareProprietarioIcona, Me.MenuElementoOggettoHardwareProprietarioDescrizione, Me.MenuElementoOggettoHardwareProprietarioImmagineUtente, Me.MenuElementoOggettoHardwareProprietarioRuolo, Me.MenuElementoOggettoHardwareProprietarioTipo, Me.MenuElementoOggettoHardwareProprietarioUtenteAssociato, Me.MenuElementoOggettoHardwareProprietarioTelefoni, Me.MenuElementoOggettoHardwareProprietarioeMail, Me.MenuElementoOggettoHardwareProprietarioDipartimento, Me.MenuElementoOggettoHardwareProprietarioMatricolaAziendale, Me.MenuElementoOggettoHardwareProprietarioNote, Me.MenuElementoOggettoHardwareProprietarioCentriDiCosto, Me.MenuElementoOggettoHardwareProprietarioFlag, Me.ToolStripSeparator1, Me.MenuElementoOggettoHardwareProprietarioPosizione})
        Me.MenuElementoOggettoHardwareProprietario.Name = "MenuElementoOggettoHardwareProprietario"
        Me.MenuElementoOggettoHardwareProprietario.Size = New System.Drawing.Size(169, 22)
        Me.MenuElementoOggettoHardwareProprietario.Text = "Proprietario"
        '
        'MenuElementoOggettoHardwareProprietarioPrefisso
        '
        Me.MenuElementoOggettoHardwareProprietarioPrefisso.Name = "MenuElementoOggettoHardwareProprietarioPrefisso"
        Me.MenuElementoOggettoHardwareProprietarioPrefisso.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoOggettoHardwareProprietarioPrefisso.Text = "Prefisso"
        '
        'MenuElementoOggettoHardwareProprietarioIcona
        '
        Me.MenuElementoOggettoHardwareProprietarioIcona.Image = Global.LanleRix.Forms.My.Resources.Resources.ICONA_MENU_POSTAZIONE
        Me.MenuElementoOggettoHardwareProprietarioIcona.Name = "MenuElementoOggettoHardwareProprietarioIcona"
        Me.MenuElementoOggettoHardwareProprietarioIcona.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoOggettoHardwareProprietarioIcona.Text = "Icona"
        '
        'MenuElementoOggettoHardwareProprietarioDescrizione
        '
        Me.MenuElementoOggettoHardwareProprietarioDescrizione.Name = "MenuElementoOggettoHardwareProprietarioDescrizione"
        Me.MenuElementoOggettoHardwareProprietarioDescrizione.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoOggettoHardwareProprietarioDescrizione.Text = "Descrizione"
        '
        'MenuElementoOggettoHardwareProprietarioImmagineUtente
        '
        Me.MenuElementoOggettoHardwareProprietarioImmagineUtente.Image = Global.LanleRix.Forms.My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        Me.MenuElementoOggettoHardwareProprietarioImmagineUtente.Name = "MenuElementoOggettoHardwareProprietarioImmagineUtente"
        Me.MenuElementoOggettoHardwareProprietarioImmagineUtente.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoOggettoHardwareProprietarioImmagineUtente.Text = "Immagine utente"
        '
        'MenuElementoOggettoHardwareProprietarioRuolo
        '
        Me.MenuElementoOggettoHardwareProprietarioRuolo.Name = "MenuElementoOggettoHardwareProprietarioRuolo"
        Me.MenuElementoOggettoHardwareProprietarioRuolo.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoOggettoHardwareProprietarioRuolo.Text = "Ruolo"
        '
        'MenuElementoOggettoHardwareProprietarioTipo
        '
        Me.MenuElementoOggettoHardwareProprietarioTipo.Name = "MenuElementoOggettoHardwareProprietarioTipo"
        Me.MenuElementoOggettoHardwareProprietarioTipo.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoOggettoHardwareProprietarioTipo.Text = "Tipo"
        '
        'MenuElementoOggettoHardwareProprietarioUtenteAssociato
        '
        Me.MenuElementoOggettoHardwareProprietarioUtenteAssociato.Name = "MenuElementoOggettoHardwareProprietarioUtenteAssociato"
        Me.MenuElementoOggettoHardwareProprietarioUtenteAssociato.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoOggettoHardwareProprietarioUtenteAssociato.Text = "Utente associato"
        '
        'MenuElementoOggettoHardwareProprietarioTelefoni
        '
        Me.MenuElementoOggettoHardwareProprietarioTelefoni.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefono, Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefono2, Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefonoMobile, Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefonoFax, Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefonoAbitazione, Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefonoAbitazione2})
        Me.MenuElementoOggettoHardwareProprietarioTelefoni.Name = "MenuElementoOggettoHardwareProprietarioTelefoni"
        Me.MenuElementoOggettoHardwareProprietarioTelefoni.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoOggettoHardwareProprietarioTelefoni.Text = "Telefoni"
        '
        'MenuElementoOggettoHardwareProprietarioTelefoniTelefono
        '
        Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefono.Name = "MenuElementoOggettoHardwareProprietarioTelefoniTelefono"
        Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefono.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefono.Text = "Telefono"
        '
        'MenuElementoOggettoHardwareProprietarioTelefoniTelefono2
        '
        Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefono2.Name = "MenuElementoOggettoHardwareProprietarioTelefoniTelefono2"
        Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefono2.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefono2.Text = "Telefono (2)"
        '
        'MenuElementoOggettoHardwareProprietarioTelefoniTelefonoMobile
        '
        Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefonoMobile.Name = "MenuElementoOggettoHardwareProprietarioTelefoniTelefonoMobile"
        Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefonoMobile.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefonoMobile.Text = "Mobile"
        '
        'MenuElementoOggettoHardwareProprietarioTelefoniTelefonoFax
        '
        Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefonoFax.Name = "MenuElementoOggettoHardwareProprietarioTelefoniTelefonoFax"
        Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefonoFax.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefonoFax.Text = "Fax"
        '
        'MenuElementoOggettoHardwareProprietarioTelefoniTelefonoAbitazione
        '
        Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefonoAbitazione.Name = "MenuElementoOggettoHardwareProprietarioTelefoniTelefonoAbitazione"
        Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefonoAbitazione.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefonoAbitazione.Text = "Telefono abitazione"
        '
        'MenuElementoOggettoHardwareProprietarioTelefoniTelefonoAbitazione2
        '
        Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefonoAbitazione2.Name = "MenuElementoOggettoHardwareProprietarioTelefoniTelefonoAbitazione2"
        Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefonoAbitazione2.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoOggettoHardwareProprietarioTelefoniTelefonoAbitazione2.Text = "Telefono abitazione (2)"
        '
        'MenuElementoOggettoHardwareProprietarioeMail
        '
        Me.MenuElementoOggettoHardwareProprietarioeMail.Name = "MenuElementoOggettoHardwareProprietarioeMail"
        Me.MenuElementoOggettoHardwareProprietarioeMail.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoOggettoHardwareProprietarioeMail.Text = "eMail"
        '
        'MenuElementoOggettoHardwareProprietarioDipartimento
        '
        Me.MenuElementoOggettoHardwareProprietarioDipartimento.Name = "MenuElementoOggettoHardwareProprietarioDipartimento"
        Me.MenuElementoOggettoHardwareProprietarioDipartimento.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoOggettoHardwareProprietarioDipartimento.Text = "Dipartimento"
        '
        'MenuElementoOggettoHardwareProprietarioMatricolaAziendale
        '
        Me.MenuElementoOggettoHardwareProprietarioMatricolaAziendale.Name = "MenuElementoOggettoHardwareProprietarioMatricolaAziendale"
        Me.MenuElementoOggettoHardwareProprietarioMatricolaAziendale.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoOggettoHardwareProprietarioMatricolaAziendale.Text = "Matricola aziendale"
        '
        'MenuElementoOggettoHardwareProprietarioNote
        '
        Me.MenuElementoOggettoHardwareProprietarioNote.Name = "MenuElementoOggettoHardwareProprietarioNote"
        Me.MenuElementoOggettoHardwareProprietarioNote.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoOggettoHardwareProprietarioNote.Text = "Note"
        '
        'MenuElementoOggettoHardwareProprietarioCentriDiCosto
        '
        Me.MenuElementoOggettoHardwareProprietarioCentriDiCosto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto1, Me.MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto2, Me.MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto3})
        Me.MenuElementoOggettoHardwareProprietarioCentriDiCosto.Name = "MenuElementoOggettoHardwareProprietarioCentriDiCosto"
        Me.MenuElementoOggettoHardwareProprietarioCentriDiCosto.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoOggettoHardwareProprietarioCentriDiCosto.Text = "Centri di costo"
        '
        'MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto1
        '
        Me.MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto1.Name = "MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto1"
        Me.MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto1.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto1.Text = "Centro di costo (1° livello)"
        '
        'MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto2
        '
        Me.MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto2.Name = "MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto2"
        Me.MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto2.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto2.Text = "Centro di costo (2° livello)"
        '
        'MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto3
        '
        Me.MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto3.Name = "MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto3"
        Me.MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto3.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoOggettoHardwareProprietarioCentriDiCostoCentroDiCosto3.Text = "Centro di costo (3° livello)"
        '
        'MenuElementoOggettoHardwareProprietarioFlag
        '
        Me.MenuElementoOggettoHardwareProprietarioFlag.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareProprietarioFlagFlag1, Me.MenuElementoOggettoHardwareProprietarioFlagFlag2, Me.MenuElementoOggettoHardwareProprietarioFlagFlag3})
        Me.MenuElementoOggettoHardwareProprietarioFlag.Name = "MenuElementoOggettoHardwareProprietarioFlag"
        Me.MenuElementoOggettoHardwareProprietarioFlag.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoOggettoHardwareProprietarioFlag.Text = "Flag"
        '
        'MenuElementoOggettoHardwareProprietarioFlagFlag1
        '
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareProprietarioFlagFlag1Descrizione, Me.MenuElementoOggettoHardwareProprietarioFlagFlag1Note})
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag1.Name = "MenuElementoOggettoHardwareProprietarioFlagFlag1"
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag1.Size = New System.Drawing.Size(102, 22)
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag1.Text = "Flag1"
        '
        'MenuElementoOggettoHardwareProprietarioFlagFlag1Descrizione
        '
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag1Descrizione.Name = "MenuElementoOggettoHardwareProprietarioFlagFlag1Descrizione"
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag1Descrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag1Descrizione.Text = "Descrizione"
        '
        'MenuElementoOggettoHardwareProprietarioFlagFlag1Note
        '
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag1Note.Name = "MenuElementoOggettoHardwareProprietarioFlagFlag1Note"
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag1Note.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag1Note.Text = "Note"
        '
        'MenuElementoOggettoHardwareProprietarioFlagFlag2
        '
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareProprietarioFlagFlag2Descrizione, Me.MenuElementoOggettoHardwareProprietarioFlagFlag2Note})
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag2.Name = "MenuElementoOggettoHardwareProprietarioFlagFlag2"
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag2.Size = New System.Drawing.Size(102, 22)
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag2.Text = "Flag2"
        '
        'MenuElementoOggettoHardwareProprietarioFlagFlag2Descrizione
        '
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag2Descrizione.Name = "MenuElementoOggettoHardwareProprietarioFlagFlag2Descrizione"
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag2Descrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag2Descrizione.Text = "Descrizione"
        '
        'MenuElementoOggettoHardwareProprietarioFlagFlag2Note
        '
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag2Note.Name = "MenuElementoOggettoHardwareProprietarioFlagFlag2Note"
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag2Note.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag2Note.Text = "Note"
        '
        'MenuElementoOggettoHardwareProprietarioFlagFlag3
        '
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareProprietarioFlagFlag3Descrizione, Me.MenuElementoOggettoHardwareProprietarioFlagFlag3Note})
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag3.Name = "MenuElementoOggettoHardwareProprietarioFlagFlag3"
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag3.Size = New System.Drawing.Size(102, 22)
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag3.Text = "Flag3"
        '
        'MenuElementoOggettoHardwareProprietarioFlagFlag3Descrizione
        '
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag3Descrizione.Name = "MenuElementoOggettoHardwareProprietarioFlagFlag3Descrizione"
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag3Descrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag3Descrizione.Text = "Descrizione"
        '
        'MenuElementoOggettoHardwareProprietarioFlagFlag3Note
        '
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag3Note.Name = "MenuElementoOggettoHardwareProprietarioFlagFlag3Note"
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag3Note.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoOggettoHardwareProprietarioFlagFlag3Note.Text = "Note"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(173, 6)
        '
        'MenuElementoOggettoHardwareProprietarioPosizione
        '
        Me.MenuElementoOggettoHardwareProprietarioPosizione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneArea, Me.MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneSito, Me.MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneBuilding, Me.MenuElementoOggettoHardwareProprietarioPosizioneDescrizionePiano, Me.MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneRoom})
        Me.MenuElementoOggettoHardwareProprietarioPosizione.Name = "MenuElementoOggettoHardwareProprietarioPosizione"
        Me.MenuElementoOggettoHardwareProprietarioPosizione.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoOggettoHardwareProprietarioPosizione.Text = "Posizione"
        '
        'MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneArea
        '
        Me.MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneArea.Name = "MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneArea"
        Me.MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneArea.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneArea.Text = "Area"
        '
        'MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneSito
        '
        Me.MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneSito.Name = "MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneSito"
        Me.MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneSito.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneSito.Text = "Sito"
        '
        'MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneBuilding
        '
        Me.MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneBuilding.Name = "MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneBuilding"
        Me.MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneBuilding.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneBuilding.Text = "Building"
        '
        'MenuElementoOggettoHardwareProprietarioPosizioneDescrizionePiano
        '
        Me.MenuElementoOggettoHardwareProprietarioPosizioneDescrizionePiano.Name = "MenuElementoOggettoHardwareProprietarioPosizioneDescrizionePiano"
        Me.MenuElementoOggettoHardwareProprietarioPosizioneDescrizionePiano.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoOggettoHardwareProprietarioPosizioneDescrizionePiano.Text = "Piano"
        '
        'MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneRoom
        '
        Me.MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneRoom.Name = "MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneRoom"
        Me.MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneRoom.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoOggettoHardwareProprietarioPosizioneDescrizioneRoom.Text = "Room"
        '
        'ToolStripMenuItem18
        '
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        Me.ToolStripMenuItem18.Size = New System.Drawing.Size(166, 6)
        '
        'MenuElementoOggettoHardwareModello
        '
        Me.MenuElementoOggettoHardwareModello.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareModelloDescrizioneTipoHardware, Me.MenuElementoOggettoHardwareModelloIconaTipoHardware, Me.MenuElementoOggettoHardwareModelloDescrizioneProduttore, Me.MenuElementoOggettoHardwareModelloModelloHardware, Me.ToolStripMenuItem6, Me.MenuElementoOggettoHardwareModelloProduttoreRilevato, Me.MenuElementoOggettoHardwareModelloModelloRilevato})
        Me.MenuElementoOggettoHardwareModello.Name = "MenuElementoOggettoHardwareModello"
        Me.MenuElementoOggettoHardwareModello.Size = New System.Drawing.Size(169, 22)
        Me.MenuElementoOggettoHardwareModello.Text = "Modello"
        '
        'MenuElementoOggettoHardwareModelloDescrizioneTipoHardware
        '
        Me.MenuElementoOggettoHardwareModelloDescrizioneTipoHardware.Name = "MenuElementoOggettoHardwareModelloDescrizioneTipoHardware"
        Me.MenuElementoOggettoHardwareModelloDescrizioneTipoHardware.Size = New System.Drawing.Size(183, 22)
        Me.MenuElementoOggettoHardwareModelloDescrizioneTipoHardware.Text = "Tipo hardware"
        '
        'MenuElementoOggettoHardwareModelloIconaTipoHardware
        '
        Me.MenuElementoOggettoHardwareModelloIconaTipoHardware.Image = Global.LanleRix.Forms.My.Resources.Resources.ICONA_MENU_IMMAGINE_OGGETTO
        Me.MenuElementoOggettoHardwareModelloIconaTipoHardware.Name = "MenuElementoOggettoHardwareModelloIconaTipoHardware"
        Me.MenuElementoOggettoHardwareModelloIconaTipoHardware.Size = New System.Drawing.Size(183, 22)
        Me.MenuElementoOggettoHardwareModelloIconaTipoHardware.Text = "Icona"
        '
        'MenuElementoOggettoHardwareModelloDescrizioneProduttore
        '
        Me.MenuElementoOggettoHardwareModelloDescrizioneProduttore.Name = "MenuElementoOggettoHardwareModelloDescrizioneProduttore"
        Me.MenuElementoOggettoHardwareModelloDescrizioneProduttore.Size = New System.Drawing.Size(183, 22)
        Me.MenuElementoOggettoHardwareModelloDescrizioneProduttore.Text = "Produttore hardware"
        '
        'MenuElementoOggettoHardwareModelloModelloHardware
        '
        Me.MenuElementoOggettoHardwareModelloModelloHardware.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareModelloModelloHardwareDescrizioneModello, Me.MenuElementoOggettoHardwareModelloModelloHardwarePartNumber, Me.MenuElementoOggettoHardwareModelloModelloHardwareNoteModello})
        Me.MenuElementoOggettoHardwareModelloModelloHardware.Name = "MenuElementoOggettoHardwareModelloModelloHardware"
        Me.MenuElementoOggettoHardwareModelloModelloHardware.Size = New System.Drawing.Size(183, 22)
        Me.MenuElementoOggettoHardwareModelloModelloHardware.Text = "Modello hardware"
        '
        'MenuElementoOggettoHardwareModelloModelloHardwareDescrizioneModello
        '
        Me.MenuElementoOggettoHardwareModelloModelloHardwareDescrizioneModello.Name = "MenuElementoOggettoHardwareModelloModelloHardwareDescrizioneModello"
        Me.MenuElementoOggettoHardwareModelloModelloHardwareDescrizioneModello.Size = New System.Drawing.Size(140, 22)
        Me.MenuElementoOggettoHardwareModelloModelloHardwareDescrizioneModello.Text = "Modello"
        '
        'MenuElementoOggettoHardwareModelloModelloHardwarePartNumber
        '
        Me.MenuElementoOggettoHardwareModelloModelloHardwarePartNumber.Name = "MenuElementoOggettoHardwareModelloModelloHardwarePartNumber"
        Me.MenuElementoOggettoHardwareModelloModelloHardwarePartNumber.Size = New System.Drawing.Size(140, 22)
        Me.MenuElementoOggettoHardwareModelloModelloHardwarePartNumber.Text = "Part number"
        '
        'MenuElementoOggettoHardwareModelloModelloHardwareNoteModello
        '
        Me.MenuElementoOggettoHardwareModelloModelloHardwareNoteModello.Name = "MenuElementoOggettoHardwareModelloModelloHardwareNoteModello"
        Me.MenuElementoOggettoHardwareModelloModelloHardwareNoteModello.Size = New System.Drawing.Size(140, 22)
        Me.MenuElementoOggettoHardwareModelloModelloHardwareNoteModello.Text = "Note"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(180, 6)
        '
        'MenuElementoOggettoHardwareModelloProduttoreRilevato
        '
        Me.MenuElementoOggettoHardwareModelloProduttoreRilevato.Name = "MenuElementoOggettoHardwareModelloProduttoreRilevato"
        Me.MenuElementoOggettoHardwareModelloProduttoreRilevato.Size = New System.Drawing.Size(183, 22)
        Me.MenuElementoOggettoHardwareModelloProduttoreRilevato.Text = "Produttore (rilevato)"
        '
        'MenuElementoOggettoHardwareModelloModelloRilevato
        '
        Me.MenuElementoOggettoHardwareModelloModelloRilevato.Name = "MenuElementoOggettoHardwareModelloModelloRilevato"
        Me.MenuElementoOggettoHardwareModelloModelloRilevato.Size = New System.Drawing.Size(183, 22)
        Me.MenuElementoOggettoHardwareModelloModelloRilevato.Text = "Modello (rilevato)"
        '
        'MenuElementoOggettoHardwareRete
        '
        Me.MenuElementoOggettoHardwareRete.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareReteNomeDominio, Me.MenuElementoOggettoHardwareReteNomeNetBIOS})
        Me.MenuElementoOggettoHardwareRete.Name = "MenuElementoOggettoHardwareRete"
        Me.MenuElementoOggettoHardwareRete.Size = New System.Drawing.Size(169, 22)
        Me.MenuElementoOggettoHardwareRete.Text = "Rete"
        '
        'MenuElementoOggettoHardwareReteNomeDominio
        '
        Me.MenuElementoOggettoHardwareReteNomeDominio.Name = "MenuElementoOggettoHardwareReteNomeDominio"
        Me.MenuElementoOggettoHardwareReteNomeDominio.Size = New System.Drawing.Size(155, 22)
        Me.MenuElementoOggettoHardwareReteNomeDominio.Text = "Nome dominio"
        '
        'MenuElementoOggettoHardwareReteNomeNetBIOS
        '
        Me.MenuElementoOggettoHardwareReteNomeNetBIOS.Name = "MenuElementoOggettoHardwareReteNomeNetBIOS"
        Me.MenuElementoOggettoHardwareReteNomeNetBIOS.Size = New System.Drawing.Size(155, 22)
        Me.MenuElementoOggettoHardwareReteNomeNetBIOS.Text = "Nome NetBIOS"
        '
        'MenuElementoOggettoHardwareFonia
        '
        Me.MenuElementoOggettoHardwareFonia.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareFoniaIMEI, Me.MenuElementoOggettoHardwareFoniaIMEI2, Me.MenuElementoOggettoHardwareFoniaMSISDN, Me.MenuElementoOggettoHardwareFoniaPIN, Me.MenuElementoOggettoHardwareFoniaPUK})
        Me.MenuElementoOggettoHardwareFonia.Name = "MenuElementoOggettoHardwareFonia"
        Me.MenuElementoOggettoHardwareFonia.Size = New System.Drawing.Size(169, 22)
        Me.MenuElementoOggettoHardwareFonia.Text = "Fonia"
        '
        'MenuElementoOggettoHardwareFoniaIMEI
        '
        Me.MenuElementoOggettoHardwareFoniaIMEI.Name = "MenuElementoOggettoHardwareFoniaIMEI"
        Me.MenuElementoOggettoHardwareFoniaIMEI.Size = New System.Drawing.Size(117, 22)
        Me.MenuElementoOggettoHardwareFoniaIMEI.Text = "IMEI"
        '
        'MenuElementoOggettoHardwareFoniaIMEI2
        '
        Me.MenuElementoOggettoHardwareFoniaIMEI2.Name = "MenuElementoOggettoHardwareFoniaIMEI2"
        Me.MenuElementoOggettoHardwareFoniaIMEI2.Size = New System.Drawing.Size(117, 22)
        Me.MenuElementoOggettoHardwareFoniaIMEI2.Text = "IMEI (2)"
        '
        'MenuElementoOggettoHardwareFoniaMSISDN
        '
        Me.MenuElementoOggettoHardwareFoniaMSISDN.Name = "MenuElementoOggettoHardwareFoniaMSISDN"
        Me.MenuElementoOggettoHardwareFoniaMSISDN.Size = New System.Drawing.Size(117, 22)
        Me.MenuElementoOggettoHardwareFoniaMSISDN.Text = "MSISDN"
        '
        'MenuElementoOggettoHardwareFoniaPIN
        '
        Me.MenuElementoOggettoHardwareFoniaPIN.Name = "MenuElementoOggettoHardwareFoniaPIN"
        Me.MenuElementoOggettoHardwareFoniaPIN.Size = New System.Drawing.Size(117, 22)
        Me.MenuElementoOggettoHardwareFoniaPIN.Text = "PIN"
        '
        'MenuElementoOggettoHardwareFoniaPUK
        '
        Me.MenuElementoOggettoHardwareFoniaPUK.Name = "MenuElementoOggettoHardwareFoniaPUK"
        Me.MenuElementoOggettoHardwareFoniaPUK.Size = New System.Drawing.Size(117, 22)
        Me.MenuElementoOggettoHardwareFoniaPUK.Text = "PUK"
        '
        'ToolStripMenuItem19
        '
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        Me.ToolStripMenuItem19.Size = New System.Drawing.Size(166, 6)
        '
        'MenuElementoOggettoHardwareSoftware
        '
        Me.MenuElementoOggettoHardwareSoftware.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareSoftwareSistemaOperativo, Me.MenuElementoOggettoHardwareSoftwareVersioneSistemaOperativo, Me.MenuElementoOggettoHardwareSoftwareServicePackSistemaOperativo, Me.MenuElementoOggettoHardwareSoftwareLinguaSistemaOperativo})
        Me.MenuElementoOggettoHardwareSoftware.Name = "MenuElementoOggettoHardwareSoftware"
        Me.MenuElementoOggettoHardwareSoftware.Size = New System.Drawing.Size(169, 22)
        Me.MenuElementoOggettoHardwareSoftware.Text = "Software"
        '
        'MenuElementoOggettoHardwareSoftwareSistemaOperativo
        '
        Me.MenuElementoOggettoHardwareSoftwareSistemaOperativo.Name = "MenuElementoOggettoHardwareSoftwareSistemaOperativo"
        Me.MenuElementoOggettoHardwareSoftwareSistemaOperativo.Size = New System.Drawing.Size(168, 22)
        Me.MenuElementoOggettoHardwareSoftwareSistemaOperativo.Text = "Sistema operativo"
        '
        'MenuElementoOggettoHardwareSoftwareVersioneSistemaOperativo
        '
        Me.MenuElementoOggettoHardwareSoftwareVersioneSistemaOperativo.Name = "MenuElementoOggettoHardwareSoftwareVersioneSistemaOperativo"
        Me.MenuElementoOggettoHardwareSoftwareVersioneSistemaOperativo.Size = New System.Drawing.Size(168, 22)
        Me.MenuElementoOggettoHardwareSoftwareVersioneSistemaOperativo.Text = "Versione"
        '
        'MenuElementoOggettoHardwareSoftwareServicePackSistemaOperativo
        '
        Me.MenuElementoOggettoHardwareSoftwareServicePackSistemaOperativo.Name = "MenuElementoOggettoHardwareSoftwareServicePackSistemaOperativo"
        Me.MenuElementoOggettoHardwareSoftwareServicePackSistemaOperativo.Size = New System.Drawing.Size(168, 22)
        Me.MenuElementoOggettoHardwareSoftwareServicePackSistemaOperativo.Text = "Service pack"
        '
        'MenuElementoOggettoHardwareSoftwareLinguaSistemaOperativo
        '
        Me.MenuElementoOggettoHardwareSoftwareLinguaSistemaOperativo.Name = "MenuElementoOggettoHardwareSoftwareLinguaSistemaOperativo"
        Me.MenuElementoOggettoHardwareSoftwareLinguaSistemaOperativo.Size = New System.Drawing.Size(168, 22)
        Me.MenuElementoOggettoHardwareSoftwareLinguaSistemaOperativo.Text = "Lingua"
        '
        'MenuElementoOggettoHardwareHardware
        '
        Me.MenuElementoOggettoHardwareHardware.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareHardwareVersioneBIOS, Me.MenuElementoOggettoHardwareHardwareDataBIOS, Me.MenuElementoOggettoHardwareHardwareMemoria, Me.MenuElementoOggettoHardwareHardwareProcessore})
        Me.MenuElementoOggettoHardwareHardware.Name = "MenuElementoOggettoHardwareHardware"
        Me.MenuElementoOggettoHardwareHardware.Size = New System.Drawing.Size(169, 22)
        Me.MenuElementoOggettoHardwareHardware.Text = "Hardware"
        '
        'MenuElementoOggettoHardwareHardwareVersioneBIOS
        '
        Me.MenuElementoOggettoHardwareHardwareVersioneBIOS.Name = "MenuElementoOggettoHardwareHardwareVersioneBIOS"
        Me.MenuElementoOggettoHardwareHardwareVersioneBIOS.Size = New System.Drawing.Size(156, 22)
        Me.MenuElementoOggettoHardwareHardwareVersioneBIOS.Text = "Versione BIOS"
        '
        'MenuElementoOggettoHardwareHardwareDataBIOS
        '
        Me.MenuElementoOggettoHardwareHardwareDataBIOS.Name = "MenuElementoOggettoHardwareHardwareDataBIOS"
        Me.MenuElementoOggettoHardwareHardwareDataBIOS.Size = New System.Drawing.Size(156, 22)
        Me.MenuElementoOggettoHardwareHardwareDataBIOS.Text = "Data BIOS"
        '
        'MenuElementoOggettoHardwareHardwareMemoria
        '
        Me.MenuElementoOggettoHardwareHardwareMemoria.Name = "MenuElementoOggettoHardwareHardwareMemoria"
        Me.MenuElementoOggettoHardwareHardwareMemoria.Size = New System.Drawing.Size(156, 22)
        Me.MenuElementoOggettoHardwareHardwareMemoria.Text = "Memoria (byte)"
        '
        'MenuElementoOggettoHardwareHardwareProcessore
        '
        Me.MenuElementoOggettoHardwareHardwareProcessore.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareHardwareProcessoreModelloCPU, Me.MenuElementoOggettoHardwareHardwareProcessoreNumeroCPU, Me.MenuElementoOggettoHardwareHardwareProcessoreNumeroCore, Me.MenuElementoOggettoHardwareHardwareProcessoreNumerovCPU, Me.MenuElementoOggettoHardwareHardwareProcessoreVelocitàCPU})
        Me.MenuElementoOggettoHardwareHardwareProcessore.Name = "MenuElementoOggettoHardwareHardwareProcessore"
        Me.MenuElementoOggettoHardwareHardwareProcessore.Size = New System.Drawing.Size(156, 22)
        Me.MenuElementoOggettoHardwareHardwareProcessore.Text = "Processore"
        '
        'MenuElementoOggettoHardwareHardwareProcessoreModelloCPU
        '
        Me.MenuElementoOggettoHardwareHardwareProcessoreModelloCPU.Name = "MenuElementoOggettoHardwareHardwareProcessoreModelloCPU"
        Me.MenuElementoOggettoHardwareHardwareProcessoreModelloCPU.Size = New System.Drawing.Size(175, 22)
        Me.MenuElementoOggettoHardwareHardwareProcessoreModelloCPU.Text = "Modello CPU"
        '
        'MenuElementoOggettoHardwareHardwareProcessoreNumeroCPU
        '
        Me.MenuElementoOggettoHardwareHardwareProcessoreNumeroCPU.Name = "MenuElementoOggettoHardwareHardwareProcessoreNumeroCPU"
        Me.MenuElementoOggettoHardwareHardwareProcessoreNumeroCPU.Size = New System.Drawing.Size(175, 22)
        Me.MenuElementoOggettoHardwareHardwareProcessoreNumeroCPU.Text = "Numero CPU"
        '
        'MenuElementoOggettoHardwareHardwareProcessoreNumeroCore
        '
        Me.MenuElementoOggettoHardwareHardwareProcessoreNumeroCore.Name = "MenuElementoOggettoHardwareHardwareProcessoreNumeroCore"
        Me.MenuElementoOggettoHardwareHardwareProcessoreNumeroCore.Size = New System.Drawing.Size(175, 22)
        Me.MenuElementoOggettoHardwareHardwareProcessoreNumeroCore.Text = "Numero core"
        '
        'MenuElementoOggettoHardwareHardwareProcessoreNumerovCPU
        '
        Me.MenuElementoOggettoHardwareHardwareProcessoreNumerovCPU.Name = "MenuElementoOggettoHardwareHardwareProcessoreNumerovCPU"
        Me.MenuElementoOggettoHardwareHardwareProcessoreNumerovCPU.Size = New System.Drawing.Size(175, 22)
        Me.MenuElementoOggettoHardwareHardwareProcessoreNumerovCPU.Text = "Numero vCPU"
        '
        'MenuElementoOggettoHardwareHardwareProcessoreVelocitàCPU
        '
        Me.MenuElementoOggettoHardwareHardwareProcessoreVelocitàCPU.Name = "MenuElementoOggettoHardwareHardwareProcessoreVelocitàCPU"
        Me.MenuElementoOggettoHardwareHardwareProcessoreVelocitàCPU.Size = New System.Drawing.Size(175, 22)
        Me.MenuElementoOggettoHardwareHardwareProcessoreVelocitàCPU.Text = "Velocità CPU (mhz)"
        '
        'MenuElementoOggettoHardwareFlag
        '
        Me.MenuElementoOggettoHardwareFlag.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareFlagFlag1, Me.MenuElementoOggettoHardwareFlagFlag2, Me.MenuElementoOggettoHardwareFlagFlag3})
        Me.MenuElementoOggettoHardwareFlag.Name = "MenuElementoOggettoHardwareFlag"
        Me.MenuElementoOggettoHardwareFlag.Size = New System.Drawing.Size(169, 22)
        Me.MenuElementoOggettoHardwareFlag.Text = "Flag"
        '
        'MenuElementoOggettoHardwareFlagFlag1
        '
        Me.MenuElementoOggettoHardwareFlagFlag1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareFlagFlag1Descrizione, Me.MenuElementoOggettoHardwareFlagFlag1Note})
        Me.MenuElementoOggettoHardwareFlagFlag1.Name = "MenuElementoOggettoHardwareFlagFlag1"
        Me.MenuElementoOggettoHardwareFlagFlag1.Size = New System.Drawing.Size(102, 22)
        Me.MenuElementoOggettoHardwareFlagFlag1.Text = "Flag1"
        '
        'MenuElementoOggettoHardwareFlagFlag1Descrizione
        '
        Me.MenuElementoOggettoHardwareFlagFlag1Descrizione.Name = "MenuElementoOggettoHardwareFlagFlag1Descrizione"
        Me.MenuElementoOggettoHardwareFlagFlag1Descrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoOggettoHardwareFlagFlag1Descrizione.Text = "Descrizione"
        '
        'MenuElementoOggettoHardwareFlagFlag1Note
        '
        Me.MenuElementoOggettoHardwareFlagFlag1Note.Name = "MenuElementoOggettoHardwareFlagFlag1Note"
        Me.MenuElementoOggettoHardwareFlagFlag1Note.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoOggettoHardwareFlagFlag1Note.Text = "Note"
        '
        'MenuElementoOggettoHardwareFlagFlag2
        '
        Me.MenuElementoOggettoHardwareFlagFlag2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareFlagFlag2Descrizione, Me.MenuElementoOggettoHardwareFlagFlag2Note})
        Me.MenuElementoOggettoHardwareFlagFlag2.Name = "MenuElementoOggettoHardwareFlagFlag2"
        Me.MenuElementoOggettoHardwareFlagFlag2.Size = New System.Drawing.Size(102, 22)
        Me.MenuElementoOggettoHardwareFlagFlag2.Text = "Flag2"
        '
        'MenuElementoOggettoHardwareFlagFlag2Descrizione
        '
        Me.MenuElementoOggettoHardwareFlagFlag2Descrizione.Name = "MenuElementoOggettoHardwareFlagFlag2Descrizione"
        Me.MenuElementoOggettoHardwareFlagFlag2Descrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoOggettoHardwareFlagFlag2Descrizione.Text = "Descrizione"
        '
        'MenuElementoOggettoHardwareFlagFlag2Note
        '
        Me.MenuElementoOggettoHardwareFlagFlag2Note.Name = "MenuElementoOggettoHardwareFlagFlag2Note"
        Me.MenuElementoOggettoHardwareFlagFlag2Note.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoOggettoHardwareFlagFlag2Note.Text = "Note"
        '
        'MenuElementoOggettoHardwareFlagFlag3
        '
        Me.MenuElementoOggettoHardwareFlagFlag3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareFlagFlag3Descrizione, Me.MenuElementoOggettoHardwareFlagFlag3Note})
        Me.MenuElementoOggettoHardwareFlagFlag3.Name = "MenuElementoOggettoHardwareFlagFlag3"
        Me.MenuElementoOggettoHardwareFlagFlag3.Size = New System.Drawing.Size(102, 22)
        Me.MenuElementoOggettoHardwareFlagFlag3.Text = "Flag3"
        '
        'MenuElementoOggettoHardwareFlagFlag3Descrizione
        '
        Me.MenuElementoOggettoHardwareFlagFlag3Descrizione.Name = "MenuElementoOggettoHardwareFlagFlag3Descrizione"
        Me.MenuElementoOggettoHardwareFlagFlag3Descrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoOggettoHardwareFlagFlag3Descrizione.Text = "Descrizione"
        '
        'MenuElementoOggettoHardwareFlagFlag3Note
        '
        Me.MenuElementoOggettoHardwareFlagFlag3Note.Name = "MenuElementoOggettoHardwareFlagFlag3Note"
        Me.MenuElementoOggettoHardwareFlagFlag3Note.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoOggettoHardwareFlagFlag3Note.Text = "Note"
        '
        'ToolStripMenuItem20
        '
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        Me.ToolStripMenuItem20.Size = New System.Drawing.Size(166, 6)
        '
        'MenuElementoOggettoHardwareCreazione
        '
        Me.MenuElementoOggettoHardwareCreazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoOggettoHardwareCreazioneData, Me.MenuElementoOggettoHardwareCreazioneOperatoreLogin, Me.MenuElementoOggettoHardwareCreazioneOperatoreImmagine, Me.MenuElementoOggettoHardwareCreazioneOperatoreDescrizione})
        Me.MenuElementoOggettoHardwareCreazione.Name = "MenuElementoOggettoHardwareCreazione"
        Me.MenuElementoOggettoHardwareCreazione.Size = New System.Drawing.Size(169, 22)
        Me.MenuElementoOggettoHardwareCreazione.Text = "Creazione"
        '
        'MenuElementoOggettoHardwareCreazioneData
        '
        Me.MenuElementoOggettoHardwareCreazioneData.Name = "MenuElementoOggettoHardwareCreazioneData"
        Me.MenuElementoOggettoHardwareCreazioneData.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoOggettoHardwareCreazioneData.Text = "Data"
        '
        'MenuElementoOggettoHardwareCreazioneOperatoreLogin
        '
        Me.MenuElementoOggettoHardwareCreazioneOperatoreLogin.Name = "MenuElementoOggettoHardwareCreazioneOperatoreLogin"
        Me.MenuElementoOggettoHardwareCreazioneOperatoreLogin.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoOggettoHardwareCreazioneOperatoreLogin.Text = "Operatore (login)"
        '
        'MenuElementoOggettoHardwareCreazioneOperatoreImmagine
        '
        Me.MenuElementoOggettoHardwareCreazioneOperatoreImmagine.Image = Global.LanleRix.Forms.My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        Me.MenuElementoOggettoHardwareCreazioneOperatoreImmagine.Name = "MenuElementoOggettoHardwareCreazioneOperatoreImmagine"
        Me.MenuElementoOggettoHardwareCreazioneOperatoreImmagine.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoOggettoHardwareCreazioneOperatoreImmagine.Text = "Operatore (immagine)"
        '
        'MenuElementoOggettoHardwareCreazioneOperatoreDescrizione
        '
        Me.MenuElementoOggettoHardwareCreazioneOperatoreDescrizione.Name = "MenuElementoOggettoHardwareCreazioneOperatoreDescrizione"
        Me.MenuElementoOggettoHardwareCreazioneOperatoreDescrizione.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoOggettoHardwareCreazioneOperatoreDescrizione.Text = "Operatore (descrizione)"
        '
        'MenuElementoTicket
        '
        Me.MenuElementoTicket.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketStato, Me.MenuElementoTicketTipoChiamata, Me.MenuElementoTicketAnnoRiferimento, Me.MenuElementoTicketNumeroChiamata, Me.MenuElementoTicketOggetto, Me.MenuElementoTicketDate, Me.MenuElementoTicketContatto, Me.MenuElementoTicketContattoAlternativo, Me.MenuElementoTicketTipoProblema, Me.MenuElementoTicketSupportoInterno, Me.MenuElementoTicketSupportoEsterno, Me.MenuElementoTicketUltimaCondivisione, Me.MenuElementoTicketValutazione, Me.MenuElementoTicketAnnullamentoRipristino, Me.MenuElementoTicketEliminazione, Me.MenuElementoTicketFlag, Me.MenuElementoTicketNote, Me.MenuElementoTicketDocumentiUltimoDocumentoInseritoORimosso, Me.MenuElementoTicketServiziAccessori})
        Me.MenuElementoTicket.Name = "MenuElementoTicket"
        Me.MenuElementoTicket.Size = New System.Drawing.Size(170, 22)
        Me.MenuElementoTicket.Text = "Ticket di supporto"
        '
        'MenuElementoTicketStato
        '
        Me.MenuElementoTicketStato.Name = "MenuElementoTicketStato"
        Me.MenuElementoTicketStato.Size = New System.Drawing.Size(205, 22)
        Me.MenuElementoTicketStato.Text = "Stato del ticket"
        '
        'MenuElementoTicketTipoChiamata
        '
        Me.MenuElementoTicketTipoChiamata.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketTipoChiamataCodice, Me.MenuElementoTicketTipoChiamataDescrizione})
        Me.MenuElementoTicketTipoChiamata.Name = "MenuElementoTicketTipoChiamata"
        Me.MenuElementoTicketTipoChiamata.Size = New System.Drawing.Size(205, 22)
        Me.MenuElementoTicketTipoChiamata.Text = "Tipo del ticket"
        '
        'MenuElementoTicketTipoChiamataCodice
        '
        Me.MenuElementoTicketTipoChiamataCodice.Name = "MenuElementoTicketTipoChiamataCodice"
        Me.MenuElementoTicketTipoChiamataCodice.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoTicketTipoChiamataCodice.Text = "Codice"
        '
        'MenuElementoTicketTipoChiamataDescrizione
        '
        Me.MenuElementoTicketTipoChiamataDescrizione.Name = "MenuElementoTicketTipoChiamataDescrizione"
        Me.MenuElementoTicketTipoChiamataDescrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoTicketTipoChiamataDescrizione.Text = "Descrizione"
        '
        'MenuElementoTicketAnnoRiferimento
        '
        Me.MenuElementoTicketAnnoRiferimento.Name = "MenuElementoTicketAnnoRiferimento"
        Me.MenuElementoTicketAnnoRiferimento.Size = New System.Drawing.Size(205, 22)
        Me.MenuElementoTicketAnnoRiferimento.Text = "Anno riferimento"
        '
        'MenuElementoTicketNumeroChiamata
        '
        Me.MenuElementoTicketNumeroChiamata.Name = "MenuElementoTicketNumeroChiamata"
        Me.MenuElementoTicketNumeroChiamata.Size = New System.Drawing.Size(205, 22)
        Me.MenuElementoTicketNumeroChiamata.Text = "Numero ticket"
        '
        'MenuElementoTicketOggetto
        '
        Me.MenuElementoTicketOggetto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketOggettoTipoOggetto, Me.MenuElementoTicketOggettoDescrizioneOggetto, Me.MenuElementoTicketOggettoDescrizioneEstesaOggetto, Me.MenuElementoTicketOggettoIconaOggetto})
        Me.MenuElementoTicketOggetto.Name = "MenuElementoTicketOggetto"
        Me.MenuElementoTicketOggetto.Size = New System.Drawing.Size(205, 22)
        Me.MenuElementoTicketOggetto.Text = "Oggetto"
        '
        'MenuElementoTicketOggettoTipoOggetto
        '
        Me.MenuElementoTicketOggettoTipoOggetto.Name = "MenuElementoTicketOggettoTipoOggetto"
        Me.MenuElementoTicketOggettoTipoOggetto.Size = New System.Drawing.Size(222, 22)
        Me.MenuElementoTicketOggettoTipoOggetto.Text = "Tipo oggetto"
        '
        'MenuElementoTicketOggettoDescrizioneOggetto
        '
        Me.MenuElementoTicketOggettoDescrizioneOggetto.Name = "MenuElementoTicketOggettoDescrizioneOggetto"
        Me.MenuElementoTicketOggettoDescrizioneOggetto.Size = New System.Drawing.Size(222, 22)
        Me.MenuElementoTicketOggettoDescrizioneOggetto.Text = "Descrizione oggetto"
        '
        'MenuElementoTicketOggettoDescrizioneEstesaOggetto
        '
        Me.MenuElementoTicketOggettoDescrizioneEstesaOggetto.Name = "MenuElementoTicketOggettoDescrizioneEstesaOggetto"
        Me.MenuElementoTicketOggettoDescrizioneEstesaOggetto.Size = New System.Drawing.Size(222, 22)
        Me.MenuElementoTicketOggettoDescrizioneEstesaOggetto.Text = "Descrizione oggetto (estesa)"
        '
        'MenuElementoTicketOggettoIconaOggetto
        '
        Me.MenuElementoTicketOggettoIconaOggetto.Image = Global.LanleRix.Forms.My.Resources.Resources.ICONA_MENU_IMMAGINE_OGGETTO
        Me.MenuElementoTicketOggettoIconaOggetto.Name = "MenuElementoTicketOggettoIconaOggetto"
        Me.MenuElementoTicketOggettoIconaOggetto.Size = New System.Drawing.Size(222, 22)
        Me.MenuElementoTicketOggettoIconaOggetto.Text = "Icona oggetto"
        '
        'MenuElementoTicketDate
        '
        Me.MenuElementoTicketDate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketDateApertura, Me.MenuElementoTicketDateAssegnazione, Me.MenuElementoTicketDateApprovazione, Me.MenuElementoTicketDateLavorazione, Me.MenuElementoTicketDateSospensione, Me.MenuElementoTicketDateRiattivazione, Me.MenuElementoTicketDateChiusura, Me.MenuElementoTicketDateValutazione, Me.MenuElementoTicketDateModifica})
        Me.MenuElementoTicketDate.Name = "MenuElementoTicketDate"
        Me.MenuElementoTicketDate.Size = New System.Drawing.Size(205, 22)
        Me.MenuElementoTicketDate.Text = "Date"
        '
        'MenuElementoTicketDateApertura
        '
        Me.MenuElementoTicketDateApertura.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketDateAperturaDataApertura})
        Me.MenuElementoTicketDateApertura.Name = "MenuElementoTicketDateApertura"
        Me.MenuElementoTicketDateApertura.Size = New System.Drawing.Size(147, 22)
        Me.MenuElementoTicketDateApertura.Text = "Apertura"
        '
        'MenuElementoTicketDateAperturaDataApertura
        '
        Me.MenuElementoTicketDateAperturaDataApertura.Name = "MenuElementoTicketDateAperturaDataApertura"
        Me.MenuElementoTicketDateAperturaDataApertura.Size = New System.Drawing.Size(145, 22)
        Me.MenuElementoTicketDateAperturaDataApertura.Text = "Data apertura"
        '
        'MenuElementoTicketDateAssegnazione
        '
        Me.MenuElementoTicketDateAssegnazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketDateAssegnazioneDataPrimaAssegnazione, Me.MenuElementoTicketDateAssegnazioneDataAssegnazioneCorrente, Me.MenuElementoTicketDateAssegnazioneDataLimitePrimaAssegnazione, Me.MenuElementoTicketDateAssegnazioneStatoPrimaAssegnazione})
        Me.MenuElementoTicketDateAssegnazione.Name = "MenuElementoTicketDateAssegnazione"
        Me.MenuElementoTicketDateAssegnazione.Size = New System.Drawing.Size(147, 22)
        Me.MenuElementoTicketDateAssegnazione.Text = "Assegnazione"
        '
        'MenuElementoTicketDateAssegnazioneDataPrimaAssegnazione
        '
        Me.MenuElementoTicketDateAssegnazioneDataPrimaAssegnazione.Name = "MenuElementoTicketDateAssegnazioneDataPrimaAssegnazione"
        Me.MenuElementoTicketDateAssegnazioneDataPrimaAssegnazione.Size = New System.Drawing.Size(270, 22)
        Me.MenuElementoTicketDateAssegnazioneDataPrimaAssegnazione.Text = "Data prima assegnazione"
        '
        'MenuElementoTicketDateAssegnazioneDataAssegnazioneCorrente
        '
        Me.MenuElementoTicketDateAssegnazioneDataAssegnazioneCorrente.Name = "MenuElementoTicketDateAssegnazioneDataAssegnazioneCorrente"
        Me.MenuElementoTicketDateAssegnazioneDataAssegnazioneCorrente.Size = New System.Drawing.Size(270, 22)
        Me.MenuElementoTicketDateAssegnazioneDataAssegnazioneCorrente.Text = "Data assegnazione corrente"
        '
        'MenuElementoTicketDateAssegnazioneDataLimitePrimaAssegnazione
        '
        Me.MenuElementoTicketDateAssegnazioneDataLimitePrimaAssegnazione.Name = "MenuElementoTicketDateAssegnazioneDataLimitePrimaAssegnazione"
        Me.MenuElementoTicketDateAssegnazioneDataLimitePrimaAssegnazione.Size = New System.Drawing.Size(270, 22)
        Me.MenuElementoTicketDateAssegnazioneDataLimitePrimaAssegnazione.Text = "Data limite per la prima assegnazione"
        '
        'MenuElementoTicketDateAssegnazioneStatoPrimaAssegnazione
        '
        Me.MenuElementoTicketDateAssegnazioneStatoPrimaAssegnazione.Name = "MenuElementoTicketDateAssegnazioneStatoPrimaAssegnazione"
        Me.MenuElementoTicketDateAssegnazioneStatoPrimaAssegnazione.Size = New System.Drawing.Size(270, 22)
        Me.MenuElementoTicketDateAssegnazioneStatoPrimaAssegnazione.Text = "Stato prima assegnazione"
        '
        'MenuElementoTicketDateApprovazione
        '
        Me.MenuElementoTicketDateApprovazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketDateApprovazioneDataApprovazione})
        Me.MenuElementoTicketDateApprovazione.Name = "MenuElementoTicketDateApprovazione"
        Me.MenuElementoTicketDateApprovazione.Size = New System.Drawing.Size(147, 22)
        Me.MenuElementoTicketDateApprovazione.Text = "Approvazione"
        '
        'MenuElementoTicketDateApprovazioneDataApprovazione
        '
        Me.MenuElementoTicketDateApprovazioneDataApprovazione.Name = "MenuElementoTicketDateApprovazioneDataApprovazione"
        Me.MenuElementoTicketDateApprovazioneDataApprovazione.Size = New System.Drawing.Size(172, 22)
        Me.MenuElementoTicketDateApprovazioneDataApprovazione.Text = "Data approvazione"
        '
        'MenuElementoTicketDateLavorazione
        '
        Me.MenuElementoTicketDateLavorazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoTicketDateLavorazioneDataPrimaLavorazione, Me.MenuElementoTicketDateLavorazioneDataLavorazioneCorrente, Me.MenuElementoTicketDateLavorazioneDataLimitePrimaLavorazione, Me.MenuElementoTicketDateLavorazioneStatoPrimaLavorazione})
        Me.MenuElementoTicketDateLavorazione.Name = "MenuElementoTicketDateLavorazione"
        Me.MenuElementoTicketDateLavorazione.Size = New System.Drawing.Size(147, 22)
        Me.MenuElementoTicketDateLavorazione.Text = "Lavorazione"
        '
        'MenuElementoTicketDateLavorazioneDataPrimaLavorazione
        '
        Me.MenuElementoTicketDateLavorazioneDataPrimaLavorazione.Name = "MenuElementoTicketDateLavorazioneDataPrimaLavorazione"
        Me.MenuElementoTicketDateLavorazioneDataPrimaLavorazione.Size = New System.Drawing.Size(260, 22)
        Me.MenuElementoTicketDateLavorazioneDataPrimaLavorazione.Text = "Data prima lavorazione"
        '
        'MenuElementoTicketDateLavorazioneDataLavorazioneCorrente
        '
        Me.MenuElementoTicketDateLavorazioneDataLavorazioneCorrente.Name = "MenuElementoTicketDateLavorazioneDataLavorazioneCorrente"
        Me.MenuElementoTicketDateLavorazioneDataLavorazioneCorrente.Size = New System.Drawing.Size(260, 22)
        Me.MenuElementoTicketDateLavorazioneDataLavorazioneCorrente.Text = "Data lavorazione corrente"
        '
        'MenuElementoTicketDateLavorazioneDataLimitePrimaLavorazione
        '
        Me.MenuElementoTicketDateLavorazioneDataLimitePrimaLavorazione.Name = "MenuElementoTicketDateLavorazioneDataLimitePrimaLavorazione"
        Me.MenuElementoTicketDateLavorazioneDataLimitePrimaLavorazione.Size = New System.Drawing.Size(260, 22)
    End Sub

End Class
