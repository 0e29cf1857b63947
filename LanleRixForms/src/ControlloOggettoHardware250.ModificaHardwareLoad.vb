' Prepares a hardware-item editing control when it loads: it fills every caption from localized
' resources and fixes the date display, the tab page order, label backgrounds and keyboard tab
' order before handing off to RefreshHardware to show the data. FinestraInCaricamento stays True
' from the first step until RefreshHardware has returned, so any code that checks it can tell
' these programmatic changes apart from user edits. GlobalizzaControlli is public and touches only
' texts and images, so it can also be called on its own later to reapply captions.
Partial Class ControlloOggettoHardware250
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Runs once when the base control raises Load. The order matters: captions and formats are set
    ''' first, the data refresh comes last, and the loading flag brackets everything in between.
    ''' </summary>
    Private Sub ModificaHardware_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Raised before any control is touched and lowered only after RefreshHardware, so changes
        ' made during setup happen while the flag reads True.
        FinestraInCaricamento = True

        ' Captions are assigned before the tab pages are rearranged, so the pages already carry
        ' their localized titles when they are placed.
        GlobalizzaControlli()

        ' Short format shows only the date part, laid out by the current culture. The same format
        ' is applied to the BIOS, delivery document and warranty start pickers.
        CalendarioPersonalizzatoDataBIOS.Format = DateTimePickerFormat.Short
        CalendarioPersonalizzatoDataBolla.Format = DateTimePickerFormat.Short
        CalendarioPersonalizzatoDataDecorrenzaGaranzia.Format = DateTimePickerFormat.Short

        ' Only when CaricamentoDatiEseguito is True are the pages written back by index. This
        ' restores a fixed sequence: General, Remote control, Model, Technical data, Accounting,
        ' Assistance, SLA, Documents at positions 0 through 7.
        If CaricamentoDatiEseguito = True Then
            'riadatta la visualizzazione delle tabpage nel tabcontrol
            TabControlHardware.TabPages.Item(0) = TabGenerale
            TabControlHardware.TabPages.Item(1) = TabControlloRemoto
            TabControlHardware.TabPages.Item(2) = TabModello
            TabControlHardware.TabPages.Item(3) = TabDatiTecnici
            TabControlHardware.TabPages.Item(4) = TabContabilità
            TabControlHardware.TabPages.Item(5) = TabAssistenza
            TabControlHardware.TabPages.Item(6) = TabSLA
            TabControlHardware.TabPages.Item(7) = TabDocumenti
        End If

        ' Labels and the two check boxes are forced to the standard control background, so they
        ' blend with the panel whatever colour the designer left on them.
        LabelDescrizioneHardware.BackColor = SystemColors.Control
        LabelNomeNetBIOS.BackColor = SystemColors.Control
        CheckBoxAttivaAggiornamentoAutomatico.BackColor = SystemColors.Control
        LabelDataUltimoAggiornamentoAutomatico2.BackColor = SystemColors.Control
        LabelTipiHardware.BackColor = SystemColors.Control
        LabelDocumentiModello.BackColor = SystemColors.Control
        LabelDominioWorkgroup.BackColor = SystemColors.Control
        LabelDataUltimaLogin2.BackColor = SystemColors.Control
        LabelLoginUtente2.BackColor = SystemColors.Control
        LabelNomeUtente2.BackColor = SystemColors.Control
        LabelNomeSistemaOperativo.BackColor = SystemColors.Control
        LabelVersioneSistemaOperativo.BackColor = SystemColors.Control
        LabelServicePackSistemaOperativo.BackColor = SystemColors.Control
        LabelLinguaSistemaOperativo.BackColor = SystemColors.Control
        LabelVersioneBIOS.BackColor = SystemColors.Control
        LabelDataBIOS.BackColor = SystemColors.Control
        LabelPasswordBIOS.BackColor = SystemColors.Control
        LabelIndirizzoMAC.BackColor = SystemColors.Control
        LabelIndirizzoIP.BackColor = SystemColors.Control
        LabelRAM.BackColor = SystemColors.Control
        LabelNumeroCPU.BackColor = SystemColors.Control
        LabelTipoCPU.BackColor = SystemColors.Control
        LabelVelocitàCPU.BackColor = SystemColors.Control
        LabelNumeroBolla.BackColor = SystemColors.Control
        LabelDataBolla.BackColor = SystemColors.Control
        LabelFornitori.BackColor = SystemColors.Control
        LabelCentriCosto.BackColor = SystemColors.Control
        LabelCentriSubCosto.BackColor = SystemColors.Control
        LabelCentriSubSubCosto.BackColor = SystemColors.Control
        LabelMatricola.BackColor = SystemColors.Control
        LabelSerialNumber.BackColor = SystemColors.Control
        LabelDurataGaranziaMesi.BackColor = SystemColors.Control
        LabelDataDecorrenzaGaranzia.BackColor = SystemColors.Control
        LabelGruppiSupporto.BackColor = SystemColors.Control
        CheckBoxAttivaAssistenzaHardware.BackColor = SystemColors.Control
        LabelContratti.BackColor = SystemColors.Control
        LabelTipiPriorità.BackColor = SystemColors.Control
        LabelTipiCopertura.BackColor = SystemColors.Control
        LabelMinutiResponse2.BackColor = SystemColors.Control
        LabelMinutiFix2.BackColor = SystemColors.Control
        LabelDescrizioneOperatoreModifica2.BackColor = SystemColors.Control
        LabelDataModifica2.BackColor = SystemColors.Control
        LabelNote.BackColor = SystemColors.Control

        ' A running counter hands out consecutive TabIndex values in reading order. For example,
        ' TextBoxDescrizioneHardware gets 0, TabControlHardware gets 1 and
        ' CheckBoxAttivaAggiornamentoAutomatico gets 2. Inserting a control anywhere in the list
        ' shifts every value after it. TabIndex only orders siblings within the same container, so
        ' controls on different tab pages are ordered within their own page.
        Dim i As Integer = 0
        TextBoxDescrizioneHardware.TabIndex = i : i += 1
        TabControlHardware.TabIndex = i : i += 1
        CheckBoxAttivaAggiornamentoAutomatico.TabIndex = i : i += 1
        TextBoxDominioWorkgroup.TabIndex = i : i += 1
        TextBoxNomeNetBIOS.TabIndex = i : i += 1
        TextBoxIndirizzoMAC.TabIndex = i : i += 1
        ControlloControlliRemoti.TabIndex = i : i += 1
        ImageComboTipiHardware.TabIndex = i : i += 1
        ImageComboProduttoriHardware.TabIndex = i : i += 1
        ImageComboModelliHardware.TabIndex = i : i += 1
        ElencoDocumentiModelloHardware.TabIndex = i : i += 1
        TextBoxIndirizzoIP.TabIndex = i : i += 1
        TextBoxVersioneBIOS.TabIndex = i : i += 1
        CalendarioPersonalizzatoDataBIOS.TabIndex = i : i += 1
        TextBoxPasswordBIOS.TabIndex = i : i += 1
        TextBoxRAM.TabIndex = i : i += 1
        TextBoxNumeroCPU.TabIndex = i : i += 1
        TextBoxTipoCPU.TabIndex = i : i += 1
        TextBoxVelocitàCPU.TabIndex = i : i += 1
        TextBoxNomeSistemaOperativo.TabIndex = i : i += 1
        TextBoxVersioneSistemaOperativo.TabIndex = i : i += 1
        TextBoxServicePackSistemaOperativo.TabIndex = i : i += 1
        TextBoxLinguaSistemaOperativo.TabIndex = i : i += 1
        TextBoxNumeroBolla.TabIndex = i : i += 1
        CalendarioPersonalizzatoDataBolla.TabIndex = i : i += 1
        ImageComboFornitori.TabIndex = i : i += 1
        ImageComboCentriCosto.TabIndex = i : i += 1
        ImageComboCentriSubCosto.TabIndex = i : i += 1
        ImageComboCentriSubSubCosto.TabIndex = i : i += 1
        TextBoxMatricola.TabIndex = i : i += 1
        TextBoxSerialNumber.TabIndex = i : i += 1
        TextBoxDurataGaranziaMesi.TabIndex = i : i += 1
        CalendarioPersonalizzatoDataDecorrenzaGaranzia.TabIndex = i : i += 1
        ImageComboGruppiSupporto.TabIndex = i : i += 1
        CheckBoxAttivaAssistenzaHardware.TabIndex = i : i += 1
        ImageComboContratti.TabIndex = i : i += 1
        ImageComboTipiPriorità.TabIndex = i : i += 1
        ImageComboTipiCopertura.TabIndex = i : i += 1
        TextBoxNote.TabIndex = i : i += 1
        ElencoDocumentiHardware.TabIndex = i : i += 1
        ButtonAggiungiDocumentoAHardware.TabIndex = i : i += 1
        ' The last control takes the counter without incrementing it. With 42 assignments, the
        ' values run from 0 to 41.
        ButtonEliminaDocumentoDaHardware.TabIndex = i

        ' Loads the item's values into the controls while FinestraInCaricamento is still True.
        RefreshHardware()

        ' From here on, the control's own change events are treated as normal interaction again.
        FinestraInCaricamento = False
    End Sub

    ''' <summary>
    ''' Reads every caption and image from My.Resources, whose strings are resolved for the current
    ''' UI culture. Calling it again after a culture change refreshes the texts without touching
    ''' data, tab order or colours.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        LabelDescrizioneHardware.Text = My.Resources.Descrizione_oggetto
        TabGenerale.Text = My.Resources.Generale
        TabControlloRemoto.Text = My.Resources.Controllo_remoto
        TabModello.Text = My.Resources.Modello
        TabDatiTecnici.Text = My.Resources.Dati_tecnici
        TabContabilità.Text = My.Resources.Contabilità
        TabAssistenza.Text = My.Resources.Assistenza
        TabSLA.Text = My.Resources.SLA
        TabDocumenti.Text = My.Resources.Documenti
        LabelDataUltimoAggiornamentoAutomatico2.Text = My.Resources.Ultimo_aggiornamento
        CheckBoxAttivaAggiornamentoAutomatico.Text = My.Resources.Abilita_rilevazione_automatica
        GroupBoxAggiornamentoNetBIOS.Text = My.Resources.Identificazione_per_nome_NetBIOS
        LabelDominioWorkgroup.Text = My.Resources.Dominio
        LabelNomeNetBIOS.Text = My.Resources.Nome_NetBIOS
        GroupBoxAggiornamentoMACAddress.Text = My.Resources.Identificazione_per_MAC_address
        LabelIndirizzoMAC.Text = My.Resources.Indirizzo_MAC
        LabelTipiHardware.Text = My.Resources.Tipo_oggetto
        LabelDocumentiModello.Text = My.Resources.Documenti
        LabelIndirizzoIP.Text = My.Resources.Indirizzo_IPv4
        LabelVersioneBIOS.Text = My.Resources.Versione_BIOS
        LabelDataBIOS.Text = My.Resources.Data_BIOS
        LabelPasswordBIOS.Text = My.Resources.Password_BIOS
        LabelRAM.Text = My.Resources.RAM
        LabelNumeroCPU.Text = My.Resources.CPU
        LabelTipoCPU.Text = My.Resources.Tipo_CPU
        ' The speed caption is composed rather than read whole: the speed word, a space, then the
        ' Mhz resource converted to lower case with the current culture and wrapped in
        ' parentheses.
        LabelVelocitàCPU.Text = My.Resources.Velocità & " (" & My.Resources.Mhz.ToLower & ")"
        LabelNomeSistemaOperativo.Text = My.Resources.Sistema_operativo
        LabelVersioneSistemaOperativo.Text = My.Resources.Versione
        LabelServicePackSistemaOperativo.Text = My.Resources.Service_pack
        LabelLinguaSistemaOperativo.Text = My.Resources.Lingua
        LabelDataUltimaLogin2.Text = My.Resources.Ultima_login
        LabelLoginUtente2.Text = My.Resources.Login_utente
        LabelNomeUtente2.Text = My.Resources.Nome_utente
        LabelNumeroBolla.Text = My.Resources.Numero_documento
        LabelDataBolla.Text = My.Resources.Data_documento
        LabelFornitori.Text = My.Resources.Fornitore
        LabelCentriCosto.Text = My.Resources.Centro_di_costo
        LabelCentriSubCosto.Text = My.Resources.Centro_di_sub_costo
        LabelCentriSubSubCosto.Text = My.Resources.Centro_di_sub_sub_costo
        LabelGruppiSupporto.Text = My.Resources.Gruppo_supporto
        CheckBoxAttivaAssistenzaHardware.Text = My.Resources.Attiva_assistenza
        LabelDurataGaranziaMesi.Text = My.Resources.Mesi
        LabelDataDecorrenzaGaranzia.Text = My.Resources.Decorrenza_garanzia
        LabelMatricola.Text = My.Resources.Asset_tag
        LabelSerialNumber.Text = My.Resources.Serial_number
        LabelContratti.Text = My.Resources.Contratto
        LabelTipiPriorità.Text = My.Resources.Priorità
        LabelTipiCopertura.Text = My.Resources.Copertura
        LabelMinutiResponse2.Text = My.Resources.Risposta
        LabelMinutiFix2.Text = My.Resources.Fix
        ' Both the visible and the hidden picture box show the same calendar image, while the
        ' third box gets the crossed-out variant. Which one is displayed is decided elsewhere.
        PictureBoxGrafico.Image = My.Resources.IMG_CALENDARIO
        PictureBoxGraficoNascosto.Image = My.Resources.IMG_CALENDARIO
        PictureBoxGraficoNascostoVietato.Image = My.Resources.IMG_CALENDARIO_VIETATO
        LabelNote.Text = My.Resources.Documenti
        ' The last-modified operator and date captions are set here, while their values come from
        ' the data refresh.
        LabelDescrizioneOperatoreModifica2.Text = My.Resources.Operatore_modifica
        LabelDataModifica2.Text = My.Resources.Data_modifica
    End Sub

End Class
