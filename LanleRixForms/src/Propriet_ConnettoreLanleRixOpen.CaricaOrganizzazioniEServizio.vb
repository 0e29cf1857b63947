' Fills the connector settings panel from the connector object and a SQL table, and writes the
' panel's values back into the connector. CaricaComboBoxTipoAggiornamentoPostazioni and
' CaricaOrganizzazioni read ConnettoreRemoto_internal to choose what is selected. SalvaMetadati
' later copies the controls back into that same object, so the loaders must run before a save for
' the saved values to make sense. CaricaOrganizzazioni can also reset the connector's organization
' filter when the stored filter is not among the loaded rows. The Load handler sets texts, icons
' and tab order and starts the console timer, and the service buttons call the service controller,
' then CaricaDatiIniziali or RiavviaServizio on success.
#Region "Imports"

Imports LanleRix.Forms.ModuloFunzioni
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports System.Data.SqlClient
Imports System.Threading

#End Region 'Imports

''' <summary>
''' Proprietà del connettore DormeNix
''' </summary>
''' <remarks></remarks>
Partial Public Class ProprietàConnettoreLanleRixOpen
  Inherits UserControl

#Region "Routines Pubbliche"

  ''' <summary>
  ''' Caricamento dei tipi di chiave univoca del workstation object disponibili
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub CaricaComboBoxTipoAggiornamentoPostazioni()

    ' When the connector cannot update workstation objects, the list is not built: the combo holds
    ' a single disabled "not available" item instead.
    If ConnettoreRemoto_internal.CAN_UPDATE_WORKSTATION_OBJECTS Then

      ' Stays 0 when the connector's selected type is not among the available ones, so the first
      ' item ends up selected.
      Dim IndiceDefault As Integer = 0 ' Conterrà l'indice dell'elemento predefinito

      ' Clearing first makes repeated calls rebuild the list instead of appending duplicate items.
      ComboBoxChiaveUnivocaPostazioni.Items.Clear()
      ComboBoxChiaveUnivocaPostazioni.Enabled = True

      ' Items appear in the order the connector lists the types, and each item keeps the enum
      ' value in value, which SalvaMetadati casts back to WorkstationObjectUniquenessType.
      For Each TipoChiave As WorkstationObjectUniquenessType In ConnettoreRemoto_internal.WORKSTATION_OBJECT_AVAILABLE_UNIQUENESS_TYPES
        Dim ItemChiaveUnivocaObj As New ComboBoxItem
        ItemChiaveUnivocaObj.value = TipoChiave
        ' A type outside these three cases is still added and selectable, but its item gets no
        ' text.
        Select Case TipoChiave
          Case WorkstationObjectUniquenessType.DOMAIN_AND_USER
            ItemChiaveUnivocaObj.Text = My.Resources.Dominio_e_utente
          Case WorkstationObjectUniquenessType.DESCRIPTION
            ItemChiaveUnivocaObj.Text = My.Resources.Descrizione_postazione
          Case WorkstationObjectUniquenessType.REGISTRATION_NUMBER
            ItemChiaveUnivocaObj.Text = My.Resources.Matricola_aziendale
        End Select
        ComboBoxChiaveUnivocaPostazioni.Items.Add(ItemChiaveUnivocaObj)
        ' The index is taken right after the Add, so it is the new item's position; e.g. available
        ' [DESCRIPTION, REGISTRATION_NUMBER] with REGISTRATION_NUMBER selected gives Count 2, so
        ' IndiceDefault = 1; if a type were listed twice, the later one would win.
        If ConnettoreRemoto_internal.WorkstationObjectSelectedUniquenessType = TipoChiave Then IndiceDefault = ComboBoxChiaveUnivocaPostazioni.Items.Count - 1
      Next
      ComboBoxChiaveUnivocaPostazioni.SelectedIndex = IndiceDefault
    Else
      ' The placeholder carries text only, no value, and is disabled so the user cannot pick
      ' anything else.
      Dim ItemChiaveUnivocaPostazioneOggetto As New ComboBoxItem
      ItemChiaveUnivocaPostazioneOggetto.Text = My.Resources.NON_DISPONIBILE
      ComboBoxChiaveUnivocaPostazioni.Items.Clear()
      ComboBoxChiaveUnivocaPostazioni.Items.Add(ItemChiaveUnivocaPostazioneOggetto)
      ComboBoxChiaveUnivocaPostazioni.SelectedIndex = 0
      ComboBoxChiaveUnivocaPostazioni.Enabled = False
    End If
  End Sub

  ''' <summary>
  ''' Carica l'elenco delle organizzazioni disponibili
  ''' </summary>
  ''' <remarks></remarks>
  Public Function CaricaOrganizzazioni() As Boolean

    ' Returns True when the connector has no organization filter, when its filter is found among
    ' the loaded rows, or when the combo was already filled; it returns False only after a fresh
    ' load that did not contain the filter, in which case the filter has just been cleared on the
    ' connector.
    Dim RC As SqlConnection
    Dim StringaSelect As String
    Dim Comando As SqlCommand
    Dim Risultato As SqlDataReader = Nothing
    Dim SidTMP As Guid
    Dim DescTMP As String
    Dim ItemControlloImageCombo As ImageControlItem
    Dim IconeGlobali As New Icone 'Icone globali
    Dim Errore As Boolean
    ' SP is used here only to build the connection string from the server and database names.
    Dim SPOrg As New SP(ConnectionTimeOut_internal)
    Dim FiltroOrganizzazioneTrovato As Boolean = False 'Verrà messo a True se, tra le organizzazioni impostate,
    'è compresa anche quella che il connettore ha impostato come
    'filtro di Aggiornamento.

    If ImageComboOrganizzazioni.Items.Count = 0 Then
      'Carico l'elenco delle unità organizzative: lista di approvazione
      'Viene eseguita solo una volta, la prima

      ImageComboOrganizzazioni.Enabled = True

      'Stabilisco la connessione per tutte le letture che seguono
      RC = New SqlClient.SqlConnection(SPOrg.StringaConnessione(NomeServerLanleRix_internal, NomeDatabaseLanleRix_internal))
      ' The outer Try/Finally closes the reader and disposes the connection on every path,
      ' including when an exception escapes from reading rows.
      Try
      Try
        ' A failed open is not rethrown; it only sets Errore, and the combo then shows the
        ' access-denied placeholder.
        RC.Open()
      Catch ex As Exception
        Errore = True
      End Try

      If Errore = False Then
        'Carico l'elenco delle OUO
        StringaSelect = "Select SIDOrganizzazione, DescrizioneOrganizzazione"
        StringaSelect &= " from Organizzazioni"
        StringaSelect &= " order by DescrizioneOrganizzazione"

        Comando = New SqlCommand(StringaSelect, RC)

        'Eseguo la lettura
        Try
          ' A failure to execute the query is handled like a failed open: Errore leads to the
          ' access-denied placeholder.
          Risultato = Comando.ExecuteReader()
        Catch ex As Exception
          Errore = True
        End Try

        If Errore = False Then
          'Esecuzione senza errori
          Dim contatore As Integer
          With Risultato
            ' contatore matches the combo index of the item just added only because the combo was
            ' empty when loading began, which the Items.Count = 0 check guarantees.
            If .HasRows Then
              contatore = 0
              While .Read()
                ' GetGuid and GetString are not guarded against NULL or other column types; such
                ' an exception is not caught here, but the Finally still releases the reader and
                ' connection before it reaches the caller.
                SidTMP = .GetGuid(0)
                DescTMP = Trim(.GetString(1)) 'Organizzazione.
                'Deve essere presa così perchè può contenere
                'dei caratteri UNICODE

                'Creazione di un nuovo UserControl ItemControlloImageCombo
                ItemControlloImageCombo = New ImageControlItem
                ' Every organization gets the same icon, looked up by the IMMAGINE_ORGANIZZAZIONE
                ' key.
                ItemControlloImageCombo.Image = IconeGlobali.ImageListDinamica.Images.Item(IconeGlobali.IMMAGINE_ORGANIZZAZIONE)
                ItemControlloImageCombo.Text = DescTMP 'Visualizzato
                ' The Tag holds the organization GUID, which SalvaMetadati casts back to Guid to
                ' store as the connector's filter.
                ItemControlloImageCombo.Tag = SidTMP
                ImageComboOrganizzazioni.AddItem(ItemControlloImageCombo)

                'Verifica se il SIDOrganizzazione letto coincide con l'OrganizzationFilter del Connettore
                If SidTMP = ConnettoreRemoto_internal.OrganizationFilter Then
                  ' Example: if the filter matches the third row read, contatore is 2 and item 2
                  ' is selected; if the same GUID appeared twice, the later row's index would win.
                  FiltroOrganizzazioneTrovato = True
                  ImageComboOrganizzazioni.SelectedIndex = contatore

                End If

                contatore = contatore + 1 'Incremento del contatore
              End While
            End If
            ' The reader is closed here on the normal path; the IsClosed test in the Finally
            ' avoids a second close.
            .Close()
          End With
        Else
          ' Query failure: a single placeholder replaces the list, tagged with the null GUID so
          ' that saving it can only produce "no filter".
          ItemControlloImageCombo = New ImageControlItem
          With ItemControlloImageCombo
            .Image = IconeGlobali.ImageListDinamica.Images(IconeGlobali.ImageListDinamica.Images.IndexOfKey(IconeGlobali.IMMAGINE_ORGANIZZAZIONE_VIETATA))
            .Text = My.Resources.ACCESSO_NEGATO
            .Tag = ModuloFunzioni.GUID_NULLO
          End With
          ImageComboOrganizzazioni.AddItem(ItemControlloImageCombo)

          'Viene selezionato automaticamente l'unico oggetto presente che non ha una visualizzazione significativa
          ImageComboOrganizzazioni.SelectedIndex = 0
          ' With the combo disabled and both checkboxes cleared, the organization options cannot
          ' be turned on from this state.
          ImageComboOrganizzazioni.Enabled = False
          CheckBoxLimitaContestoOrganizzazione.Checked = False
          CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Checked = False

        End If
      Else
        ' Same placeholder as for a query failure, used here when the connection could not be
        ' opened.
        ItemControlloImageCombo = New ImageControlItem
        With ItemControlloImageCombo
          .Image = IconeGlobali.ImageListDinamica.Images(IconeGlobali.ImageListDinamica.Images.IndexOfKey(IconeGlobali.IMMAGINE_ORGANIZZAZIONE_VIETATA))
          .Text = My.Resources.ACCESSO_NEGATO
          .Tag = ModuloFunzioni.GUID_NULLO
        End With
        ImageComboOrganizzazioni.AddItem(ItemControlloImageCombo)

        'Viene selezionato automaticamente l'unico oggetto presente che non ha una visualizzazione significativa
        ImageComboOrganizzazioni.SelectedIndex = 0
        ImageComboOrganizzazioni.Enabled = False
        CheckBoxLimitaContestoOrganizzazione.Checked = False
        CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Checked = False

      End If
      Finally
        ' Risultato is still Nothing when the open or ExecuteReader failed, hence the check before
        ' closing.
        If Risultato IsNot Nothing AndAlso Not Risultato.IsClosed Then Risultato.Close()
        RC.Dispose()
      End Try

      ' After loading, the connector's stored filter decides the final state; the null GUID means
      ' no filter, so the result is forced to True, nothing is selected and the connector's flag
      ' for adding new objects to the filter organization is switched off.
      If ConnettoreRemoto_internal.OrganizationFilter = ModuloFunzioni.GUID_NULLO Then
        FiltroOrganizzazioneTrovato = True
        ImageComboOrganizzazioni.Enabled = False
        CheckBoxLimitaContestoOrganizzazione.Checked = False
        ImageComboOrganizzazioni.SelectedIndex = -1
        ConnettoreRemoto_internal.CanAddNewObjectsToTheFilterOrganization = False
        CheckBoxLimitaContestoOrganizzazione.Checked = False
        CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Checked = False
      ElseIf FiltroOrganizzazioneTrovato Then
        ' The stored filter was found and selected, so the combo is enabled and the limit checkbox
        ' is shown as checked.
        ImageComboOrganizzazioni.Enabled = True
        CheckBoxLimitaContestoOrganizzazione.Checked = True
      Else
        ' A filter is set but was not among the loaded rows, which includes the placeholder cases
        ' after a failed load: the connector's filter and add-new flag are reset and the function
        ' returns False.
        ImageComboOrganizzazioni.Enabled = False
        CheckBoxLimitaContestoOrganizzazione.Checked = False
        ImageComboOrganizzazioni.SelectedIndex = -1
        ConnettoreRemoto_internal.CanAddNewObjectsToTheFilterOrganization = False
        ConnettoreRemoto_internal.OrganizationFilter = ModuloFunzioni.GUID_NULLO

        CheckBoxLimitaContestoOrganizzazione.Checked = False
        CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Checked = False
      End If

    Else

      'Se già caricati vengono presi in considerazione i valori già scaricati
      FiltroOrganizzazioneTrovato = True

    End If
    ' Later calls skip the query entirely and report True whatever the current filter is, so a
    ' real reload needs the combo to be emptied first.
    Return FiltroOrganizzazioneTrovato
  End Function

  ''' <summary>
  ''' Carica la form
  ''' </summary>
  ''' <param name="sender">L'oggetto che ha causato l'evento</param>
  ''' <param name="e">Il parametro dell'evento</param>
  ''' <remarks></remarks>
  Private Sub ProprietàConnettoreLanleRixOpen_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    Dim NumeroTabOrder As Integer = 0
    Dim IconeGlobali As New Icone 'Icone globali

    ' Texts come from resources first; GlobalizzaControlli can be called again later to relabel in
    ' another language.
    GlobalizzaControlli()
    ' Transparent backgrounds let these labels, checkboxes and radio buttons show the background
    ' of their container.
    LabelAggiornamentoCompleto.BackColor = System.Drawing.Color.Transparent
    LabelAggiornamentoIncrementale.BackColor = System.Drawing.Color.Transparent
    LabelProgresso.BackColor = System.Drawing.Color.Transparent
    LabelDescrizioneStatoConsole.BackColor = System.Drawing.Color.Transparent
    LabelDescrizionePortaTCP.BackColor = System.Drawing.Color.Transparent
    LabelDescrizioneMessaggioDiErrore.BackColor = System.Drawing.Color.Transparent
    LabelDescrizioneChiaveUnivocaOggetti.BackColor = System.Drawing.Color.Transparent
    LabelDescrizioneChiaveUnivocaPostazioni.BackColor = System.Drawing.Color.Transparent
    LabelDurataVitaOggettiInApprovazione.BackColor = System.Drawing.Color.Transparent
    LabelOrganizzazioneSelezionata.BackColor = System.Drawing.Color.Transparent
    LabelDominioSelezionato.BackColor = System.Drawing.Color.Transparent
    CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.BackColor = System.Drawing.Color.Transparent
    LabelLimiteCaricoEIngresso.BackColor = System.Drawing.Color.Transparent
    LabelGiorniDurataEventiLog.BackColor = System.Drawing.Color.Transparent

    'Aggiungo le icone critiche ai controlli PictureBox
    PictureBoxCritical1.Image = IconeGlobali.ImageListIconeAvviso.Images(2)
    ' All icons come from the shared warning image list, and each PictureBox of the same kind uses
    ' the same index.
    PictureBoxCritical2.Image = IconeGlobali.ImageListIconeAvviso.Images(2)
    PictureBoxCritical3.Image = IconeGlobali.ImageListIconeAvviso.Images(2)
    PictureBoxWarning1.Image = IconeGlobali.ImageListIconeAvviso.Images(1)
    PictureBoxWarning2.Image = IconeGlobali.ImageListIconeAvviso.Images(1)
    PictureBoxInfo1.Image = IconeGlobali.ImageListIconeAvviso.Images(0)

    RadioButtonTipoLogCritici.BackColor = Color.Transparent
    RadioButtonTipoLogCriticiWarning.BackColor = Color.Transparent
    RadioButtonTipoLogCriticiWarningInfo.BackColor = Color.Transparent
    CheckBoxRegistraSQLServer.BackColor = Color.Transparent
    CheckBoxRegistraApplicationLog.BackColor = Color.Transparent
    LabelAvvisoLog.BackColor = Color.Transparent

    'Imposto l'ordine di sequenza del tab
    NumeroTabOrder = 0
    ' Tab order is assigned with a running counter, from 0 for the tab control to 24 for the log
    ' days box; inserting a control means adding one increment at its place, and TabIndex only
    ' orders controls within the same parent.
    TabControlOpzioni.TabIndex = NumeroTabOrder

    NumeroTabOrder += 1
    ButtonAvvia.TabIndex = NumeroTabOrder
    NumeroTabOrder += 1
    ButtonArresta.TabIndex = NumeroTabOrder
    NumeroTabOrder += 1
    ButtonSospendi.TabIndex = NumeroTabOrder
    NumeroTabOrder += 1
    ButtonRiprendi.TabIndex = NumeroTabOrder
    NumeroTabOrder += 1
    ButtonRiavvia.TabIndex = NumeroTabOrder

    NumeroTabOrder += 1
    ButtonEseguiAggiornamentoCompleto.TabIndex = NumeroTabOrder
    NumeroTabOrder += 1
    ButtonEseguiAggiornamentoIncrementale.TabIndex = NumeroTabOrder
    NumeroTabOrder += 1
    ButtonPianificaAggiornamentoCompleto.TabIndex = NumeroTabOrder
    NumeroTabOrder += 1
    ButtonPianificaAggiornamentoIncrementale.TabIndex = NumeroTabOrder
    NumeroTabOrder += 1
    ComboBoxChiaveUnivocaOggetti.TabIndex = NumeroTabOrder
    NumeroTabOrder += 1
    ComboBoxChiaveUnivocaPostazioni.TabIndex = NumeroTabOrder
    NumeroTabOrder += 1
    CheckBoxLimitaContestoOrganizzazione.TabIndex = NumeroTabOrder
    NumeroTabOrder += 1
    ImageComboOrganizzazioni.TabIndex = NumeroTabOrder
    NumeroTabOrder += 1
    CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.TabIndex = NumeroTabOrder
    NumeroTabOrder += 1
    UpDownLimiteOggettiCaricoEIngresso.TabIndex = NumeroTabOrder
    NumeroTabOrder += 1
    CheckBoxLimitaContestoDominioWorkGroup.TabIndex = NumeroTabOrder
    NumeroTabOrder += 1
    TextBoxDominioWorkGroup.TabIndex = NumeroTabOrder
    NumeroTabOrder += 1
    UpDownMinutiCancellazioneListaDiApprovazione.TabIndex = NumeroTabOrder
    NumeroTabOrder += 1
    RadioButtonTipoLogCritici.TabIndex = NumeroTabOrder
    NumeroTabOrder += 1
    RadioButtonTipoLogCriticiWarning.TabIndex = NumeroTabOrder
    NumeroTabOrder += 1
    RadioButtonTipoLogCriticiWarningInfo.TabIndex = NumeroTabOrder
    NumeroTabOrder += 1
    CheckBoxRegistraSQLServer.TabIndex = NumeroTabOrder
    NumeroTabOrder += 1
    CheckBoxRegistraApplicationLog.TabIndex = NumeroTabOrder
    NumeroTabOrder += 1
    UpDownGiorniCancellazioneLog.TabIndex = NumeroTabOrder

    ' The DesignMode check keeps the console timer from running while the control is hosted in the
    ' designer.
    If Not Me.DesignMode Then
      'Abilito il controllo timer
      TimerTestConsole.Start()
    End If

    'Imposta che la procedura di caricamento ha terminato l'esecuzione
    SwFinestraInCaricamento = False

  End Sub

  ''' <summary>
  ''' Ricarica i controlli della form nella lingua corrente
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub GlobalizzaControlli()
    ' Every text is read from My.Resources, which resolves strings for the current UI culture, so
    ' calling this after a culture change relabels the whole panel.
    TabPageGenerale.Text = My.Resources.Generale
    TabPagePianificazione.Text = My.Resources.Pianificazione
    TabPageTipoAggiornamento.Text = My.Resources.Tipo_aggiornamento
    TabPageTipoLog.Text = My.Resources.Tipo_log
    TabPageTasks.Text = My.Resources.Attività
    ButtonAvvia.Text = My.Resources.Avvia
    ButtonArresta.Text = My.Resources.Arresta
    ButtonSospendi.Text = My.Resources.Sospendi
    ButtonRiprendi.Text = My.Resources.Riprendi
    ButtonRiavvia.Text = My.Resources.Riavvia
    LabelDescrizioneStatoConsole.Text = My.Resources.La_console_del_servizio_è
    LabelDescrizionePortaTCP.Text = My.Resources.La_porta_della_console_è
    LabelDescrizioneMessaggioDiErrore.Text = My.Resources.Messaggio_di_errore
    ' The group box reuses the same resource string as the scheduling tab page.
    GroupBoxAggiornamento.Text = My.Resources.Pianificazione
    LabelAggiornamentoCompleto.Text = My.Resources.Completo
    ButtonEseguiAggiornamentoCompleto.Text = My.Resources.Esegui_ora
    ButtonPianificaAggiornamentoCompleto.Text = My.Resources.Pianifica
    LabelAggiornamentoIncrementale.Text = My.Resources.Incrementale
    ButtonEseguiAggiornamentoIncrementale.Text = My.Resources.Esegui_ora
    ButtonPianificaAggiornamentoIncrementale.Text = My.Resources.Pianifica
    LabelProgresso.Text = My.Resources.Progresso
    GroupBoxUltimaEsecuzioneProcesso.Text = My.Resources.Ultima_esecuzione
    LabelDescrizioneChiaveUnivocaOggetti.Text = My.Resources.La_chiave_univoca_per_gli_oggetti_è
    LabelDescrizioneChiaveUnivocaPostazioni.Text = My.Resources.La_chiave_univoca_per_le_postazioni_è
    LabelDurataVitaOggettiInApprovazione.Text = My.Resources.Vita_di_un_oggetto_nella_lista_di_approvazione_minuti
    CheckBoxLimitaContestoOrganizzazione.Text = My.Resources.Limita_il_contesto_di_aggiornamento_ad_una_sola_organizzazione
    LabelOrganizzazioneSelezionata.Text = My.Resources.Organizzazione_selezionata
    CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Text = My.Resources.Inserisci_i_nuovi_oggetti_nell_organizzazione_selezionata
    ' The "(0 = no limit)" suffix is added in code, documenting that 0 in
    ' UpDownLimiteOggettiCaricoEIngresso means no limit.
    LabelLimiteCaricoEIngresso.Text = My.Resources.Numero_massimo_di_oggetti_in_Carico_e_Ingresso + " (0 = " + My.Resources.nessun_limite + ")"
    CheckBoxLimitaContestoDominioWorkGroup.Text = My.Resources.Limita_il_contesto_di_aggiornamento_ad_un_solo_dominio_o_workgroup
    LabelDominioSelezionato.Text = My.Resources.Dominio_selezionato
    ' The "(*)" on the first two log levels points to the note set in LabelAvvisoLog below.
    RadioButtonTipoLogCritici.Text = My.Resources.Registra_solo_gli_eventi_critici + " (*)"
    RadioButtonTipoLogCriticiWarning.Text = My.Resources.Registra_eventi_critici_ed_allarmi + " (*)"
    RadioButtonTipoLogCriticiWarningInfo.Text = My.Resources.Registra_tutti_gli_eventi
    CheckBoxRegistraSQLServer.Text = My.Resources.Registra_su_SQL_Server
    CheckBoxRegistraApplicationLog.Text = My.Resources.Registra_su_Application_Log_del_server_su_cui_è_installato_il_connettore
    LabelAvvisoLog.Text = "(*) " + My.Resources.Alcuni_importanti_eventi_di_livello_inferiore_saranno_visualizzati_comunque
    LabelGiorniDurataEventiLog.Text = My.Resources.Giorni_di_durata_delle_registrazioni_nel_log_del_connettore_1_giorno_minimo
  End Sub

#End Region 'Routines Pubbliche

#Region "Routines Non Pubbliche"

  ''' <summary>
  ''' Salva i nuovi valori dei metadati leggendoli dai controlli
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub SalvaMetadati()
    ' When the connector's metadata is not writable, nothing is written and only a warning is
    ' shown.
    If ConnettoreRemoto_internal.IsMetadataWritable = True Then
      ' An exception aborts the remaining assignments, but the ones already made stay applied to
      ' the connector, and ValoriSalvati is then not raised.
      Try
        'Aggiorno i valori che rispondono all'impstazione della chiave univoca, se sono stati modificati
        ConnettoreRemoto_internal.HardwareObjectSelectedUniquenessType = CType(ComboBoxChiaveUnivocaOggetti.SelectedItem.value, HardwareObjectUniquenessType)
        ' The combo items' values are the enum values stored by
        ' CaricaComboBoxTipoAggiornamentoPostazioni, so the cast restores the chosen type.
        ConnettoreRemoto_internal.WorkstationObjectSelectedUniquenessType = CType(ComboBoxChiaveUnivocaPostazioni.SelectedItem.value, WorkstationObjectUniquenessType)
        ' Convert.ToInt32 turns the up-down's Decimal value into the integer the connector stores.
        ConnettoreRemoto_internal.ApprovalListDeletionMinutes = Convert.ToInt32(UpDownMinutiCancellazioneListaDiApprovazione.Value)
        ' The organization filter is taken from the combo only when the limit checkbox is checked
        ' and the combo has items; otherwise the null GUID stores "no filter".
        If CheckBoxLimitaContestoOrganizzazione.Checked Then
          If ImageComboOrganizzazioni.Items.Count > 0 Then
            ' The selected item's Tag is the organization GUID set by CaricaOrganizzazioni, or the
            ' null GUID on the access-denied placeholder.
            ConnettoreRemoto_internal.OrganizationFilter = CType(ImageComboOrganizzazioni.SelectedItem.Tag, Guid)
          Else

            ConnettoreRemoto_internal.OrganizationFilter = ModuloFunzioni.GUID_NULLO

          End If
        Else
          ConnettoreRemoto_internal.OrganizationFilter = ModuloFunzioni.GUID_NULLO
        End If
        ' The add-new-objects flag is saved as checked even when no organization filter is saved.
        ConnettoreRemoto_internal.CanAddNewObjectsToTheFilterOrganization = CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Checked
        ' A value of 0 is saved as is and, as the label says, means no limit.
        ConnettoreRemoto_internal.NewObjectsCreationLimit = Convert.ToInt32(UpDownLimiteOggettiCaricoEIngresso.Value)

        ' The domain text is saved exactly as typed, while an unchecked box stores the empty
        ' string.
        If CheckBoxLimitaContestoDominioWorkGroup.Checked Then
          ConnettoreRemoto_internal.DomainWorkgroupFilter = TextBoxDominioWorkGroup.Text
        Else
          ConnettoreRemoto_internal.DomainWorkgroupFilter = ""
        End If

        'Aggiorno le impostazioni del log
        If CheckBoxRegistraSQLServer.Checked And CheckBoxRegistraApplicationLog.Checked Then
          ' The log type combines destination and level: both boxes checked gives the SQL_SYSTEM
          ' values, SQL only gives the SQL values, anything else gives the SYSTEM values; e.g. SQL
          ' checked, application log unchecked and the warning radio selected gives
          ' WARNING_CRITICAL_SQL.
          If RadioButtonTipoLogCritici.Checked Then
            'Solo errori critici
            ConnettoreRemoto_internal.LoggingType = StoredProcedures.LoggingType.CRITICAL_SQL_SYSTEM
          ElseIf RadioButtonTipoLogCriticiWarning.Checked Then
            'Errori critici e allarmi
            ConnettoreRemoto_internal.LoggingType = StoredProcedures.LoggingType.WARNING_CRITICAL_SQL_SYSTEM
          ElseIf RadioButtonTipoLogCriticiWarningInfo.Checked Then
            'Tutti gli eventi
            ConnettoreRemoto_internal.LoggingType = StoredProcedures.LoggingType.INFO_WARNING_CRITICAL_SQL_SYSTEM
          End If
        ElseIf CheckBoxRegistraSQLServer.Checked = True Then
          ' With no level radio checked, none of the branches assigns, so the connector keeps its
          ' previous LoggingType.
          If RadioButtonTipoLogCritici.Checked Then
            'Solo errori critici
            ConnettoreRemoto_internal.LoggingType = StoredProcedures.LoggingType.CRITICAL_SQL
          ElseIf RadioButtonTipoLogCriticiWarning.Checked Then
            'Errori critici e allarmi
            ConnettoreRemoto_internal.LoggingType = StoredProcedures.LoggingType.WARNING_CRITICAL_SQL
          ElseIf RadioButtonTipoLogCriticiWarningInfo.Checked Then
            'Tutti gli eventi
            ConnettoreRemoto_internal.LoggingType = StoredProcedures.LoggingType.INFO_WARNING_CRITICAL_SQL
          End If
        Else
          ' This branch also runs when both destination boxes are unchecked, which still maps to
          ' the system-log values.
          If RadioButtonTipoLogCritici.Checked Then
            'Solo errori critici
            ConnettoreRemoto_internal.LoggingType = StoredProcedures.LoggingType.CRITICAL_SYSTEM
          ElseIf RadioButtonTipoLogCriticiWarning.Checked Then
            'Errori critici e allarmi
            ConnettoreRemoto_internal.LoggingType = StoredProcedures.LoggingType.WARNING_CRITICAL_SYSTEM
          ElseIf RadioButtonTipoLogCriticiWarningInfo.Checked Then
            'Tutti gli eventi
            ConnettoreRemoto_internal.LoggingType = StoredProcedures.LoggingType.INFO_WARNING_CRITICAL_SYSTEM
          End If
        End If
        ' The log retention days are saved last among the settings, after the log type.
        ConnettoreRemoto_internal.LogDeletionDays = Convert.ToInt32(UpDownGiorniCancellazioneLog.Value)

        ' Raised only after every assignment above has succeeded.
        RaiseEvent ValoriSalvati()
      Catch ex As Exception
        ' The exception message is shown to the user and not rethrown, so callers cannot tell a
        ' failed save from a successful one.
        MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
      End Try
    Else
      ' Warns the user instead of saving anything.
      MsgBox(My.Resources.I_metadati_del_connettore_non_possono_essere_aggiornati, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
    End If

  End Sub

  ''' <summary>
  ''' Avvio del servizio
  ''' </summary>
  ''' <param name="sender">L'oggetto che ha causato l'evento</param>
  ''' <param name="e">Il parametro dell'evento</param>
  ''' <remarks></remarks>
  Private Sub ButtonAvvia_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAvvia.Click
    ' ConErrori lets the follow-up work run only when the start request did not throw.
    Dim ConErrori As Boolean = False
    Try
      ' A failure is shown with the system message appended and is not rethrown.
      ServiceControllerDormeNix.Start()
    Catch ex As Exception
      ConErrori = True

      MsgBox(My.Resources.Errori_durante_l_avvio_del_servizio + ". " + My.Resources.Il_sistema_ha_risposto_con_il_messaggio + ": " + ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
    End Try
    If Not ConErrori Then
      ' Only the start button is disabled here, after the start request succeeded.
      ButtonAvvia.Enabled = False
      Try
        ' An exception from CaricaDatiIniziali is shown in a message box but does not undo the
        ' start.
        CaricaDatiIniziali()
      Catch ex As Exception
        MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Arresto del servizio
  ''' </summary>
  ''' <param name="sender">L'oggetto che ha causato l'evento</param>
  ''' <param name="e">Il parametro dell'evento</param>
  ''' <remarks></remarks>
  Private Sub ButtonArresta_Click(sender As System.Object, e As System.EventArgs) Handles ButtonArresta.Click
    Dim ConErrori As Boolean = False
    ' Stopping needs confirmation because unsaved values are lost; answering No leaves the service
    ' and the buttons unchanged.
    If MsgBox(My.Resources.I_valori_non_salvati_andranno_perduti + ". " + My.Resources.Confermi_l_arresto_del_servizio, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
      Try
        ServiceControllerDormeNix.Stop()
      Catch ex As Exception
        ConErrori = True
        MsgBox(My.Resources.Errori_durante_l_arresto_del_servizio + ". " + My.Resources.Il_sistema_ha_risposto_con_il_messaggio + ": " + ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
      End Try
      If ConErrori = False Then
        ' Stop and pause are both disabled once the stop request has succeeded.
        ButtonArresta.Enabled = False
        ButtonSospendi.Enabled = False
      End If
    End If
  End Sub

  ''' <summary>
  ''' Sospensione del servizio
  ''' </summary>
  ''' <param name="sender">L'oggetto che ha causato l'evento</param>
  ''' <param name="e">Il parametro dell'evento</param>
  ''' <remarks></remarks>
  Private Sub ButtonSospendi_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSospendi.Click
    Dim ConErrori As Boolean = False
    ' Pausing asks for the same confirmation as stopping, since unsaved values are lost.
    If MsgBox(My.Resources.I_valori_non_salvati_andranno_perduti + " " + My.Resources.Confermi_la_sospensione_del_servizio, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
      Try
        ServiceControllerDormeNix.Pause()
      Catch ex As Exception
        ConErrori = True
        MsgBox(My.Resources.Errori_durante_la_sospensione_del_servizio + ". " + My.Resources.Il_sistema_ha_risposto_con_il_messaggio + ": " + ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
      End Try
      If ConErrori = False Then
        ' Only after a successful pause is the button disabled and the data reloaded.
        ButtonSospendi.Enabled = False
        Try
          ' An exception from CaricaDatiIniziali is shown in a message box but does not undo the
          ' pause.
          CaricaDatiIniziali()
        Catch ex As Exception
          MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End Try
      End If
    End If
  End Sub

  ''' <summary>
  ''' Ripresa del servizio
  ''' </summary>
  ''' <param name="sender">L'oggetto che ha causato l'evento</param>
  ''' <param name="e">Il parametro dell'evento</param>
  ''' <remarks></remarks>
  Private Sub ButtonRiprendi_Click(sender As System.Object, e As System.EventArgs) Handles ButtonRiprendi.Click
    ' Unlike stop and pause, resuming asks for no confirmation and does not reload data.
    Dim ConErrori As Boolean = False
    Try

      ServiceControllerDormeNix.Continue()
    Catch ex As Exception
      ConErrori = True
      MsgBox(My.Resources.Errori_durante_il_ripristino_del_servizio + ". " + My.Resources.Il_sistema_ha_risposto_con_il_messaggio + ": " + ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
    End Try
    If Not ConErrori Then
      ' The resume button is disabled only when the continue request did not throw.
      ButtonRiprendi.Enabled = False
    End If
  End Sub

  ''' <summary>
  ''' Riavvia il processo di caricamento dati
  ''' </summary>
  ''' <param name="sender">L'oggetto che ha causato l'evento</param>
  ''' <param name="e">Il parametro dell'evento</param>
  ''' <remarks></remarks>
  Private Sub ButtonRiavvia_Click(sender As System.Object, e As System.EventArgs) Handles ButtonRiavvia.Click
    ' After confirmation, all restart work is left to RiavviaServizio; answering No does nothing.
    If MsgBox(My.Resources.I_valori_non_salvati_andranno_perduti + ". " + My.Resources.Confermi_il_riavvio_del_servizio, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
      RiavviaServizio()
    End If
  End Sub

#End Region 'Routines Non Pubbliche

End Class
