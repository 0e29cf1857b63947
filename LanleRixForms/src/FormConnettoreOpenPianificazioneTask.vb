' Modal dialog that edits a connector task's schedule and the ticket the task will open, passing
' values in and out through the ByRef parameters of ShowDialogConDati. That method fills the time
' lists and day boxes, reads organizations and ticket types straight from SQL Server tables, then
' hands the selected organization and type to the embedded selection controls before showing the
' form. A loading flag keeps the combo selection handlers from starting cascading reloads while it
' fills them; after loading, changing organization or ticket type reloads the controls that depend
' on it. AggiornaVisualizzazioneControlli decides which controls are enabled, using the
' task-enabled, scheduled and ticket flags. Control values are copied back to the caller only when
' OK is pressed, and each ticked default-assignment checkbox turns its SIDs into GUID_NULLO.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRixCon.MetodiRemoti
Imports LanleRix.Forms.ModuloFunzioni

''' <summary>
''' An instance is driven through ShowDialogConDati, which sets the *_internal fields below before
''' showing the form and reads the controls back after it closes.
''' </summary>
Public Class FormConnettoreOpenPianificazioneTask


    'Variabili di istanza e proprietà
    Private SwFinestraInizializzata_internal As Boolean = False
    ''' <summary>
    ''' True from just before the combos are filled in ShowDialogConDati until just before
    ''' ShowDialog. Both combo SelectedIndexChanged handlers exit early while it is set, so the
    ''' selections made in code during loading do not start the organization and ticket-type reload
    ''' cascade.
    ''' </summary>
    Private SwFinestraInCaricamento_internal As Boolean = False
    Private SwValoriModificati_internal As Boolean = False
    Private DATA_DUMMY As DateTime = New DateTime(1800, 1, 1)
    ''' <summary>
    ''' Result of the dialog. ButtonOK sets it True and ButtonAnnulla sets it False.
    ''' ShowDialogConDati writes control values back into its ByRef arguments only when it is True,
    ''' and returns it.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False
    ''' <summary>
    ''' Server, database and timeout are stored here by InizializzaFinestra, so the later SQL reads
    ''' and the organization-change handler can reconnect without the caller's arguments.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDatabase_internal As String
    Private ConnectionTimeOut_internal As Int16
    ''' <summary>
    ''' Supplies the image list whose organization and ticket-type icons, in normal and forbidden
    ''' form, decorate the combo items.
    ''' </summary>
    Private Icone_internal As Icone
    ''' <summary>
    ''' Built with the connection timeout; its StringaConnessione produces the connection string for
    ''' both direct table reads in this form.
    ''' </summary>
    Private LogiXSP_internal As SP
    ''' <summary>
    ''' Copies of the caller's flags, read by AggiornaVisualizzazioneControlli each time it works
    ''' out which controls are enabled. They must be set before its first call at the end of
    ''' loading.
    ''' </summary>
    Private IsTaskSchedulable_internal As Boolean = False
    Private TaskCreatesATicket_internal As Boolean = False
    Private TicketTitleIsCustomizable_internal As Boolean = False
    Private TicketDescriptionIsCustomizable_internal As Boolean = False
    Private TicketObjectIsCustomizable_internal As Boolean = False
    Private TicketContactIsCustomizable_internal As Boolean = False

    ''' <summary>
    ''' Runs its body only on the first call. Later calls, even with a different server, database or
    ''' timeout, keep the first values and the same Icone and SP objects.
    ''' </summary>
    Private Sub InizializzaFinestra(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)
        If SwFinestraInizializzata_internal = False Then
            SwFinestraInizializzata_internal = True
            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            Icone_internal = New Icone()
            LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut)
        End If
    End Sub

    ''' <summary>
    ''' Fills the dialog from the arguments, shows it modally and, on OK, writes the edited values
    ''' back into every ByRef argument; returns True for OK. On cancel the ByRef arguments stay
    ''' exactly as passed. The order of steps matters: organizations load before ticket types, and
    ''' both load before the embedded controls. Each later step reads SIDOrganizzazioneSelezionato
    ''' or SIDTipoChiamataSelezionato from the step before it.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, _
                                      ByVal NomeDatabase As String, _
                                      ByVal ConnectionTimeOut As Int16, _
                                      ByVal DescrizioneTicket As String, _
                                      ByRef IsTaskEnabled As Boolean, _
                                      ByVal IsTaskSchedulable As Boolean, _
                                      ByRef IsTaskScheduled As Boolean, _
                                      ByVal TaskCreatesATicket As Boolean, _
                                      ByRef OraInizio As TimeSpan, _
                                      ByRef RipetiOgniMinuti As Int16, _
                                      ByRef SwLun As Boolean, _
                                      ByRef SwMar As Boolean, _
                                      ByRef SwMer As Boolean, _
                                      ByRef SwGio As Boolean, _
                                      ByRef SwVen As Boolean, _
                                      ByRef SwSab As Boolean, _
                                      ByRef SwDom As Boolean, _
                                      ByRef SIDOrganizzazioneDaSelezionare As Guid, _
                                      ByRef SIDTipoChiamataDaSelezionare As Guid, _
                                      ByRef SIDTipoProblema1DaSelezionare As Guid, _
                                      ByRef SIDTipoProblema2DaSelezionare As Guid, _
                                      ByRef SIDTipoProblema3DaSelezionare As Guid, _
                                      ByRef TipoOggettoChiamataDaSelezionare As TipoOggettoChiamata, _
                                      ByRef SIDOggettoChiamata As Guid, _
                                      ByRef TipoContattoChiamataDaSelezionare As TipoContattoChiamata, _
                                      ByRef SIDContattoChiamata As Guid, _
                                      ByRef NomeContattoAlternativo As String, _
                                      ByRef TelefonoContattoAlternativo As String, _
                                      ByRef eMailContattoAlternativo As String, _
                                      ByRef IndirizzoContattoAlternativo As String, _
                                      ByRef NoteContattoAlternativo As String, _
                                      ByVal TicketTitleIsCustomizable As Boolean, _
                                      ByRef TitoloProblema As String, _
                                      ByVal TicketDescriptionIsCustomizable As Boolean, _
                                      ByRef DescrizioneProblema As String, _
                                      ByVal TicketObjectIsCustomizable As Boolean, _
                                      ByVal TicketContactIsCustomizable As Boolean, _
                                      ByRef SIDTipoGruppoSupporto1DaSelezionare As Guid, _
                                      ByRef SIDTipoGruppoSupporto2DaSelezionare As Guid, _
                                      ByRef SIDGruppoSupportoDaSelezionare As Guid, _
                                      ByRef SIDFornitoreSupportoDaSelezionare As Guid, _
                                      ByRef SIDContrattoDaSelezionare As Guid, _
                                      ByRef SIDPrioritàDaSelezionare As Guid, _
                                      ByRef SIDCoperturaDaSelezionare As Guid) As Boolean
        'Inizializzo la finestra
        InizializzaFinestra(NomeServer, NomeDatabase, ConnectionTimeOut)

        'Imposto il caricamento della finestra
        Me.Text = My.Resources.Pianifica_attività & " """ & DescrizioneTicket & """"
        ' Set after the title and before any combo is filled, so the SelectedIndexChanged handlers
        ' ignore the selections made in code below.
        SwFinestraInCaricamento_internal = True

        'Imposto lo stato di abilitazione dell'attività
        CheckBoxIsTaskEnabled.Checked = IsTaskEnabled

        'Imposto lo stato di schedulazione attività
        IsTaskSchedulable_internal = IsTaskSchedulable
        ' A task that cannot be scheduled always starts unticked, whatever IsTaskScheduled says.
        ' AggiornaVisualizzazioneControlli also forces it unticked and disabled.
        If IsTaskSchedulable = True Then
            LabelDescrizioneTipoSchedulazione.Text = My.Resources.L_attività_è_pianificabile
            CheckBoxIsTaskScheduled.Checked = IsTaskScheduled
        Else
            LabelDescrizioneTipoSchedulazione.Text = My.Resources.L_attività_non_è_pianificabile
            CheckBoxIsTaskScheduled.Checked = False
        End If

        'Inizializzo le liste di modifica degli orari di pianificazione 
        Dim i As Int32
        ' Each entry is the number padded to two digits: 7 gives "007" and Right keeps "07". So an
        ' item's index equals its hour (0..23), and below its minute (0..59). Both the selection
        ' by index and the Val parsing on return rely on this.
        For i = 0 To 23
            ComboBoxOre.Items.Add(Strings.Right("00" & CStr(i), 2))
        Next
        For i = 0 To 59
            ComboBoxMinuti.Items.Add(Strings.Right("00" & CStr(i), 2))
        Next

        'Imposto gli orari di pianificazione
        'Ora
        Try
            ' Hours and Minutes index the lists directly, and an out-of-range value throws and
            ' falls back to index 0. For example, TimeSpan.MinValue, which this method returns for
            ' unscheduled tasks, has Hours -2 and Minutes -48. Passed back in, it makes both
            ' combos fall back to 00.
            ComboBoxOre.SelectedIndex = OraInizio.Hours
        Catch ex As Exception
            ComboBoxOre.SelectedIndex = 0
        End Try
        Try
            ComboBoxMinuti.SelectedIndex = OraInizio.Minutes
        Catch ex As Exception
            ComboBoxMinuti.SelectedIndex = 0
        End Try
        ' Setting a value outside the up-down's Minimum..Maximum range throws; the fallback is 0.
        Try
            UpDownRipetiOgniMinuti.Value = RipetiOgniMinuti
        Catch ex As Exception
            UpDownRipetiOgniMinuti.Value = 0
        End Try

        'Giorni della settimana
        If SwLun = True And SwMar = True And SwMer = True And SwGio = True And SwVen = True And SwSab = True And SwDom = True Then
            RadioButtonTuttiIGiorni.Checked = True
        Else
            RadioButtonGiorniSelezionati.Checked = True
        End If
        CheckBoxSwLun.Checked = SwLun
        CheckBoxSwMar.Checked = SwMar
        CheckBoxSwMer.Checked = SwMer
        CheckBoxSwGio.Checked = SwGio
        CheckBoxSwVen.Checked = SwVen
        CheckBoxSwSab.Checked = SwSab
        CheckBoxSwDom.Checked = SwDom

        'Imposto lo stato di creazione del ticket strutturato
        TaskCreatesATicket_internal = TaskCreatesATicket
        ' Only the stored flag is used afterwards. When it is False,
        ' AggiornaVisualizzazioneControlli disables every ticket control even if the task is
        ' enabled.
        If TaskCreatesATicket = True Then
            LabelDescrizioneCreazioneTicket.Text = My.Resources.L_attività_crea_un_ticket
        Else
            LabelDescrizioneCreazioneTicket.Text = My.Resources.L_attività_non_crea_un_ticket
        End If

        'Carico le organizzazioni leggendole dalla tabella
        CaricaImageComboBoxSelezioneOrganizzazione(SIDOrganizzazioneDaSelezionare)
        'Carico i tipi di chiamata leggendoli dalla tabella
        CaricaImageComboBoxSelezioneTipoChiamata(SIDTipoChiamataDaSelezionare)
        'Carico le tipologie di problema
        ControlloSelezioneTipoProblema.CaricaDatiConTipoChiamata(TipoConfigurazioneControllo.ENABLED, True, True, True, True, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazioneSelezionato, SIDTipoChiamataSelezionato, SIDTipoProblema1DaSelezionare, SIDTipoProblema2DaSelezionare, SIDTipoProblema3DaSelezionare)
        ' The problem-type control has just been loaded with the organization and ticket type
        ' picked in the two combos, which is why those combos are filled first. Renderizza follows
        ' each CaricaDati or change call on these controls.
        ControlloSelezioneTipoProblema.Renderizza()

        'Salvo i valori contestuali degli ereditamenti delle informazioni per il ticket
        TicketTitleIsCustomizable_internal = TicketTitleIsCustomizable
        TicketDescriptionIsCustomizable_internal = TicketDescriptionIsCustomizable
        TicketObjectIsCustomizable_internal = TicketObjectIsCustomizable
        TicketContactIsCustomizable_internal = TicketContactIsCustomizable

        'Imposto le informazioni per il ticket
        'Titolo
        If TicketTitleIsCustomizable_internal = True Then
            ' When the title is not customizable, the box shows a fixed resource message instead
            ' of the caller's title. On OK that message text is what gets written back into
            ' TitoloProblema.
            TextBoxTitoloProblema.Text = TitoloProblema
        Else
            TextBoxTitoloProblema.Text = My.Resources.Il_titolo_del_problema_è_compilato_automaticamente
        End If
        'Descrizione
        If TicketDescriptionIsCustomizable_internal = True Then
            ' Same rule as the title: a non-customizable description shows a resource message, and
            ' that message text is returned in DescrizioneProblema on OK.
            TextBoxDescrizioneProblema.Text = DescrizioneProblema
        Else
            TextBoxDescrizioneProblema.Text = My.Resources.La_descrizione_del_problema_è_compilata_automaticamente
        End If
        'Oggetto
        If TicketObjectIsCustomizable_internal = True Then
            LabelOggettoTicketNonSelezionabile.Visible = False
            ' Receives the selected organization and ticket type, the current year and the three
            ' problem-type SIDs just chosen in ControlloSelezioneTipoProblema, so that control
            ' must be loaded first.
            ControlloSelezioneOggettoTicket.CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazioneSelezionato, SIDTipoChiamataSelezionato, CShort(Now.Year), 1, StatusChiamata.APERTA, ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato, ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato, ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato, TipoOggettoChiamataDaSelezionare, SIDOggettoChiamata)
            ControlloSelezioneOggettoTicket.SwControlloVisibile = True
        Else
            LabelOggettoTicketNonSelezionabile.Visible = True
            ' Hidden but not skipped: on OK, the object type and SID are still read from this
            ' control.
            ControlloSelezioneOggettoTicket.Visible = False
        End If
        'Contatto
        If TicketContactIsCustomizable_internal = True Then
            LabelContattoTicketNonSelezionabile.Visible = False
            ' Loaded with the selected organization and type and every alternative-contact field,
            ' so the caller's free-text contact details appear for editing.
            ControlloSelezioneContattoTicket.CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazioneSelezionato, SIDTipoChiamataSelezionato, CShort(Now.Year), 1, StatusChiamata.APERTA, TipoContattoChiamataDaSelezionare, SIDContattoChiamata, NomeContattoAlternativo, TelefonoContattoAlternativo, eMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo)
            ControlloSelezioneContattoTicket.SwControlloVisibile = True
        Else
            LabelContattoTicketNonSelezionabile.Visible = True
            ' As with the object section, a hidden contact control is still read on OK for the
            ' contact type, SID and alternative-contact fields.
            ControlloSelezioneContattoTicket.Visible = False
        End If

        'Carico le informazioni per l'assistenza interna
        If SIDTipoGruppoSupporto1DaSelezionare = GUID_NULLO And SIDTipoGruppoSupporto2DaSelezionare = GUID_NULLO And SIDGruppoSupportoDaSelezionare = GUID_NULLO Then
            CheckBoxAssegnaAGruppoSupportoPredefinito.Checked = True
        Else
            CheckBoxAssegnaAGruppoSupportoPredefinito.Checked = False
        End If
        ' The group control is loaded with the caller's SIDs whether or not the default box is
        ' ticked, so unticking it shows the earlier choice.
        ControlloSelezioneGruppoSupporto.CaricaDati(TipoConfigurazioneControllo.ENABLED, True, False, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazioneSelezionato, SIDTipoGruppoSupporto1DaSelezionare, SIDTipoGruppoSupporto2DaSelezionare, SIDGruppoSupportoDaSelezionare)
        ControlloSelezioneGruppoSupporto.Renderizza()

        'Carico le informazioni per il supporto esterno
        If SIDFornitoreSupportoDaSelezionare = GUID_NULLO And SIDContrattoDaSelezionare = GUID_NULLO And SIDPrioritàDaSelezionare = GUID_NULLO And SIDCoperturaDaSelezionare = GUID_NULLO Then
            CheckBoxAssegnaAFornitoreEContrattoPredefiniti.Checked = True
        Else
            CheckBoxAssegnaAFornitoreEContrattoPredefiniti.Checked = False
        End If
        ControlloSelezioneFornitoreEContratto.CaricaDati(TipoConfigurazioneControllo.ENABLED, True, False, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazioneSelezionato, SIDFornitoreSupportoDaSelezionare, SIDContrattoDaSelezionare, SIDPrioritàDaSelezionare, SIDCoperturaDaSelezionare)
        ControlloSelezioneFornitoreEContratto.Renderizza()

        'Aggiorno la visualizzazione dei controlli
        AggiornaVisualizzazioneControlli()

        'Imposto la fine del caricamento della finestra
        SwFinestraInCaricamento_internal = False

        'Mostro la finestra attendendo il risultato
        Me.ShowDialog()

        'Se confermo restituisco gli argomenti modificati
        If ValoreRitorno_internal = True Then
            ' Runs after ShowDialog returns, only when OK was pressed.
            IsTaskEnabled = CheckBoxIsTaskEnabled.Checked
            IsTaskScheduled = CheckBoxIsTaskScheduled.Checked
            If IsTaskScheduled = False Then
                ' An unscheduled task returns TimeSpan.MinValue as its start time and ignores the
                ' combo values.
                OraInizio = TimeSpan.MinValue
            Else
                Try
                    ' Val reads the two-digit text back, so "07" and "05" give 07:05:00. Val
                    ' returns 0 for empty text, so an empty combo gives hour or minute 0; any
                    ' exception falls back to MinValue.
                    OraInizio = New TimeSpan(CInt(Val(ComboBoxOre.Text)), CInt(Val(ComboBoxMinuti.Text)), 0)
                Catch ex As Exception
                    OraInizio = TimeSpan.MinValue
                End Try
            End If
            ' CShort converts the up-down's Decimal value. The day flags are returned from the
            ' boxes, which are all ticked when the all-days radio is chosen.
            RipetiOgniMinuti = CShort(UpDownRipetiOgniMinuti.Value)
            SwLun = CheckBoxSwLun.Checked
            SwMar = CheckBoxSwMar.Checked
            SwMer = CheckBoxSwMer.Checked
            SwGio = CheckBoxSwGio.Checked
            SwVen = CheckBoxSwVen.Checked
            SwSab = CheckBoxSwSab.Checked
            SwDom = CheckBoxSwDom.Checked

            ' These come from the combo item tags, so an ACCESSO_NEGATO placeholder or an empty
            ' combo gives GUID_NULLO.
            SIDOrganizzazioneDaSelezionare = SIDOrganizzazioneSelezionato
            SIDTipoChiamataDaSelezionare = SIDTipoChiamataSelezionato
            SIDTipoProblema1DaSelezionare = ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato()
            SIDTipoProblema2DaSelezionare = ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato()
            SIDTipoProblema3DaSelezionare = ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato()
            ' Object and contact values are read even when those sections were hidden as not
            ' customizable.
            TipoOggettoChiamataDaSelezionare = ControlloSelezioneOggettoTicket.TipoOggettoSelezionato()
            SIDOggettoChiamata = ControlloSelezioneOggettoTicket.SIDOggettoSelezionato()
            TipoContattoChiamataDaSelezionare = ControlloSelezioneContattoTicket.TipoContattoSelezionato()
            SIDContattoChiamata = ControlloSelezioneContattoTicket.SIDPostazioneContattoSelezionato()
            NomeContattoAlternativo = ControlloSelezioneContattoTicket.NomeContattoAlternativo()
            TelefonoContattoAlternativo = ControlloSelezioneContattoTicket.TelefonoContattoAlternativo()
            eMailContattoAlternativo = ControlloSelezioneContattoTicket.eMailContattoAlternativo()
            IndirizzoContattoAlternativo = ControlloSelezioneContattoTicket.IndirizzoContattoAlternativo()
            NoteContattoAlternativo = ControlloSelezioneContattoTicket.NoteContattoAlternativo()
            TitoloProblema = TextBoxTitoloProblema.Text
            DescrizioneProblema = TextBoxDescrizioneProblema.Text
            ' An unticked default box returns the control's current selection; a ticked one
            ' returns GUID_NULLO for every SID.
            If CheckBoxAssegnaAGruppoSupportoPredefinito.Checked = False Then
                SIDTipoGruppoSupporto1DaSelezionare = ControlloSelezioneGruppoSupporto.SIDTipoGruppoSupporto1Selezionato
                SIDTipoGruppoSupporto2DaSelezionare = ControlloSelezioneGruppoSupporto.SIDTipoGruppoSupporto2Selezionato
                SIDGruppoSupportoDaSelezionare = ControlloSelezioneGruppoSupporto.SIDGruppoSupportoSelezionato
            Else
                SIDTipoGruppoSupporto1DaSelezionare = GUID_NULLO
                SIDTipoGruppoSupporto2DaSelezionare = GUID_NULLO
                SIDGruppoSupportoDaSelezionare = GUID_NULLO
            End If
            ' Same pattern for the four external-support SIDs, matching the start-up rule above.
            If CheckBoxAssegnaAFornitoreEContrattoPredefiniti.Checked = False Then
                SIDFornitoreSupportoDaSelezionare = ControlloSelezioneFornitoreEContratto.SIDFornitoreSupportoSelezionato
                SIDContrattoDaSelezionare = ControlloSelezioneFornitoreEContratto.SIDContrattoSelezionato
                SIDPrioritàDaSelezionare = ControlloSelezioneFornitoreEContratto.SIDPrioritàSelezionato
                SIDCoperturaDaSelezionare = ControlloSelezioneFornitoreEContratto.SIDCoperturaSelezionato
            Else
                SIDFornitoreSupportoDaSelezionare = GUID_NULLO
                SIDContrattoDaSelezionare = GUID_NULLO
                SIDPrioritàDaSelezionare = GUID_NULLO
                SIDCoperturaDaSelezionare = GUID_NULLO
            End If
        End If

        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Runs on the form's Load event. It applies resource texts, transparent back colours and a
    ''' fixed tab order, and does not change any data value loaded by ShowDialogConDati.
    ''' </summary>
    Private Sub FormProprietàConnettorePianificazione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Globalizzo i controlli
        GlobalizzaControlli()

        'Imposto i backcolor delle etichette e dei checkbox come trasparenti per eliminare i fantasmini
        CheckBoxIsTaskEnabled.BackColor = Color.Transparent
        CheckBoxIsTaskScheduled.BackColor = Color.Transparent
        LabelOraInizio.BackColor = Color.Transparent
        LabelRipetiOgni.BackColor = Color.Transparent
        RadioButtonTuttiIGiorni.BackColor = Color.Transparent
        RadioButtonGiorniSelezionati.BackColor = Color.Transparent
        CheckBoxSwLun.BackColor = Color.Transparent
        CheckBoxSwMar.BackColor = Color.Transparent
        CheckBoxSwMer.BackColor = Color.Transparent
        CheckBoxSwGio.BackColor = Color.Transparent
        CheckBoxSwVen.BackColor = Color.Transparent
        CheckBoxSwSab.BackColor = Color.Transparent
        CheckBoxSwDom.BackColor = Color.Transparent
        LabelDescrizioneSelezioneOrganizzazione.BackColor = Color.Transparent
        LabelDescrizioneSelezioneTipoChiamata.BackColor = Color.Transparent
        LabelDescrizioneSelezioneTipoProblema.BackColor = Color.Transparent
        LabelDescrizioneTitoloEDescrizione.BackColor = Color.Transparent
        LabelDescrizioneSelezioneOggetto.BackColor = Color.Transparent
        LabelDescrizioneSelezioneContatto.BackColor = Color.Transparent
        CheckBoxAssegnaAGruppoSupportoPredefinito.BackColor = Color.Transparent
        CheckBoxAssegnaAFornitoreEContrattoPredefiniti.BackColor = Color.Transparent

        'Imposto l'ordine di selezione
        Dim ordineselezione As Int32 = 0
        ' The tab order runs 0 through 26 over 27 controls, from top to bottom, with the two
        ' buttons last. Adding a control means inserting its assignment at the right point; the
        ' ones after it then move up by one.
        CheckBoxIsTaskEnabled.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        CheckBoxIsTaskScheduled.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        ComboBoxOre.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        ComboBoxMinuti.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        UpDownRipetiOgniMinuti.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        RadioButtonTuttiIGiorni.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        RadioButtonGiorniSelezionati.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        CheckBoxSwLun.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        CheckBoxSwMar.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        CheckBoxSwMer.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        CheckBoxSwGio.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        CheckBoxSwVen.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        CheckBoxSwSab.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        CheckBoxSwDom.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        ImageComboBoxSelezioneOrganizzazione.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        ImageComboBoxSelezioneTipoChiamata.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        ControlloSelezioneTipoProblema.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        ControlloSelezioneOggettoTicket.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        ControlloSelezioneContattoTicket.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        TextBoxTitoloProblema.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        TextBoxDescrizioneProblema.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        CheckBoxAssegnaAGruppoSupportoPredefinito.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        ControlloSelezioneGruppoSupporto.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        CheckBoxAssegnaAFornitoreEContrattoPredefiniti.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        ControlloSelezioneFornitoreEContratto.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        ButtonOK.TabIndex = ordineselezione
        ordineselezione = ordineselezione + 1
        ButtonAnnulla.TabIndex = ordineselezione
    End Sub

    ''' <summary>
    ''' Sets every fixed caption from My.Resources. The dialog title and the schedulable and ticket
    ''' description labels are set in ShowDialogConDati, because they depend on the arguments.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        CheckBoxIsTaskEnabled.Text = My.Resources.Abilita_attività
        TabPagePianificazione.Text = My.Resources.Pianificazione
        TabPageTicket.Text = My.Resources.Ticket
        TabPageTipoProblema.Text = My.Resources.Tipo_di_problema
        TabPageSupportoInterno.Text = My.Resources.Supporto_interno
        TabPageSupportoEsterno.Text = My.Resources.Supporto_esterno
        CheckBoxIsTaskScheduled.Text = My.Resources.Pianifica_attività
        LabelOraInizio.Text = My.Resources.Ora_di_inizio
        ' Builds the label as the Ripeti_ogni text followed by the lower-cased Minuti text in
        ' parentheses.
        LabelRipetiOgni.Text = My.Resources.Ripeti_ogni & "(" & My.Resources.Minuti.ToLower() & ")"
        RadioButtonTuttiIGiorni.Text = My.Resources.Tutti_i_giorni
        RadioButtonGiorniSelezionati.Text = My.Resources.Giorni_selezionati
        CheckBoxSwLun.Text = My.Resources.Lunedì
        CheckBoxSwMar.Text = My.Resources.Martedì
        CheckBoxSwMer.Text = My.Resources.Mercoledì
        CheckBoxSwGio.Text = My.Resources.Giovedì
        CheckBoxSwVen.Text = My.Resources.Venerdì
        CheckBoxSwSab.Text = My.Resources.Sabato
        CheckBoxSwDom.Text = My.Resources.Domenica
        LabelAvvisoMancataRipetizione.Text = My.Resources.Il_processo_non_sarà_ripetuto
        LabelDescrizioneSelezioneOrganizzazione.Text = My.Resources.Organizzazione
        LabelDescrizioneSelezioneTipoChiamata.Text = My.Resources.Tipo_di_ticket
        LabelDescrizioneSelezioneTipoProblema.Text = My.Resources.Tipo_di_problema
        LabelDescrizioneTitoloEDescrizione.Text = My.Resources.Titolo_e_descrizione
        LabelDescrizioneSelezioneOggetto.Text = My.Resources.Oggetto
        LabelOggettoTicketNonSelezionabile.Text = My.Resources.L_oggetto_del_ticket_verrà_selezionato_automaticamente
        LabelDescrizioneSelezioneContatto.Text = My.Resources.Contatto
        LabelContattoTicketNonSelezionabile.Text = My.Resources.Il_contatto_del_ticket_verrà_selezionato_automaticamente
        CheckBoxAssegnaAGruppoSupportoPredefinito.Text = My.Resources.Assegna_al_gruppo_di_supporto_predefinito_per_il_tipo_di_problema
        CheckBoxAssegnaAFornitoreEContrattoPredefiniti.Text = My.Resources.Assegna_al_fornitore_e_al_contratto_predefiniti_per_il_tipo_di_problema
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' Ticking or unticking the task re-runs the enable rules, which reach both the scheduling and
    ''' the ticket controls.
    ''' </summary>
    Private Sub CheckBoxAttivitàAbilitata_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxIsTaskEnabled.CheckedChanged
        AggiornaVisualizzazioneControlli()
    End Sub

    ''' <summary>
    ''' Changing the scheduled flag switches the time and day controls on or off through the shared
    ''' enable rules.
    ''' </summary>
    Private Sub CheckBoxTaskSchedulato_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxIsTaskScheduled.CheckedChanged
        AggiornaVisualizzazioneControlli()
    End Sub

    ''' <summary>
    ''' Sets Enabled on every control from the current checkbox states and the stored flags. It is
    ''' called at the end of loading and from each checkbox handler, so running it twice in a row
    ''' must give the same result.
    ''' </summary>
    Private Sub AggiornaVisualizzazioneControlli()
        'Schedulazione
        Dim abilitato As Boolean = CheckBoxIsTaskEnabled.Checked
        ' The schedule checkbox follows the enabled checkbox, unless the task cannot be scheduled:
        ' then it is disabled and forced unticked. If it was ticked, forcing it unticked raises
        ' CheckedChanged, which calls this method once more; the second pass changes nothing.
        CheckBoxIsTaskScheduled.Enabled = abilitato
        If IsTaskSchedulable_internal = False Then
            CheckBoxIsTaskScheduled.Enabled = False
            CheckBoxIsTaskScheduled.Checked = False
        End If

        ' Time and day controls can be edited only when the task is both enabled and scheduled.
        Dim abilitaorari As Boolean = CheckBoxIsTaskScheduled.Checked And CheckBoxIsTaskEnabled.Checked
        ComboBoxOre.Enabled = abilitaorari
        ComboBoxMinuti.Enabled = abilitaorari
        UpDownRipetiOgniMinuti.Enabled = abilitaorari
        RadioButtonTuttiIGiorni.Enabled = abilitaorari
        RadioButtonGiorniSelezionati.Enabled = abilitaorari
        CheckBoxSwLun.Enabled = abilitaorari
        CheckBoxSwMar.Enabled = abilitaorari
        CheckBoxSwMer.Enabled = abilitaorari
        CheckBoxSwGio.Enabled = abilitaorari
        CheckBoxSwVen.Enabled = abilitaorari
        CheckBoxSwSab.Enabled = abilitaorari
        CheckBoxSwDom.Enabled = abilitaorari
        ' The no-repeat warning is shown here when the interval is 0. Here it is hidden only when
        ' the time controls are disabled; UpDownRipetiOgniMinuti_ValueChanged hides it when the
        ' value moves away from 0.
        If abilitaorari = True Then
            If UpDownRipetiOgniMinuti.Value = 0 Then
                LabelAvvisoMancataRipetizione.Visible = True
            End If
        Else
            LabelAvvisoMancataRipetizione.Visible = False
        End If

        'Ticket
        If abilitato = True And TaskCreatesATicket_internal = True Then
            'Abilitazione dei controlli
            ImageComboBoxSelezioneOrganizzazione.Enabled = True
            ' Ticket controls can be edited only when the task is enabled and creates a ticket.
            ' Otherwise every one of them, including both default checkboxes, is disabled.
            ImageComboBoxSelezioneTipoChiamata.Enabled = True
            ControlloSelezioneTipoProblema.Enabled = True
            ' Title and description also need their own customizable flag to be editable.
            If TicketTitleIsCustomizable_internal = True Then
                TextBoxTitoloProblema.Enabled = True
            Else
                TextBoxTitoloProblema.Enabled = False
            End If
            If TicketDescriptionIsCustomizable_internal = True Then
                TextBoxDescrizioneProblema.Enabled = True
            Else
                TextBoxDescrizioneProblema.Enabled = False
            End If
            ControlloSelezioneOggettoTicket.Enabled = True
            ControlloSelezioneContattoTicket.Enabled = True

            CheckBoxAssegnaAGruppoSupportoPredefinito.Enabled = True
            ' Each selection control is the inverse of its default checkbox: a ticked default
            ' disables the manual choice.
            ControlloSelezioneGruppoSupporto.Enabled = Not CheckBoxAssegnaAGruppoSupportoPredefinito.Checked
            CheckBoxAssegnaAFornitoreEContrattoPredefiniti.Enabled = True
            ControlloSelezioneFornitoreEContratto.Enabled = Not CheckBoxAssegnaAFornitoreEContrattoPredefiniti.Checked
        Else
            'Disabilitazione dei controlli
            ImageComboBoxSelezioneOrganizzazione.Enabled = False
            ImageComboBoxSelezioneTipoChiamata.Enabled = False
            ControlloSelezioneTipoProblema.Enabled = False
            TextBoxTitoloProblema.Enabled = False
            TextBoxDescrizioneProblema.Enabled = False
            ControlloSelezioneOggettoTicket.Enabled = False
            ControlloSelezioneContattoTicket.Enabled = False

            CheckBoxAssegnaAGruppoSupportoPredefinito.Enabled = False
            ControlloSelezioneGruppoSupporto.Enabled = False
            CheckBoxAssegnaAFornitoreEContrattoPredefiniti.Enabled = False
            ControlloSelezioneFornitoreEContratto.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Fills the organization combo from the Organizzazioni table, sorted by description, selects
    ''' the row whose SID matches the argument, and returns True only if such a row was found. If
    ''' the connection or query fails, it shows a single disabled ACCESSO_NEGATO item tagged
    ''' GUID_NULLO. If the table is empty, it shows a message and disables the combo.
    ''' </summary>
    Public Function CaricaImageComboBoxSelezioneOrganizzazione(ByVal SIDOrganizzazioneDaSelezionare As Guid) As Boolean
        Dim SwDatabaseVuoto As Boolean = False

        'Abilito la combobox
        ImageComboBoxSelezioneOrganizzazione.Enabled = True

        'Svuoto la combobox
        ImageComboBoxSelezioneOrganizzazione.Items.Clear()

        'Leggo le informazioni sul database dalla tabella
        Dim Connessione As SqlConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Dim errore As Boolean
        Try
            Connessione.Open()
        Catch exec As Exception
            errore = True
            Dim messaggioerrore = exec.Message
        End Try
        If errore = False Then
            ' Fixed query with no parameters. Sorting by description sets the order of the items,
            ' which IndiceLettura follows.
            Dim Comando As String = "Select SIDOrganizzazione, DescrizioneOrganizzazione"
            Comando = Comando & " from Organizzazioni"
            Comando = Comando & " order by DescrizioneOrganizzazione"
            Dim SelectSQL As SqlCommand = New SqlCommand(Comando, Connessione)
            Dim DatiLetti As SqlDataReader = Nothing
            Try
                DatiLetti = SelectSQL.ExecuteReader()
            Catch exec As Exception
                errore = True
                Dim messaggioerrore = exec.Message
            End Try

            If errore = False Then
                'La richiesta è andata a buon fine
                With DatiLetti
                    If .HasRows Then
                        'Ho ricevuto delle righe, ora le leggo
                        Dim BufferSIDOrganizzazione As Guid
                        Dim BufferDescrizioneOrganizzazione As String
                        Dim ItemImageControl As ImageControls.ImageControlItem

                        ' IndiceLettura is the index of the item just added, starting at -1 so the
                        ' first row is 0. For example, rows A, B, C with B requested select index
                        ' 1.
                        Dim IndiceLettura As Int32 = -1
                        While .Read
                            'Leggo il record
                            BufferSIDOrganizzazione = .GetGuid(0)
                            BufferDescrizioneOrganizzazione = .GetString(1).Trim
                            IndiceLettura = IndiceLettura + 1
                            'Carico la combobox
                            ItemImageControl = New ImageControls.ImageControlItem()
                            ItemImageControl.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                            ItemImageControl.Text = BufferDescrizioneOrganizzazione
                            ItemImageControl.Tag = BufferSIDOrganizzazione
                            ImageComboBoxSelezioneOrganizzazione.AddItem(ItemImageControl)
                            ' SwDatabaseVuoto is set True on a match, and this flag, not the row
                            ' count, is what the method returns.
                            If BufferSIDOrganizzazione = SIDOrganizzazioneDaSelezionare Then
                                SwDatabaseVuoto = True
                                ImageComboBoxSelezioneOrganizzazione.SelectedIndex = IndiceLettura
                            End If
                        End While
                    Else
                        'Non ho ricevuto dati: non ci sono records nella tabella
                        MsgBox(My.Resources.Il_database_di_LanleRix_non_contiene_organizzazioni, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        ' With no rows the combo stays empty and disabled, which makes
                        ' CaricaImageComboBoxSelezioneTipoChiamata stop before its query.
                        ImageComboBoxSelezioneOrganizzazione.Enabled = False
                    End If
                    .Close()
                    DatiLetti = Nothing
                End With
            Else
                'Si è verificato un errore
                Dim ItemImageControl As ImageControls.ImageControlItem

                ItemImageControl = New ImageControls.ImageControlItem()
                ' The placeholder's GUID_NULLO tag makes SIDOrganizzazioneSelezionato return
                ' GUID_NULLO. Disabling the combo stops the ticket-type load.
                ItemImageControl.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA))
                ItemImageControl.Text = My.Resources.ACCESSO_NEGATO
                ItemImageControl.Tag = GUID_NULLO
                ImageComboBoxSelezioneOrganizzazione.AddItem(ItemImageControl)
                ImageComboBoxSelezioneOrganizzazione.SelectedIndex = 0
                ImageComboBoxSelezioneOrganizzazione.Enabled = False
            End If
            ' Closes the connection after the reader was closed above, whether the query succeeded
            ' or failed.
            Connessione.Close()
        Else
            'Si è verificato un errore
            Dim ItemImageControl As ImageControls.ImageControlItem

            ItemImageControl = New ImageControls.ImageControlItem()
            ItemImageControl.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA))
            ItemImageControl.Text = My.Resources.ACCESSO_NEGATO
            ItemImageControl.Tag = GUID_NULLO
            ImageComboBoxSelezioneOrganizzazione.AddItem(ItemImageControl)
            ImageComboBoxSelezioneOrganizzazione.SelectedIndex = 0
            ImageComboBoxSelezioneOrganizzazione.Enabled = False
        End If

        'Controllo se ho trovato l'organizzazione da selezionare e la seleziono
        If SwDatabaseVuoto = False Then
            'Seleziono il primo record per evitare problemi
            If ImageComboBoxSelezioneOrganizzazione.Items.Count > 0 Then ImageComboBoxSelezioneOrganizzazione.SelectedIndex = 0
            'Segnalo l'errore se è stata richiesta la selezione di un'organizzazione che non esiste
            If SIDOrganizzazioneDaSelezionare <> GUID_NULLO Then
                ' Reached when a non-null SID was requested and no row matched, including after an
                ' access error, where the placeholder is already selected. A GUID_NULLO request
                ' falls through to the first item without a message.
                MsgBox(My.Resources.L_organizzazione_selezionata_non_è_presente_nel_database_di_LanleRix, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

        Return SwDatabaseVuoto
    End Function

    ''' <summary>
    ''' Fills the ticket-type combo with the types of the selected organization, sorted by code. It
    ''' uses the same select-and-report steps and the same return meaning as the organization
    ''' loader, so the organization combo must be loaded first.
    ''' </summary>
    Public Function CaricaImageComboBoxSelezioneTipoChiamata(ByVal SIDTipoChiamataDaSelezionare As Guid) As Boolean
        Dim SwDatabaseVuoto As Boolean = False
        'Controllo se l'organizzazione che contiene il tipo di chiamata che devo selezionare è selezionata
        If ImageComboBoxSelezioneOrganizzazione.Enabled = False Or ImageComboBoxSelezioneOrganizzazione.SelectedItem Is Nothing Then
            'La combobox non è disponibile o non ha selezionato niente, 
            'significa che l'operatore non ha i privilegi per accedere ai dati delle organizzazioni
            'dunque non posso accedere neppure ai dati dei tipi di chiamata
            ImageComboBoxSelezioneTipoChiamata.Enabled = False
            ' Returns before Items.Clear, so the combo keeps any items it had but is disabled.
            ' False means nothing was matched.
            Return False
        End If

        'Svuoto la combobox
        ImageComboBoxSelezioneTipoChiamata.Items.Clear()

        'Leggo le informazioni sul database dalla tabella
        Dim Connessione As SqlConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Dim errore As Boolean
        Try
            Connessione.Open()
        Catch exec As Exception
            errore = True
            Dim messaggioerrore = exec.Message
        End Try
        If errore = False Then
            Dim Comando As String = "Select SIDTipoChiamata, CodiceTipoChiamata, DescrizioneTipoChiamata"
            Comando = Comando & " from TipiChiamata"
            Comando = Comando & " where SIDOrganizzazione = @SIDOrganizzazione"
            Comando = Comando & " order by CodiceTipoChiamata"
            Dim SelectSQL As SqlCommand = New SqlCommand(Comando, Connessione)
            ' The organization SID comes from the selected combo item's tag. A GUID_NULLO
            ' selection simply returns no rows, which leads to the empty-table message.
            SelectSQL.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazioneSelezionato)
            Dim DatiLetti As SqlDataReader = Nothing
            Try
                DatiLetti = SelectSQL.ExecuteReader()
            Catch exec As Exception
                errore = True
                Dim messaggioerrore = exec.Message
            End Try

            If errore = False Then
                'La richiesta è andata a buon fine
                With DatiLetti
                    If .HasRows = True Then
                        'Ho ricevuto delle righe, ora le leggo
                        Dim BufferSIDTipoChiamata As Guid
                        Dim BufferCodiceTipoChiamata As String
                        Dim BufferDescrizioneTipoChiamata As String
                        Dim ItemImageControl As ImageControls.ImageControlItem

                        Dim IndiceLettura As Int32 = -1
                        While .Read
                            'Leggo il record
                            BufferSIDTipoChiamata = .GetGuid(0)
                            BufferCodiceTipoChiamata = .GetString(1).Trim
                            BufferDescrizioneTipoChiamata = .GetString(2).Trim
                            IndiceLettura = IndiceLettura + 1
                            'Carico la combobox
                            ItemImageControl = New ImageControls.ImageControlItem()
                            ItemImageControl.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_CHIAMATA)
                            ' Items show code and description joined by " - ": code A1 and
                            ' description Guasto give "A1 - Guasto". The tag keeps the SID that
                            ' SIDTipoChiamataSelezionato reads.
                            ItemImageControl.Text = BufferCodiceTipoChiamata & " - " & BufferDescrizioneTipoChiamata
                            ItemImageControl.Tag = BufferSIDTipoChiamata
                            ImageComboBoxSelezioneTipoChiamata.AddItem(ItemImageControl)
                            If BufferSIDTipoChiamata = SIDTipoChiamataDaSelezionare Then
                                SwDatabaseVuoto = True
                                ImageComboBoxSelezioneTipoChiamata.SelectedIndex = IndiceLettura
                            End If
                        End While
                    Else
                        'Non ho ricevuto dati: non ci sono records nella tabella
                        MsgBox(My.Resources.Il_database_di_LanleRix_non_contiene_tipi_di_ticket, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        ' No types for this organization: a message is shown and the combo
                        ' disabled. Since nothing matched, a non-null request also triggers the
                        ' not-present message below.
                        ImageComboBoxSelezioneTipoChiamata.Enabled = False
                    End If
                    .Close()
                    DatiLetti = Nothing
                End With
            Else
                'Si è verificato un errore
                Dim ItemImageControl As ImageControls.ImageControlItem

                ItemImageControl = New ImageControls.ImageControlItem()
                ItemImageControl.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_CHIAMATA_VIETATO))
                ItemImageControl.Text = My.Resources.ACCESSO_NEGATO
                ItemImageControl.Tag = GUID_NULLO
                ImageComboBoxSelezioneTipoChiamata.AddItem(ItemImageControl)
                ImageComboBoxSelezioneTipoChiamata.SelectedIndex = 0
                ImageComboBoxSelezioneTipoChiamata.Enabled = False
            End If
            Connessione.Close()
        Else
            'Si è verificato un errore
            Dim ItemImageControl As ImageControls.ImageControlItem

            ItemImageControl = New ImageControls.ImageControlItem()
            ItemImageControl.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_CHIAMATA_VIETATO))
            ItemImageControl.Text = My.Resources.ACCESSO_NEGATO
            ItemImageControl.Tag = GUID_NULLO
            ImageComboBoxSelezioneTipoChiamata.AddItem(ItemImageControl)
            ImageComboBoxSelezioneTipoChiamata.SelectedIndex = 0
            ImageComboBoxSelezioneTipoChiamata.Enabled = False
        End If

        'Controllo se ho trovato il tipo di chiamata da selezionare e la seleziono
        If SwDatabaseVuoto = False Then
            'Seleziono il primo record per evitare problemi
            If ImageComboBoxSelezioneTipoChiamata.Items.Count > 0 Then ImageComboBoxSelezioneTipoChiamata.SelectedIndex = 0
            'Segnalo l'errore se è stata richiesta la selezione di un tipo di ticket che non esiste
            If SIDTipoChiamataDaSelezionare <> GUID_NULLO Then
                ' When called from the organization-change handler the request is GUID_NULLO, so a
                ' change of organization selects the first type without this message.
                MsgBox(My.Resources.Il_tipo_di_ticket_selezionato_non_è_presente_nel_database_di_LanleRix, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

        Return SwDatabaseVuoto
    End Function

    ''' <summary>
    ''' The only way to make ShowDialogConDati return True and copy values back. Close ends the
    ''' modal ShowDialog call.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ValoreRitorno_internal = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' An explicit cancel sets the result to False, so the caller's ByRef arguments are left
    ''' untouched.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno_internal = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on every change of this radio: when it becomes checked, and when it is cleared by
    ''' choosing RadioButtonGiorniSelezionati. Both cases tick all seven day boxes; it never unticks
    ''' any.
    ''' </summary>
    Private Sub RadioButtonTuttiIGiorni_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonTuttiIGiorni.CheckedChanged
        CheckBoxSwLun.Checked = True
        CheckBoxSwMar.Checked = True
        CheckBoxSwMer.Checked = True
        CheckBoxSwGio.Checked = True
        CheckBoxSwVen.Checked = True
        CheckBoxSwSab.Checked = True
        CheckBoxSwDom.Checked = True
    End Sub

    ''' <summary>
    ''' Keeps the no-repeat warning in step with the interval: visible when the value is 0, whether
    ''' or not the schedule controls are enabled.
    ''' </summary>
    Private Sub UpDownRipetiOgniMinuti_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownRipetiOgniMinuti.ValueChanged
        If UpDownRipetiOgniMinuti.Value = 0 Then
            LabelAvvisoMancataRipetizione.Visible = True
        Else
            LabelAvvisoMancataRipetizione.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Reads the SID from the selected item's tag. No selection (Nothing) or a tag that is not a
    ''' Guid throws and gives GUID_NULLO, which is what callers get for an empty combo.
    ''' </summary>
    Public ReadOnly Property SIDOrganizzazioneSelezionato() As Guid
        Get
            'Restituisce la chiave dell'organizzazione selezionata
            Try
                Return CType(ImageComboBoxSelezioneOrganizzazione.SelectedItem.Tag, Guid)
            Catch ex As Exception
                Return GUID_NULLO
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Same tag-based read as the organization property, so an empty combo or a placeholder gives
    ''' GUID_NULLO.
    ''' </summary>
    Public ReadOnly Property SIDTipoChiamataSelezionato() As Guid
        Get
            'Restituisce la chiave del tipo di chiamata selezionato
            Try
                Return CType(ImageComboBoxSelezioneTipoChiamata.SelectedItem.Tag, Guid)
            Catch ex As Exception
                Return GUID_NULLO
            End Try
        End Get
    End Property

    Private Sub ImageComboBoxSelezioneOrganizzazione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxSelezioneOrganizzazione.Load
        'Non faccio niente
    End Sub

    ''' <summary>
    ''' After loading, a new organization changes everything that depends on it. Ticket types are
    ''' reloaded with the first selected, and the object and contact controls get the new SID. The
    ''' support-group and supplier controls are reloaded with GUID_SISTEMA in place of the caller's
    ''' earlier selections.
    ''' </summary>
    Private Sub ImageComboBoxSelezioneOrganizzazione_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxSelezioneOrganizzazione.SelectedIndexChanged
        'Per prima cosa controllo se sono nel processo di caricamento della finestra
        'in tal caso non eseguo il resto della sub
        If SwFinestraInCaricamento_internal = True Then Exit Sub

        'Ora inizio il processo di caricamento
        'Aggiorno il contenuto delle combobox dei tipi di chiamata
        CaricaImageComboBoxSelezioneTipoChiamata(GUID_NULLO)
        'Aggiorno il contenuto delle combobox degli oggetti
        ControlloSelezioneOggettoTicket.CaricaDatiSIDOrganizzazioneModificato(SIDOrganizzazioneSelezionato)
        'Aggiorno il contenuto delle combobox dei contatti
        ControlloSelezioneContattoTicket.CaricaDatiSIDOrganizzazioneModificato(SIDOrganizzazioneSelezionato)
        'Aggiorno il contenuto delle combobox dei gruppi di supporto
        ControlloSelezioneGruppoSupporto.CaricaDati(TipoConfigurazioneControllo.ENABLED, True, False, NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazioneSelezionato, GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA)
        ControlloSelezioneGruppoSupporto.Renderizza()
        'Aggiorno il contenuto delle combobox dei fornitori e dei contratti
        ControlloSelezioneFornitoreEContratto.CaricaDati(TipoConfigurazioneControllo.ENABLED, True, False, NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazioneSelezionato, GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA)
        ControlloSelezioneFornitoreEContratto.Renderizza()
    End Sub

    Private Sub ImageComboBoxSelezioneTipoChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxSelezioneTipoChiamata.Load
        'Non faccio niente
    End Sub

    ''' <summary>
    ''' A new ticket type is passed to the problem-type control together with the current
    ''' organization, and the control is then redrawn.
    ''' </summary>
    Private Sub ImageComboBoxSelezioneTipoChiamata_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxSelezioneTipoChiamata.SelectedIndexChanged
        'Per prima cosa controllo se sono nel processo di caricamento della finestra
        'in tal caso non eseguo il resto della sub
        If SwFinestraInCaricamento_internal = True Then Exit Sub

        'Ora inizio il processo di caricamento
        'Aggiorno il controllo di selezione del tipo di problema
        ControlloSelezioneTipoProblema.CambiaSIDTipoChiamata(SIDOrganizzazioneSelezionato, SIDTipoChiamataSelezionato)
        ControlloSelezioneTipoProblema.Renderizza()
    End Sub

    Private Sub TextBoxTitoloProblema_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTitoloProblema.TextChanged
        SwValoriModificati_internal = True
    End Sub

    Private Sub TextBoxDescrizioneProblema_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDescrizioneProblema.TextChanged
        SwValoriModificati_internal = True
    End Sub

    ''' <summary>
    ''' Toggling a default checkbox re-runs the enable rules, so its selection control is enabled or
    ''' disabled to match.
    ''' </summary>
    Private Sub CheckBoxAssegnaAGruppoSupportoPredefinito_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxAssegnaAGruppoSupportoPredefinito.CheckedChanged
        SwValoriModificati_internal = True
        AggiornaVisualizzazioneControlli()
    End Sub

    Private Sub CheckBoxAssegnaAFornitoreEContrattoPredefiniti_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxAssegnaAFornitoreEContrattoPredefiniti.CheckedChanged
        SwValoriModificati_internal = True
        AggiornaVisualizzazioneControlli()
    End Sub

    Private Sub ControlloSelezioneTipoProblema_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloSelezioneTipoProblema.Load
        'Non faccio niente
    End Sub

    ''' <summary>
    ''' Whenever the problem-type control reports a change, the object list is reloaded for the
    ''' three problem-type SIDs now selected. Unlike the combo handlers, this one does not check the
    ''' loading flag.
    ''' </summary>
    Private Sub ControlloSelezioneTipoProblema_ValoriModificati() Handles ControlloSelezioneTipoProblema.ValoriModificati
        'Il tipo di problema è stato modificato, devo aggiornare l'elenco degli oggetti
        ControlloSelezioneOggettoTicket.CaricaDatiTipoProblemaModificato(ControlloSelezioneTipoProblema.SIDTipoProblema1Selezionato, ControlloSelezioneTipoProblema.SIDTipoProblema2Selezionato, ControlloSelezioneTipoProblema.SIDTipoProblema3Selezionato)
    End Sub
End Class
