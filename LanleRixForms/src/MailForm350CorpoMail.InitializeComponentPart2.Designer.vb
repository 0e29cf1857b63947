Partial Class MailForm350CorpoMail
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreLogin = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreImmagine = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElementoTicketServiziAccessoriUltimoServizioAccessorioInseritoORimossoOperatoreDescrizione = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuTaglia = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCopia = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuIncolla = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuWordWrap = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckBoxInviaComeHTML = New System.Windows.Forms.CheckBox()
        Me.LabelOggetto = New System.Windows.Forms.Label()
        Me.TabControlCorpoMessaggio = New System.Windows.Forms.TabControl()
        Me.TabPageSorgente = New System.Windows.Forms.TabPage()
        Me.TextBoxCorpoMessaggio = New System.Windows.Forms.TextBox()
        Me.TabPageVisualizza = New System.Windows.Forms.TabPage()
        Me.TextBoxVisualizzaMessaggio = New System.Windows.Forms.TextBox()
        Me.WebBrowserVisualizzaMessaggio = New System.Windows.Forms.WebBrowser()
        Me.LabelTO = New System.Windows.Forms.Label()
        Me.TextBoxIndirizzoCC = New System.Windows.Forms.TextBox()
        Me.TextBoxIndirizzoCCN = New System.Windows.Forms.TextBox()
        Me.LabelCC = New System.Windows.Forms.Label()
        Me.LabelCCN = New System.Windows.Forms.Label()
        Me.TextBoxHalfReadIndirizzoTO = New LanleRix.ImageControls.TextBoxHalfReadOnly()
        Me.MenuElementoTicketUltimaCondivisioneIcona = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripListaToken.SuspendLayout()
        Me.TabControlCorpoMessaggio.SuspendLayout()
        Me.TabPageSorgente.SuspendLayout()
        Me.TabPageVisualizza.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBoxOggettoMessaggio
        '
        Me.TextBoxOggettoMessaggio.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxOggettoMessaggio.ContextMenuStrip = Me.ContextMenuStripListaToken
        Me.TextBoxOggettoMessaggio.Location = New System.Drawing.Point(80, 80)
        Me.TextBoxOggettoMessaggio.Name = "TextBoxOggettoMessaggio"
        Me.TextBoxOggettoMessaggio.Size = New System.Drawing.Size(446, 20)
        Me.TextBoxOggettoMessaggio.TabIndex = 57
        Me.TextBoxOggettoMessaggio.Text = "TextBoxOggettoMessaggio"
        '
        'ContextMenuStripListaToken
        '
        Me.ContextMenuStripListaToken.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuInserisciElemento, Me.ToolStripMenuItem1, Me.MenuTaglia, Me.MenuCopia, Me.MenuIncolla, Me.MenuElimina, Me.ToolStripMenuItem8, Me.MenuWordWrap})
        Me.ContextMenuStripListaToken.Name = "ContextMenuStripListaToken"
        Me.ContextMenuStripListaToken.Size = New System.Drawing.Size(176, 170)
        '
        'MenuInserisciElemento
        '
        Me.MenuInserisciElemento.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoGlobale, Me.MenuElementoServizioEnterprise, Me.MenuElementoPostazione, Me.MenuElementoOggettoHardware, Me.MenuElementoTicket})
        Me.MenuInserisciElemento.Name = "MenuInserisciElemento"
        Me.MenuInserisciElemento.Size = New System.Drawing.Size(175, 22)
        Me.MenuInserisciElemento.Text = "Inserisci elemento"
        '
        'MenuElementoGlobale
        '
        Me.MenuElementoGlobale.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoGlobaleDescrizioneOrganizzazione})
        Me.MenuElementoGlobale.Name = "MenuElementoGlobale"
        Me.MenuElementoGlobale.Size = New System.Drawing.Size(170, 22)
        Me.MenuElementoGlobale.Text = "Globale"
        '
        'MenuElementoGlobaleDescrizioneOrganizzazione
        '
        Me.MenuElementoGlobaleDescrizioneOrganizzazione.Name = "MenuElementoGlobaleDescrizioneOrganizzazione"
        Me.MenuElementoGlobaleDescrizioneOrganizzazione.Size = New System.Drawing.Size(215, 22)
        Me.MenuElementoGlobaleDescrizioneOrganizzazione.Text = "Descrizione organizzazione"
        '
        'MenuElementoServizioEnterprise
        '
        Me.MenuElementoServizioEnterprise.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseDescrizioneGruppoDiServizi, Me.MenuElementoServizioEnterpriseIcona, Me.MenuElementoServizioEnterpriseDescrizioneServizio, Me.MenuElementoServizioEnterpriseDescrizioneServizioEstesa, Me.MenuElementoServizioEnterpriseStato, Me.MenuElementoServizioEnterpriseNote, Me.MenuElementoServizioEnterpriseCentriDiCosto, Me.MenuElementoServizioEnterpriseFlag, Me.MenuElementoServizioEnterpriseProprietario, Me.ToolStripMenuItem22, Me.MenuElementoServizioEnterpriseCreazione})
        Me.MenuElementoServizioEnterprise.Name = "MenuElementoServizioEnterprise"
        Me.MenuElementoServizioEnterprise.Size = New System.Drawing.Size(170, 22)
        Me.MenuElementoServizioEnterprise.Text = "Servizio enterprise"
        '
        'MenuElementoServizioEnterpriseDescrizioneGruppoDiServizi
        '
        Me.MenuElementoServizioEnterpriseDescrizioneGruppoDiServizi.Name = "MenuElementoServizioEnterpriseDescrizioneGruppoDiServizi"
        Me.MenuElementoServizioEnterpriseDescrizioneGruppoDiServizi.Size = New System.Drawing.Size(224, 22)
        Me.MenuElementoServizioEnterpriseDescrizioneGruppoDiServizi.Text = "Descrizione gruppo di servizi"
        '
        'MenuElementoServizioEnterpriseIcona
        '
        Me.MenuElementoServizioEnterpriseIcona.Image = My.Resources.Resources.ICONA_MENU_SERVIZIO_ENTERPRISE
        Me.MenuElementoServizioEnterpriseIcona.Name = "MenuElementoServizioEnterpriseIcona"
        Me.MenuElementoServizioEnterpriseIcona.Size = New System.Drawing.Size(224, 22)
        Me.MenuElementoServizioEnterpriseIcona.Text = "Icona"
        '
        'MenuElementoServizioEnterpriseDescrizioneServizio
        '
        Me.MenuElementoServizioEnterpriseDescrizioneServizio.Name = "MenuElementoServizioEnterpriseDescrizioneServizio"
        Me.MenuElementoServizioEnterpriseDescrizioneServizio.Size = New System.Drawing.Size(224, 22)
        Me.MenuElementoServizioEnterpriseDescrizioneServizio.Text = "Descrizione servizio"
        '
        'MenuElementoServizioEnterpriseDescrizioneServizioEstesa
        '
        Me.MenuElementoServizioEnterpriseDescrizioneServizioEstesa.Name = "MenuElementoServizioEnterpriseDescrizioneServizioEstesa"
        Me.MenuElementoServizioEnterpriseDescrizioneServizioEstesa.Size = New System.Drawing.Size(224, 22)
        Me.MenuElementoServizioEnterpriseDescrizioneServizioEstesa.Text = "Descrizione estesa"
        '
        'MenuElementoServizioEnterpriseStato
        '
        Me.MenuElementoServizioEnterpriseStato.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseStatoHealth, Me.MenuElementoServizioEnterpriseStatoDescrizione, Me.MenuElementoServizioEnterpriseStatoHealthThreshold})
        Me.MenuElementoServizioEnterpriseStato.Name = "MenuElementoServizioEnterpriseStato"
        Me.MenuElementoServizioEnterpriseStato.Size = New System.Drawing.Size(224, 22)
        Me.MenuElementoServizioEnterpriseStato.Text = "Stato del servizio"
        '
        'MenuElementoServizioEnterpriseStatoHealth
        '
        Me.MenuElementoServizioEnterpriseStatoHealth.Name = "MenuElementoServizioEnterpriseStatoHealth"
        Me.MenuElementoServizioEnterpriseStatoHealth.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoServizioEnterpriseStatoHealth.Text = "Health"
        '
        'MenuElementoServizioEnterpriseStatoDescrizione
        '
        Me.MenuElementoServizioEnterpriseStatoDescrizione.Name = "MenuElementoServizioEnterpriseStatoDescrizione"
        Me.MenuElementoServizioEnterpriseStatoDescrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoServizioEnterpriseStatoDescrizione.Text = "Descrizione"
        '
        'MenuElementoServizioEnterpriseStatoHealthThreshold
        '
        Me.MenuElementoServizioEnterpriseStatoHealthThreshold.Name = "MenuElementoServizioEnterpriseStatoHealthThreshold"
        Me.MenuElementoServizioEnterpriseStatoHealthThreshold.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoServizioEnterpriseStatoHealthThreshold.Text = "Soglia"
        '
        'MenuElementoServizioEnterpriseNote
        '
        Me.MenuElementoServizioEnterpriseNote.Name = "MenuElementoServizioEnterpriseNote"
        Me.MenuElementoServizioEnterpriseNote.Size = New System.Drawing.Size(224, 22)
        Me.MenuElementoServizioEnterpriseNote.Text = "Note"
        '
        'MenuElementoServizioEnterpriseCentriDiCosto
        '
        Me.MenuElementoServizioEnterpriseCentriDiCosto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto1, Me.MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto2, Me.MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto3})
        Me.MenuElementoServizioEnterpriseCentriDiCosto.Name = "MenuElementoServizioEnterpriseCentriDiCosto"
        Me.MenuElementoServizioEnterpriseCentriDiCosto.Size = New System.Drawing.Size(224, 22)
        Me.MenuElementoServizioEnterpriseCentriDiCosto.Text = "Centri di costo"
        '
        'MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto1
        '
        Me.MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto1.Name = "MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto1"
        Me.MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto1.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto1.Text = "Centro di costo (1° livello)"
        '
        'MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto2
        '
        Me.MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto2.Name = "MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto2"
        Me.MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto2.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto2.Text = "Centro di costo (2° livello)"
        '
        'MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto3
        '
        Me.MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto3.Name = "MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto3"
        Me.MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto3.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoServizioEnterpriseCentriDiCostoCentroDiCosto3.Text = "Centro di costo (3° livello)"
        '
        'MenuElementoServizioEnterpriseFlag
        '
        Me.MenuElementoServizioEnterpriseFlag.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseFlagFlag1, Me.MenuElementoServizioEnterpriseFlagFlag2, Me.MenuElementoServizioEnterpriseFlagFlag3})
        Me.MenuElementoServizioEnterpriseFlag.Name = "MenuElementoServizioEnterpriseFlag"
        Me.MenuElementoServizioEnterpriseFlag.Size = New System.Drawing.Size(224, 22)
        Me.MenuElementoServizioEnterpriseFlag.Text = "Flag"
        '
        'MenuElementoServizioEnterpriseFlagFlag1
        '
        Me.MenuElementoServizioEnterpriseFlagFlag1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseFlagFlag1Descrizione, Me.MenuElementoServizioEnterpriseFlagFlag1Note})
        Me.MenuElementoServizioEnterpriseFlagFlag1.Name = "MenuElementoServizioEnterpriseFlagFlag1"
        Me.MenuElementoServizioEnterpriseFlagFlag1.Size = New System.Drawing.Size(102, 22)
        Me.MenuElementoServizioEnterpriseFlagFlag1.Text = "Flag1"
        '
        'MenuElementoServizioEnterpriseFlagFlag1Descrizione
        '
        Me.MenuElementoServizioEnterpriseFlagFlag1Descrizione.Name = "MenuElementoServizioEnterpriseFlagFlag1Descrizione"
        Me.MenuElementoServizioEnterpriseFlagFlag1Descrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoServizioEnterpriseFlagFlag1Descrizione.Text = "Descrizione"
        '
        'MenuElementoServizioEnterpriseFlagFlag1Note
        '
        Me.MenuElementoServizioEnterpriseFlagFlag1Note.Name = "MenuElementoServizioEnterpriseFlagFlag1Note"
        Me.MenuElementoServizioEnterpriseFlagFlag1Note.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoServizioEnterpriseFlagFlag1Note.Text = "Note"
        '
        'MenuElementoServizioEnterpriseFlagFlag2
        '
        Me.MenuElementoServizioEnterpriseFlagFlag2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseFlagFlag2Descrizione, Me.MenuElementoServizioEnterpriseFlagFlag2Note})
        Me.MenuElementoServizioEnterpriseFlagFlag2.Name = "MenuElementoServizioEnterpriseFlagFlag2"
        Me.MenuElementoServizioEnterpriseFlagFlag2.Size = New System.Drawing.Size(102, 22)
        Me.MenuElementoServizioEnterpriseFlagFlag2.Text = "Flag2"
        '
        'MenuElementoServizioEnterpriseFlagFlag2Descrizione
        '
        Me.MenuElementoServizioEnterpriseFlagFlag2Descrizione.Name = "MenuElementoServizioEnterpriseFlagFlag2Descrizione"
        Me.MenuElementoServizioEnterpriseFlagFlag2Descrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoServizioEnterpriseFlagFlag2Descrizione.Text = "Descrizione"
        '
        'MenuElementoServizioEnterpriseFlagFlag2Note
        '
        Me.MenuElementoServizioEnterpriseFlagFlag2Note.Name = "MenuElementoServizioEnterpriseFlagFlag2Note"
        Me.MenuElementoServizioEnterpriseFlagFlag2Note.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoServizioEnterpriseFlagFlag2Note.Text = "Note"
        '
        'MenuElementoServizioEnterpriseFlagFlag3
        '
        Me.MenuElementoServizioEnterpriseFlagFlag3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseFlagFlag3Descrizione, Me.MenuElementoServizioEnterpriseFlagFlag3Note})
        Me.MenuElementoServizioEnterpriseFlagFlag3.Name = "MenuElementoServizioEnterpriseFlagFlag3"
        Me.MenuElementoServizioEnterpriseFlagFlag3.Size = New System.Drawing.Size(102, 22)
        Me.MenuElementoServizioEnterpriseFlagFlag3.Text = "Flag3"
        '
        'MenuElementoServizioEnterpriseFlagFlag3Descrizione
        '
        Me.MenuElementoServizioEnterpriseFlagFlag3Descrizione.Name = "MenuElementoServizioEnterpriseFlagFlag3Descrizione"
        Me.MenuElementoServizioEnterpriseFlagFlag3Descrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoServizioEnterpriseFlagFlag3Descrizione.Text = "Descrizione"
        '
        'MenuElementoServizioEnterpriseFlagFlag3Note
        '
        Me.MenuElementoServizioEnterpriseFlagFlag3Note.Name = "MenuElementoServizioEnterpriseFlagFlag3Note"
        Me.MenuElementoServizioEnterpriseFlagFlag3Note.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoServizioEnterpriseFlagFlag3Note.Text = "Note"
        '
        'MenuElementoServizioEnterpriseProprietario
        '
        Me.MenuElementoServizioEnterpriseProprietario.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseProprietarioPrefisso, Me.MenuElementoServizioEnterpriseProprietarioIcona, Me.MenuElementoServizioEnterpriseProprietarioDescrizione, Me.MenuElementoServizioEnterpriseProprietarioImmagineUtente, Me.MenuElementoServizioEnterpriseProprietarioRuolo, Me.MenuElementoServizioEnterpriseProprietarioTipo, Me.MenuElementoServizioEnterpriseProprietarioUtenteAssociato, Me.MenuElementoServizioEnterpriseProprietarioTelefoni, Me.MenuElementoServizioEnterpriseProprietarioeMail, Me.MenuElementoServizioEnterpriseProprietarioDipartimento, Me.MenuElementoServizioEnterpriseProprietarioMatricolaAziendale, Me.MenuElementoServizioEnterpriseProprietarioNote, Me.MenuElementoServizioEnterpriseProprietarioCentriDiCosto, Me.MenuElementoServizioEnterpriseProprietarioFlag, Me.ToolStripSeparator4, Me.MenuElementoServizioEnterpriseProprietarioPosizione})
        Me.MenuElementoServizioEnterpriseProprietario.Name = "MenuElementoServizioEnterpriseProprietario"
        Me.MenuElementoServizioEnterpriseProprietario.Size = New System.Drawing.Size(224, 22)
        Me.MenuElementoServizioEnterpriseProprietario.Text = "Proprietario"
        '
        'MenuElementoServizioEnterpriseProprietarioPrefisso
        '
        Me.MenuElementoServizioEnterpriseProprietarioPrefisso.Name = "MenuElementoServizioEnterpriseProprietarioPrefisso"
        Me.MenuElementoServizioEnterpriseProprietarioPrefisso.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoServizioEnterpriseProprietarioPrefisso.Text = "Prefisso"
        '
        'MenuElementoServizioEnterpriseProprietarioIcona
        '
        Me.MenuElementoServizioEnterpriseProprietarioIcona.Image = My.Resources.Resources.ICONA_MENU_POSTAZIONE
        Me.MenuElementoServizioEnterpriseProprietarioIcona.Name = "MenuElementoServizioEnterpriseProprietarioIcona"
        Me.MenuElementoServizioEnterpriseProprietarioIcona.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoServizioEnterpriseProprietarioIcona.Text = "Icona"
        '
        'MenuElementoServizioEnterpriseProprietarioDescrizione
        '
        Me.MenuElementoServizioEnterpriseProprietarioDescrizione.Name = "MenuElementoServizioEnterpriseProprietarioDescrizione"
        Me.MenuElementoServizioEnterpriseProprietarioDescrizione.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoServizioEnterpriseProprietarioDescrizione.Text = "Descrizione"
        '
        'MenuElementoServizioEnterpriseProprietarioImmagineUtente
        '
        Me.MenuElementoServizioEnterpriseProprietarioImmagineUtente.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        Me.MenuElementoServizioEnterpriseProprietarioImmagineUtente.Name = "MenuElementoServizioEnterpriseProprietarioImmagineUtente"
        Me.MenuElementoServizioEnterpriseProprietarioImmagineUtente.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoServizioEnterpriseProprietarioImmagineUtente.Text = "Immagine utente"
        '
        'MenuElementoServizioEnterpriseProprietarioRuolo
        '
        Me.MenuElementoServizioEnterpriseProprietarioRuolo.Name = "MenuElementoServizioEnterpriseProprietarioRuolo"
        Me.MenuElementoServizioEnterpriseProprietarioRuolo.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoServizioEnterpriseProprietarioRuolo.Text = "Ruolo"
        '
        'MenuElementoServizioEnterpriseProprietarioTipo
        '
        Me.MenuElementoServizioEnterpriseProprietarioTipo.Name = "MenuElementoServizioEnterpriseProprietarioTipo"
        Me.MenuElementoServizioEnterpriseProprietarioTipo.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoServizioEnterpriseProprietarioTipo.Text = "Tipo"
        '
        'MenuElementoServizioEnterpriseProprietarioUtenteAssociato
        '
        Me.MenuElementoServizioEnterpriseProprietarioUtenteAssociato.Name = "MenuElementoServizioEnterpriseProprietarioUtenteAssociato"
        Me.MenuElementoServizioEnterpriseProprietarioUtenteAssociato.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoServizioEnterpriseProprietarioUtenteAssociato.Text = "Utente associato"
        '
        'MenuElementoServizioEnterpriseProprietarioTelefoni
        '
        Me.MenuElementoServizioEnterpriseProprietarioTelefoni.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefono, Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefono2, Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoMobile, Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoFax, Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoAbitazione, Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoAbitazione2})
        Me.MenuElementoServizioEnterpriseProprietarioTelefoni.Name = "MenuElementoServizioEnterpriseProprietarioTelefoni"
        Me.MenuElementoServizioEnterpriseProprietarioTelefoni.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoServizioEnterpriseProprietarioTelefoni.Text = "Telefoni"
        '
        'MenuElementoServizioEnterpriseProprietarioTelefoniTelefono
        '
        Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefono.Name = "MenuElementoServizioEnterpriseProprietarioTelefoniTelefono"
        Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefono.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefono.Text = "Telefono"
        '
        'MenuElementoServizioEnterpriseProprietarioTelefoniTelefono2
        '
        Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefono2.Name = "MenuElementoServizioEnterpriseProprietarioTelefoniTelefono2"
        Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefono2.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefono2.Text = "Telefono (2)"
        '
        'MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoMobile
        '
        Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoMobile.Name = "MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoMobile"
        Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoMobile.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoMobile.Text = "Mobile"
        '
        'MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoFax
        '
        Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoFax.Name = "MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoFax"
        Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoFax.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoFax.Text = "Fax"
        '
        'MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoAbitazione
        '
        Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoAbitazione.Name = "MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoAbitazione"
        Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoAbitazione.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoAbitazione.Text = "Telefono abitazione"
        '
        'MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoAbitazione2
        '
        Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoAbitazione2.Name = "MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoAbitazione2"
        Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoAbitazione2.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoServizioEnterpriseProprietarioTelefoniTelefonoAbitazione2.Text = "Telefono abitazione (2)"
        '
        'MenuElementoServizioEnterpriseProprietarioeMail
        '
        Me.MenuElementoServizioEnterpriseProprietarioeMail.Name = "MenuElementoServizioEnterpriseProprietarioeMail"
        Me.MenuElementoServizioEnterpriseProprietarioeMail.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoServizioEnterpriseProprietarioeMail.Text = "eMail"
        '
        'MenuElementoServizioEnterpriseProprietarioDipartimento
        '
        Me.MenuElementoServizioEnterpriseProprietarioDipartimento.Name = "MenuElementoServizioEnterpriseProprietarioDipartimento"
        Me.MenuElementoServizioEnterpriseProprietarioDipartimento.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoServizioEnterpriseProprietarioDipartimento.Text = "Dipartimento"
        '
        'MenuElementoServizioEnterpriseProprietarioMatricolaAziendale
        '
        Me.MenuElementoServizioEnterpriseProprietarioMatricolaAziendale.Name = "MenuElementoServizioEnterpriseProprietarioMatricolaAziendale"
        Me.MenuElementoServizioEnterpriseProprietarioMatricolaAziendale.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoServizioEnterpriseProprietarioMatricolaAziendale.Text = "Matricola aziendale"
        '
        'MenuElementoServizioEnterpriseProprietarioNote
        '
        Me.MenuElementoServizioEnterpriseProprietarioNote.Name = "MenuElementoServizioEnterpriseProprietarioNote"
        Me.MenuElementoServizioEnterpriseProprietarioNote.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoServizioEnterpriseProprietarioNote.Text = "Note"
        '
        'MenuElementoServizioEnterpriseProprietarioCentriDiCosto
        '
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCosto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto1, Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto2, Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto3})
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCosto.Name = "MenuElementoServizioEnterpriseProprietarioCentriDiCosto"
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCosto.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCosto.Text = "Centri di costo"
        '
        'MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto1
        '
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto1.Name = "MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto1"
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto1.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto1.Text = "Centro di costo (1° livello)"
        '
        'MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto2
        '
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto2.Name = "MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto2"
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto2.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto2.Text = "Centro di costo (2° livello)"
        '
        'MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto3
        '
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto3.Name = "MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto3"
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto3.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoServizioEnterpriseProprietarioCentriDiCostoCentroDiCosto3.Text = "Centro di costo (3° livello)"
        '
        'MenuElementoServizioEnterpriseProprietarioFlag
        '
        Me.MenuElementoServizioEnterpriseProprietarioFlag.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1, Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2, Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3})
        Me.MenuElementoServizioEnterpriseProprietarioFlag.Name = "MenuElementoServizioEnterpriseProprietarioFlag"
        Me.MenuElementoServizioEnterpriseProprietarioFlag.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoServizioEnterpriseProprietarioFlag.Text = "Flag"
        '
        'MenuElementoServizioEnterpriseProprietarioFlagFlag1
        '
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1Descrizione, Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1Note})
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1.Name = "MenuElementoServizioEnterpriseProprietarioFlagFlag1"
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1.Size = New System.Drawing.Size(102, 22)
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1.Text = "Flag1"
        '
        'MenuElementoServizioEnterpriseProprietarioFlagFlag1Descrizione
        '
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1Descrizione.Name = "MenuElementoServizioEnterpriseProprietarioFlagFlag1Descrizione"
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1Descrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1Descrizione.Text = "Descrizione"
        '
        'MenuElementoServizioEnterpriseProprietarioFlagFlag1Note
        '
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1Note.Name = "MenuElementoServizioEnterpriseProprietarioFlagFlag1Note"
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1Note.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag1Note.Text = "Note"
        '
        'MenuElementoServizioEnterpriseProprietarioFlagFlag2
        '
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2Descrizione, Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2Note})
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2.Name = "MenuElementoServizioEnterpriseProprietarioFlagFlag2"
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2.Size = New System.Drawing.Size(102, 22)
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2.Text = "Flag2"
        '
        'MenuElementoServizioEnterpriseProprietarioFlagFlag2Descrizione
        '
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2Descrizione.Name = "MenuElementoServizioEnterpriseProprietarioFlagFlag2Descrizione"
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2Descrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2Descrizione.Text = "Descrizione"
        '
        'MenuElementoServizioEnterpriseProprietarioFlagFlag2Note
        '
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2Note.Name = "MenuElementoServizioEnterpriseProprietarioFlagFlag2Note"
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2Note.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag2Note.Text = "Note"
        '
        'MenuElementoServizioEnterpriseProprietarioFlagFlag3
        '
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3Descrizione, Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3Note})
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3.Name = "MenuElementoServizioEnterpriseProprietarioFlagFlag3"
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3.Size = New System.Drawing.Size(102, 22)
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3.Text = "Flag3"
        '
        'MenuElementoServizioEnterpriseProprietarioFlagFlag3Descrizione
        '
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3Descrizione.Name = "MenuElementoServizioEnterpriseProprietarioFlagFlag3Descrizione"
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3Descrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3Descrizione.Text = "Descrizione"
        '
        'MenuElementoServizioEnterpriseProprietarioFlagFlag3Note
        '
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3Note.Name = "MenuElementoServizioEnterpriseProprietarioFlagFlag3Note"
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3Note.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoServizioEnterpriseProprietarioFlagFlag3Note.Text = "Note"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(173, 6)
        '
        'MenuElementoServizioEnterpriseProprietarioPosizione
        '
        Me.MenuElementoServizioEnterpriseProprietarioPosizione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneArea, Me.MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneSito, Me.MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneBuilding, Me.MenuElementoServizioEnterpriseProprietarioPosizioneDescrizionePiano, Me.MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneRoom})
        Me.MenuElementoServizioEnterpriseProprietarioPosizione.Name = "MenuElementoServizioEnterpriseProprietarioPosizione"
        Me.MenuElementoServizioEnterpriseProprietarioPosizione.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoServizioEnterpriseProprietarioPosizione.Text = "Posizione"
        '
        'MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneArea
        '
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneArea.Name = "MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneArea"
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneArea.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneArea.Text = "Area"
        '
        'MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneSito
        '
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneSito.Name = "MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneSito"
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneSito.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneSito.Text = "Sito"
        '
        'MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneBuilding
        '
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneBuilding.Name = "MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneBuilding"
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneBuilding.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneBuilding.Text = "Building"
        '
        'MenuElementoServizioEnterpriseProprietarioPosizioneDescrizionePiano
        '
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneDescrizionePiano.Name = "MenuElementoServizioEnterpriseProprietarioPosizioneDescrizionePiano"
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneDescrizionePiano.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneDescrizionePiano.Text = "Piano"
        '
        'MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneRoom
        '
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneRoom.Name = "MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneRoom"
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneRoom.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoServizioEnterpriseProprietarioPosizioneDescrizioneRoom.Text = "Room"
        '
        'ToolStripMenuItem22
        '
        Me.ToolStripMenuItem22.Name = "ToolStripMenuItem22"
        Me.ToolStripMenuItem22.Size = New System.Drawing.Size(221, 6)
        '
        'MenuElementoServizioEnterpriseCreazione
        '
        Me.MenuElementoServizioEnterpriseCreazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoServizioEnterpriseCreazioneData, Me.MenuElementoServizioEnterpriseCreazioneOperatoreLogin, Me.MenuElementoServizioEnterpriseCreazioneOperatoreImmagine, Me.MenuElementoServizioEnterpriseCreazioneOperatoreDescrizione})
        Me.MenuElementoServizioEnterpriseCreazione.Name = "MenuElementoServizioEnterpriseCreazione"
        Me.MenuElementoServizioEnterpriseCreazione.Size = New System.Drawing.Size(224, 22)
        Me.MenuElementoServizioEnterpriseCreazione.Text = "Creazione"
        '
        'MenuElementoServizioEnterpriseCreazioneData
        '
        Me.MenuElementoServizioEnterpriseCreazioneData.Name = "MenuElementoServizioEnterpriseCreazioneData"
        Me.MenuElementoServizioEnterpriseCreazioneData.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoServizioEnterpriseCreazioneData.Text = "Data"
        '
        'MenuElementoServizioEnterpriseCreazioneOperatoreLogin
        '
        Me.MenuElementoServizioEnterpriseCreazioneOperatoreLogin.Name = "MenuElementoServizioEnterpriseCreazioneOperatoreLogin"
        Me.MenuElementoServizioEnterpriseCreazioneOperatoreLogin.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoServizioEnterpriseCreazioneOperatoreLogin.Text = "Operatore (login)"
        '
        'MenuElementoServizioEnterpriseCreazioneOperatoreImmagine
        '
        Me.MenuElementoServizioEnterpriseCreazioneOperatoreImmagine.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        Me.MenuElementoServizioEnterpriseCreazioneOperatoreImmagine.Name = "MenuElementoServizioEnterpriseCreazioneOperatoreImmagine"
        Me.MenuElementoServizioEnterpriseCreazioneOperatoreImmagine.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoServizioEnterpriseCreazioneOperatoreImmagine.Text = "Operatore (immagine)"
        '
        'MenuElementoServizioEnterpriseCreazioneOperatoreDescrizione
        '
        Me.MenuElementoServizioEnterpriseCreazioneOperatoreDescrizione.Name = "MenuElementoServizioEnterpriseCreazioneOperatoreDescrizione"
        Me.MenuElementoServizioEnterpriseCreazioneOperatoreDescrizione.Size = New System.Drawing.Size(197, 22)
        Me.MenuElementoServizioEnterpriseCreazioneOperatoreDescrizione.Text = "Operatore (descrizione)"
        '
        'MenuElementoPostazione
        '
        Me.MenuElementoPostazione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazionePrefisso, Me.MenuElementoPostazioneIcona, Me.MenuElementoPostazioneDescrizione, Me.MenuElementoPostazioneImmagineUtente, Me.MenuElementoPostazioneRuolo, Me.MenuElementoPostazioneTipo, Me.MenuElementoPostazioneUtenteAssociato, Me.MenuElementoPostazioneTelefoni, Me.MenuElementoPostazioneeMail, Me.ToolStripMenuItem3, Me.MenuElementoPostazioneManager, Me.MenuElementoPostazioneDipartimento, Me.MenuElementoPostazioneMatricolaAziendale, Me.ToolStripMenuItem4, Me.MenuElementoPostazioneNote, Me.MenuElementoPostazioneCentriDiCosto, Me.MenuElementoPostazioneFlag, Me.ToolStripMenuItem5, Me.MenuElementoPostazionePosizione, Me.ToolStripMenuItem21, Me.MenuElementoPostazioneCreazione})
        Me.MenuElementoPostazione.Name = "MenuElementoPostazione"
        Me.MenuElementoPostazione.Size = New System.Drawing.Size(170, 22)
        Me.MenuElementoPostazione.Text = "Postazione"
        '
        'MenuElementoPostazionePrefisso
        '
        Me.MenuElementoPostazionePrefisso.Name = "MenuElementoPostazionePrefisso"
        Me.MenuElementoPostazionePrefisso.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazionePrefisso.Text = "Prefisso"
        '
        'MenuElementoPostazioneIcona
        '
        Me.MenuElementoPostazioneIcona.Image = My.Resources.Resources.ICONA_MENU_POSTAZIONE
        Me.MenuElementoPostazioneIcona.Name = "MenuElementoPostazioneIcona"
        Me.MenuElementoPostazioneIcona.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneIcona.Text = "Icona"
        '
        'MenuElementoPostazioneDescrizione
        '
        Me.MenuElementoPostazioneDescrizione.Name = "MenuElementoPostazioneDescrizione"
        Me.MenuElementoPostazioneDescrizione.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneDescrizione.Text = "Descrizione"
        '
        'MenuElementoPostazioneImmagineUtente
        '
        Me.MenuElementoPostazioneImmagineUtente.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        Me.MenuElementoPostazioneImmagineUtente.Name = "MenuElementoPostazioneImmagineUtente"
        Me.MenuElementoPostazioneImmagineUtente.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneImmagineUtente.Text = "Immagine utente"
        '
        'MenuElementoPostazioneRuolo
        '
        Me.MenuElementoPostazioneRuolo.Name = "MenuElementoPostazioneRuolo"
        Me.MenuElementoPostazioneRuolo.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneRuolo.Text = "Ruolo"
        '
        'MenuElementoPostazioneTipo
        '
        Me.MenuElementoPostazioneTipo.Name = "MenuElementoPostazioneTipo"
        Me.MenuElementoPostazioneTipo.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneTipo.Text = "Tipo"
        '
        'MenuElementoPostazioneUtenteAssociato
        '
        Me.MenuElementoPostazioneUtenteAssociato.Name = "MenuElementoPostazioneUtenteAssociato"
        Me.MenuElementoPostazioneUtenteAssociato.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneUtenteAssociato.Text = "Utente associato"
        '
        'MenuElementoPostazioneTelefoni
        '
        Me.MenuElementoPostazioneTelefoni.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneTelefoniTelefono, Me.MenuElementoPostazioneTelefoniTelefono2, Me.MenuElementoPostazioneTelefoniTelefonoMobile, Me.MenuElementoPostazioneTelefoniTelefonoFax, Me.MenuElementoPostazioneTelefoniTelefonoAbitazione, Me.MenuElementoPostazioneTelefoniTelefonoAbitazione2})
        Me.MenuElementoPostazioneTelefoni.Name = "MenuElementoPostazioneTelefoni"
        Me.MenuElementoPostazioneTelefoni.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneTelefoni.Text = "Telefoni"
        '
        'MenuElementoPostazioneTelefoniTelefono
        '
        Me.MenuElementoPostazioneTelefoniTelefono.Name = "MenuElementoPostazioneTelefoniTelefono"
        Me.MenuElementoPostazioneTelefoniTelefono.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoPostazioneTelefoniTelefono.Text = "Telefono"
        '
        'MenuElementoPostazioneTelefoniTelefono2
        '
        Me.MenuElementoPostazioneTelefoniTelefono2.Name = "MenuElementoPostazioneTelefoniTelefono2"
        Me.MenuElementoPostazioneTelefoniTelefono2.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoPostazioneTelefoniTelefono2.Text = "Telefono (2)"
        '
        'MenuElementoPostazioneTelefoniTelefonoMobile
        '
        Me.MenuElementoPostazioneTelefoniTelefonoMobile.Name = "MenuElementoPostazioneTelefoniTelefonoMobile"
        Me.MenuElementoPostazioneTelefoniTelefonoMobile.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoPostazioneTelefoniTelefonoMobile.Text = "Mobile"
        '
        'MenuElementoPostazioneTelefoniTelefonoFax
        '
        Me.MenuElementoPostazioneTelefoniTelefonoFax.Name = "MenuElementoPostazioneTelefoniTelefonoFax"
        Me.MenuElementoPostazioneTelefoniTelefonoFax.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoPostazioneTelefoniTelefonoFax.Text = "Fax"
        '
        'MenuElementoPostazioneTelefoniTelefonoAbitazione
        '
        Me.MenuElementoPostazioneTelefoniTelefonoAbitazione.Name = "MenuElementoPostazioneTelefoniTelefonoAbitazione"
        Me.MenuElementoPostazioneTelefoniTelefonoAbitazione.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoPostazioneTelefoniTelefonoAbitazione.Text = "Telefono abitazione"
        '
        'MenuElementoPostazioneTelefoniTelefonoAbitazione2
        '
        Me.MenuElementoPostazioneTelefoniTelefonoAbitazione2.Name = "MenuElementoPostazioneTelefoniTelefonoAbitazione2"
        Me.MenuElementoPostazioneTelefoniTelefonoAbitazione2.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoPostazioneTelefoniTelefonoAbitazione2.Text = "Telefono abitazione (2)"
        '
        'MenuElementoPostazioneeMail
        '
        Me.MenuElementoPostazioneeMail.Name = "MenuElementoPostazioneeMail"
        Me.MenuElementoPostazioneeMail.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneeMail.Text = "eMail"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(173, 6)
        '
        'MenuElementoPostazioneManager
        '
        Me.MenuElementoPostazioneManager.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneManagerPrefisso, Me.MenuElementoPostazioneManagerIcona, Me.MenuElementoPostazioneManagerDescrizione, Me.MenuElementoPostazioneManagerImmagineUtente, Me.MenuElementoPostazioneManagerRuolo, Me.MenuElementoPostazioneManagerTipo, Me.MenuElementoPostazioneManagerUtenteAssociato, Me.MenuElementoPostazioneManagerTelefoni, Me.MenuElementoPostazioneManagereMail, Me.MenuElementoPostazioneManagerDipartimento, Me.MenuElementoPostazioneManagerMatricolaAziendale, Me.MenuElementoPostazioneManagerNote, Me.MenuElementoPostazioneManagerCentriDiCosto, Me.MenuElementoPostazioneManagerFlag, Me.ToolStripMenuItem2, Me.MenuElementoPostazioneManagerPosizione})
        Me.MenuElementoPostazioneManager.Name = "MenuElementoPostazioneManager"
        Me.MenuElementoPostazioneManager.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneManager.Text = "Manager"
        '
        'MenuElementoPostazioneManagerPrefisso
        '
        Me.MenuElementoPostazioneManagerPrefisso.Name = "MenuElementoPostazioneManagerPrefisso"
        Me.MenuElementoPostazioneManagerPrefisso.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneManagerPrefisso.Text = "Prefisso"
        '
        'MenuElementoPostazioneManagerIcona
        '
        Me.MenuElementoPostazioneManagerIcona.Image = My.Resources.Resources.ICONA_MENU_POSTAZIONE
        Me.MenuElementoPostazioneManagerIcona.Name = "MenuElementoPostazioneManagerIcona"
        Me.MenuElementoPostazioneManagerIcona.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneManagerIcona.Text = "Icona"
        '
        'MenuElementoPostazioneManagerDescrizione
        '
        Me.MenuElementoPostazioneManagerDescrizione.Name = "MenuElementoPostazioneManagerDescrizione"
        Me.MenuElementoPostazioneManagerDescrizione.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneManagerDescrizione.Text = "Descrizione"
        '
        'MenuElementoPostazioneManagerImmagineUtente
        '
        Me.MenuElementoPostazioneManagerImmagineUtente.Image = My.Resources.Resources.ICONA_MENU_IMMAGINE_UTENTE
        Me.MenuElementoPostazioneManagerImmagineUtente.Name = "MenuElementoPostazioneManagerImmagineUtente"
        Me.MenuElementoPostazioneManagerImmagineUtente.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneManagerImmagineUtente.Text = "Immagine utente"
        '
        'MenuElementoPostazioneManagerRuolo
        '
        Me.MenuElementoPostazioneManagerRuolo.Name = "MenuElementoPostazioneManagerRuolo"
        Me.MenuElementoPostazioneManagerRuolo.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneManagerRuolo.Text = "Ruolo"
        '
        'MenuElementoPostazioneManagerTipo
        '
        Me.MenuElementoPostazioneManagerTipo.Name = "MenuElementoPostazioneManagerTipo"
        Me.MenuElementoPostazioneManagerTipo.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneManagerTipo.Text = "Tipo"
        '
        'MenuElementoPostazioneManagerUtenteAssociato
        '
        Me.MenuElementoPostazioneManagerUtenteAssociato.Name = "MenuElementoPostazioneManagerUtenteAssociato"
        Me.MenuElementoPostazioneManagerUtenteAssociato.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneManagerUtenteAssociato.Text = "Utente associato"
        '
        'MenuElementoPostazioneManagerTelefoni
        '
        Me.MenuElementoPostazioneManagerTelefoni.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneManagerTelefoniTelefono, Me.MenuElementoPostazioneManagerTelefoniTelefono2, Me.MenuElementoPostazioneManagerTelefoniTelefonoMobile, Me.MenuElementoPostazioneManagerTelefoniTelefonoFax, Me.MenuElementoPostazioneManagerTelefoniTelefonoAbitazione, Me.MenuElementoPostazioneManagerTelefoniTelefonoAbitazione2})
        Me.MenuElementoPostazioneManagerTelefoni.Name = "MenuElementoPostazioneManagerTelefoni"
        Me.MenuElementoPostazioneManagerTelefoni.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneManagerTelefoni.Text = "Telefoni"
        '
        'MenuElementoPostazioneManagerTelefoniTelefono
        '
        Me.MenuElementoPostazioneManagerTelefoniTelefono.Name = "MenuElementoPostazioneManagerTelefoniTelefono"
        Me.MenuElementoPostazioneManagerTelefoniTelefono.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoPostazioneManagerTelefoniTelefono.Text = "Telefono"
        '
        'MenuElementoPostazioneManagerTelefoniTelefono2
        '
        Me.MenuElementoPostazioneManagerTelefoniTelefono2.Name = "MenuElementoPostazioneManagerTelefoniTelefono2"
        Me.MenuElementoPostazioneManagerTelefoniTelefono2.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoPostazioneManagerTelefoniTelefono2.Text = "Telefono (2)"
        '
        'MenuElementoPostazioneManagerTelefoniTelefonoMobile
        '
        Me.MenuElementoPostazioneManagerTelefoniTelefonoMobile.Name = "MenuElementoPostazioneManagerTelefoniTelefonoMobile"
        Me.MenuElementoPostazioneManagerTelefoniTelefonoMobile.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoPostazioneManagerTelefoniTelefonoMobile.Text = "Mobile"
        '
        'MenuElementoPostazioneManagerTelefoniTelefonoFax
        '
        Me.MenuElementoPostazioneManagerTelefoniTelefonoFax.Name = "MenuElementoPostazioneManagerTelefoniTelefonoFax"
        Me.MenuElementoPostazioneManagerTelefoniTelefonoFax.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoPostazioneManagerTelefoniTelefonoFax.Text = "Fax"
        '
        'MenuElementoPostazioneManagerTelefoniTelefonoAbitazione
        '
        Me.MenuElementoPostazioneManagerTelefoniTelefonoAbitazione.Name = "MenuElementoPostazioneManagerTelefoniTelefonoAbitazione"
        Me.MenuElementoPostazioneManagerTelefoniTelefonoAbitazione.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoPostazioneManagerTelefoniTelefonoAbitazione.Text = "Telefono abitazione"
        '
        'MenuElementoPostazioneManagerTelefoniTelefonoAbitazione2
        '
        Me.MenuElementoPostazioneManagerTelefoniTelefonoAbitazione2.Name = "MenuElementoPostazioneManagerTelefoniTelefonoAbitazione2"
        Me.MenuElementoPostazioneManagerTelefoniTelefonoAbitazione2.Size = New System.Drawing.Size(194, 22)
        Me.MenuElementoPostazioneManagerTelefoniTelefonoAbitazione2.Text = "Telefono abitazione (2)"
        '
        'MenuElementoPostazioneManagereMail
        '
        Me.MenuElementoPostazioneManagereMail.Name = "MenuElementoPostazioneManagereMail"
        Me.MenuElementoPostazioneManagereMail.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneManagereMail.Text = "eMail"
        '
        'MenuElementoPostazioneManagerDipartimento
        '
        Me.MenuElementoPostazioneManagerDipartimento.Name = "MenuElementoPostazioneManagerDipartimento"
        Me.MenuElementoPostazioneManagerDipartimento.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneManagerDipartimento.Text = "Dipartimento"
        '
        'MenuElementoPostazioneManagerMatricolaAziendale
        '
        Me.MenuElementoPostazioneManagerMatricolaAziendale.Name = "MenuElementoPostazioneManagerMatricolaAziendale"
        Me.MenuElementoPostazioneManagerMatricolaAziendale.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneManagerMatricolaAziendale.Text = "Matricola aziendale"
        '
        'MenuElementoPostazioneManagerNote
        '
        Me.MenuElementoPostazioneManagerNote.Name = "MenuElementoPostazioneManagerNote"
        Me.MenuElementoPostazioneManagerNote.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneManagerNote.Text = "Note"
        '
        'MenuElementoPostazioneManagerCentriDiCosto
        '
        Me.MenuElementoPostazioneManagerCentriDiCosto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto1, Me.MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto2, Me.MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto3})
        Me.MenuElementoPostazioneManagerCentriDiCosto.Name = "MenuElementoPostazioneManagerCentriDiCosto"
        Me.MenuElementoPostazioneManagerCentriDiCosto.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneManagerCentriDiCosto.Text = "Centri di costo"
        '
        'MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto1
        '
        Me.MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto1.Name = "MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto1"
        Me.MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto1.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto1.Text = "Centro di costo (1° livello)"
        '
        'MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto2
        '
        Me.MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto2.Name = "MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto2"
        Me.MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto2.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto2.Text = "Centro di costo (2° livello)"
        '
        'MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto3
        '
        Me.MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto3.Name = "MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto3"
        Me.MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto3.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoPostazioneManagerCentriDiCostoCentroDiCosto3.Text = "Centro di costo (3° livello)"
        '
        'MenuElementoPostazioneManagerFlag
        '
        Me.MenuElementoPostazioneManagerFlag.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneManagerFlagFlag1, Me.MenuElementoPostazioneManagerFlagFlag2, Me.MenuElementoPostazioneManagerFlagFlag3})
        Me.MenuElementoPostazioneManagerFlag.Name = "MenuElementoPostazioneManagerFlag"
        Me.MenuElementoPostazioneManagerFlag.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneManagerFlag.Text = "Flag"
        '
        'MenuElementoPostazioneManagerFlagFlag1
        '
        Me.MenuElementoPostazioneManagerFlagFlag1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneManagerFlagFlag1Descrizione, Me.MenuElementoPostazioneManagerFlagFlag1Note})
        Me.MenuElementoPostazioneManagerFlagFlag1.Name = "MenuElementoPostazioneManagerFlagFlag1"
        Me.MenuElementoPostazioneManagerFlagFlag1.Size = New System.Drawing.Size(102, 22)
        Me.MenuElementoPostazioneManagerFlagFlag1.Text = "Flag1"
        '
        'MenuElementoPostazioneManagerFlagFlag1Descrizione
        '
        Me.MenuElementoPostazioneManagerFlagFlag1Descrizione.Name = "MenuElementoPostazioneManagerFlagFlag1Descrizione"
        Me.MenuElementoPostazioneManagerFlagFlag1Descrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoPostazioneManagerFlagFlag1Descrizione.Text = "Descrizione"
        '
        'MenuElementoPostazioneManagerFlagFlag1Note
        '
        Me.MenuElementoPostazioneManagerFlagFlag1Note.Name = "MenuElementoPostazioneManagerFlagFlag1Note"
        Me.MenuElementoPostazioneManagerFlagFlag1Note.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoPostazioneManagerFlagFlag1Note.Text = "Note"
        '
        'MenuElementoPostazioneManagerFlagFlag2
        '
        Me.MenuElementoPostazioneManagerFlagFlag2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneManagerFlagFlag2Descrizione, Me.MenuElementoPostazioneManagerFlagFlag2Note})
        Me.MenuElementoPostazioneManagerFlagFlag2.Name = "MenuElementoPostazioneManagerFlagFlag2"
        Me.MenuElementoPostazioneManagerFlagFlag2.Size = New System.Drawing.Size(102, 22)
        Me.MenuElementoPostazioneManagerFlagFlag2.Text = "Flag2"
        '
        'MenuElementoPostazioneManagerFlagFlag2Descrizione
        '
        Me.MenuElementoPostazioneManagerFlagFlag2Descrizione.Name = "MenuElementoPostazioneManagerFlagFlag2Descrizione"
        Me.MenuElementoPostazioneManagerFlagFlag2Descrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoPostazioneManagerFlagFlag2Descrizione.Text = "Descrizione"
        '
        'MenuElementoPostazioneManagerFlagFlag2Note
        '
        Me.MenuElementoPostazioneManagerFlagFlag2Note.Name = "MenuElementoPostazioneManagerFlagFlag2Note"
        Me.MenuElementoPostazioneManagerFlagFlag2Note.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoPostazioneManagerFlagFlag2Note.Text = "Note"
        '
        'MenuElementoPostazioneManagerFlagFlag3
        '
        Me.MenuElementoPostazioneManagerFlagFlag3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneManagerFlagFlag3Descrizione, Me.MenuElementoPostazioneManagerFlagFlag3Note})
        Me.MenuElementoPostazioneManagerFlagFlag3.Name = "MenuElementoPostazioneManagerFlagFlag3"
        Me.MenuElementoPostazioneManagerFlagFlag3.Size = New System.Drawing.Size(102, 22)
        Me.MenuElementoPostazioneManagerFlagFlag3.Text = "Flag3"
        '
        'MenuElementoPostazioneManagerFlagFlag3Descrizione
        '
        Me.MenuElementoPostazioneManagerFlagFlag3Descrizione.Name = "MenuElementoPostazioneManagerFlagFlag3Descrizione"
        Me.MenuElementoPostazioneManagerFlagFlag3Descrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoPostazioneManagerFlagFlag3Descrizione.Text = "Descrizione"
        '
        'MenuElementoPostazioneManagerFlagFlag3Note
        '
        Me.MenuElementoPostazioneManagerFlagFlag3Note.Name = "MenuElementoPostazioneManagerFlagFlag3Note"
        Me.MenuElementoPostazioneManagerFlagFlag3Note.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoPostazioneManagerFlagFlag3Note.Text = "Note"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(173, 6)
        '
        'MenuElementoPostazioneManagerPosizione
        '
        Me.MenuElementoPostazioneManagerPosizione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneManagerPosizioneArea, Me.MenuElementoPostazioneManagerPosizioneSito, Me.MenuElementoPostazioneManagerPosizioneBuilding, Me.MenuElementoPostazioneManagerPosizionePiano, Me.MenuElementoPostazioneManagerPosizioneRoom})
        Me.MenuElementoPostazioneManagerPosizione.Name = "MenuElementoPostazioneManagerPosizione"
        Me.MenuElementoPostazioneManagerPosizione.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneManagerPosizione.Text = "Posizione"
        '
        'MenuElementoPostazioneManagerPosizioneArea
        '
        Me.MenuElementoPostazioneManagerPosizioneArea.Name = "MenuElementoPostazioneManagerPosizioneArea"
        Me.MenuElementoPostazioneManagerPosizioneArea.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoPostazioneManagerPosizioneArea.Text = "Area"
        '
        'MenuElementoPostazioneManagerPosizioneSito
        '
        Me.MenuElementoPostazioneManagerPosizioneSito.Name = "MenuElementoPostazioneManagerPosizioneSito"
        Me.MenuElementoPostazioneManagerPosizioneSito.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoPostazioneManagerPosizioneSito.Text = "Sito"
        '
        'MenuElementoPostazioneManagerPosizioneBuilding
        '
        Me.MenuElementoPostazioneManagerPosizioneBuilding.Name = "MenuElementoPostazioneManagerPosizioneBuilding"
        Me.MenuElementoPostazioneManagerPosizioneBuilding.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoPostazioneManagerPosizioneBuilding.Text = "Building"
        '
        'MenuElementoPostazioneManagerPosizionePiano
        '
        Me.MenuElementoPostazioneManagerPosizionePiano.Name = "MenuElementoPostazioneManagerPosizionePiano"
        Me.MenuElementoPostazioneManagerPosizionePiano.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoPostazioneManagerPosizionePiano.Text = "Piano"
        '
        'MenuElementoPostazioneManagerPosizioneRoom
        '
        Me.MenuElementoPostazioneManagerPosizioneRoom.Name = "MenuElementoPostazioneManagerPosizioneRoom"
        Me.MenuElementoPostazioneManagerPosizioneRoom.Size = New System.Drawing.Size(118, 22)
        Me.MenuElementoPostazioneManagerPosizioneRoom.Text = "Room"
        '
        'MenuElementoPostazioneDipartimento
        '
        Me.MenuElementoPostazioneDipartimento.Name = "MenuElementoPostazioneDipartimento"
        Me.MenuElementoPostazioneDipartimento.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneDipartimento.Text = "Dipartimento"
        '
        'MenuElementoPostazioneMatricolaAziendale
        '
        Me.MenuElementoPostazioneMatricolaAziendale.Name = "MenuElementoPostazioneMatricolaAziendale"
        Me.MenuElementoPostazioneMatricolaAziendale.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneMatricolaAziendale.Text = "Matricola aziendale"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(173, 6)
        '
        'MenuElementoPostazioneNote
        '
        Me.MenuElementoPostazioneNote.Name = "MenuElementoPostazioneNote"
        Me.MenuElementoPostazioneNote.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneNote.Text = "Note"
        '
        'MenuElementoPostazioneCentriDiCosto
        '
        Me.MenuElementoPostazioneCentriDiCosto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneCentriDiCostoCentroDiCosto1, Me.MenuElementoPostazioneCentriDiCostoCentroDiCosto2, Me.MenuElementoPostazioneCentriDiCostoCentroDiCosto3})
        Me.MenuElementoPostazioneCentriDiCosto.Name = "MenuElementoPostazioneCentriDiCosto"
        Me.MenuElementoPostazioneCentriDiCosto.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneCentriDiCosto.Text = "Centri di costo"
        '
        'MenuElementoPostazioneCentriDiCostoCentroDiCosto1
        '
        Me.MenuElementoPostazioneCentriDiCostoCentroDiCosto1.Name = "MenuElementoPostazioneCentriDiCostoCentroDiCosto1"
        Me.MenuElementoPostazioneCentriDiCostoCentroDiCosto1.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoPostazioneCentriDiCostoCentroDiCosto1.Text = "Centro di costo (1° livello)"
        '
        'MenuElementoPostazioneCentriDiCostoCentroDiCosto2
        '
        Me.MenuElementoPostazioneCentriDiCostoCentroDiCosto2.Name = "MenuElementoPostazioneCentriDiCostoCentroDiCosto2"
        Me.MenuElementoPostazioneCentriDiCostoCentroDiCosto2.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoPostazioneCentriDiCostoCentroDiCosto2.Text = "Centro di costo (2° livello)"
        '
        'MenuElementoPostazioneCentriDiCostoCentroDiCosto3
        '
        Me.MenuElementoPostazioneCentriDiCostoCentroDiCosto3.Name = "MenuElementoPostazioneCentriDiCostoCentroDiCosto3"
        Me.MenuElementoPostazioneCentriDiCostoCentroDiCosto3.Size = New System.Drawing.Size(211, 22)
        Me.MenuElementoPostazioneCentriDiCostoCentroDiCosto3.Text = "Centro di costo (3° livello)"
        '
        'MenuElementoPostazioneFlag
        '
        Me.MenuElementoPostazioneFlag.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneFlagFlag1, Me.MenuElementoPostazioneFlagFlag2, Me.MenuElementoPostazioneFlagFlag3})
        Me.MenuElementoPostazioneFlag.Name = "MenuElementoPostazioneFlag"
        Me.MenuElementoPostazioneFlag.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazioneFlag.Text = "Flag"
        '
        'MenuElementoPostazioneFlagFlag1
        '
        Me.MenuElementoPostazioneFlagFlag1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneFlagFlag1Descrizione, Me.MenuElementoPostazioneFlagFlag1Note})
        Me.MenuElementoPostazioneFlagFlag1.Name = "MenuElementoPostazioneFlagFlag1"
        Me.MenuElementoPostazioneFlagFlag1.Size = New System.Drawing.Size(102, 22)
        Me.MenuElementoPostazioneFlagFlag1.Text = "Flag1"
        '
        'MenuElementoPostazioneFlagFlag1Descrizione
        '
        Me.MenuElementoPostazioneFlagFlag1Descrizione.Name = "MenuElementoPostazioneFlagFlag1Descrizione"
        Me.MenuElementoPostazioneFlagFlag1Descrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoPostazioneFlagFlag1Descrizione.Text = "Descrizione"
        '
        'MenuElementoPostazioneFlagFlag1Note
        '
        Me.MenuElementoPostazioneFlagFlag1Note.Name = "MenuElementoPostazioneFlagFlag1Note"
        Me.MenuElementoPostazioneFlagFlag1Note.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoPostazioneFlagFlag1Note.Text = "Note"
        '
        'MenuElementoPostazioneFlagFlag2
        '
        Me.MenuElementoPostazioneFlagFlag2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneFlagFlag2Descrizione, Me.MenuElementoPostazioneFlagFlag2Note})
        Me.MenuElementoPostazioneFlagFlag2.Name = "MenuElementoPostazioneFlagFlag2"
        Me.MenuElementoPostazioneFlagFlag2.Size = New System.Drawing.Size(102, 22)
        Me.MenuElementoPostazioneFlagFlag2.Text = "Flag2"
        '
        'MenuElementoPostazioneFlagFlag2Descrizione
        '
        Me.MenuElementoPostazioneFlagFlag2Descrizione.Name = "MenuElementoPostazioneFlagFlag2Descrizione"
        Me.MenuElementoPostazioneFlagFlag2Descrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoPostazioneFlagFlag2Descrizione.Text = "Descrizione"
        '
        'MenuElementoPostazioneFlagFlag2Note
        '
        Me.MenuElementoPostazioneFlagFlag2Note.Name = "MenuElementoPostazioneFlagFlag2Note"
        Me.MenuElementoPostazioneFlagFlag2Note.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoPostazioneFlagFlag2Note.Text = "Note"
        '
        'MenuElementoPostazioneFlagFlag3
        '
        Me.MenuElementoPostazioneFlagFlag3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazioneFlagFlag3Descrizione, Me.MenuElementoPostazioneFlagFlag3Note})
        Me.MenuElementoPostazioneFlagFlag3.Name = "MenuElementoPostazioneFlagFlag3"
        Me.MenuElementoPostazioneFlagFlag3.Size = New System.Drawing.Size(102, 22)
        Me.MenuElementoPostazioneFlagFlag3.Text = "Flag3"
        '
        'MenuElementoPostazioneFlagFlag3Descrizione
        '
        Me.MenuElementoPostazioneFlagFlag3Descrizione.Name = "MenuElementoPostazioneFlagFlag3Descrizione"
        Me.MenuElementoPostazioneFlagFlag3Descrizione.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoPostazioneFlagFlag3Descrizione.Text = "Descrizione"
        '
        'MenuElementoPostazioneFlagFlag3Note
        '
        Me.MenuElementoPostazioneFlagFlag3Note.Name = "MenuElementoPostazioneFlagFlag3Note"
        Me.MenuElementoPostazioneFlagFlag3Note.Size = New System.Drawing.Size(134, 22)
        Me.MenuElementoPostazioneFlagFlag3Note.Text = "Note"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(173, 6)
        '
        'MenuElementoPostazionePosizione
        '
        Me.MenuElementoPostazionePosizione.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuElementoPostazionePosizioneArea, Me.MenuElementoPostazionePosizioneSito, Me.MenuElementoPostazionePosizioneBuilding, Me.MenuElementoPostazionePosizionePiano, Me.MenuElementoPostazionePosizioneRoom})
        Me.MenuElementoPostazionePosizione.Name = "MenuElementoPostazionePosizione"
        Me.MenuElementoPostazionePosizione.Size = New System.Drawing.Size(176, 22)
        Me.MenuElementoPostazionePosizione.Text = "Posizione"
        '
        'MenuElementoPostazionePosizioneArea
        '
        Me.MenuElementoPostazionePosizioneArea.Name = "MenuElementoPostazionePosizioneArea"
        Me.MenuElementoPostazionePosizioneArea.Size = New System.Drawing.Size(118, 22)

    End Sub

End Class
