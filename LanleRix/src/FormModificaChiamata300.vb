' Runs a modal dialog for viewing and editing one call, identified by organisation, year and
' number, through the embedded control OggettoModificaChiamata. ShowDialogConDati stores the
' connection settings and the call key in fields, loads the control, and shows the form. Every
' handler then reads those same fields. Back and Forward move the selection in the caller's grid
' and reload the control from that row's Tag, and the genealogy event also replaces the key. OK
' and Apply write through SP, and if the call returns error number 1001 they retry with a shorter
' procedure. The OggettoModificato flag is raised by the control's ValoriDaModificare event and
' decides when navigation and closing ask to discard changes; it is also the dialog's return
' value.
Imports System.IO
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Imports System.ComponentModel


Public Class FormModificaChiamata300

    'DataBase, Server e timeout
    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Int16
    Private VersioneDataBase As Version
    'SID organizzazione
    Private SIDOrganizzazione As Guid
    'Anno e numero chiamata
    Private AnnoRiferimento As Int32
    Private NumeroChiamata As Int64
    ''' <summary>
    ''' The caller's grid, whose selected row is treated as the current call. Each row's Tag must
    ''' hold a PuntatoreOggettoTicket, because navigation reads the organisation, year and number
    ''' from it. The selected index is also passed to the list window whenever a row is refreshed.
    ''' </summary>
    Private GrigliaChiamate As DataGridView
    ''' <summary>
    ''' Nothing when the dialog is opened without a list window. In that case the navigation buttons
    ''' are hidden and every LeggiRigaTabellaChiamate refresh is skipped.
    ''' </summary>
    Private FinestraElencoChiamate300 As FormElencoChiamateEreditato300
    ''' <summary>
    ''' Not used by the form itself, only passed through to CaricaDati on each load.
    ''' </summary>
    Private ProgressBarCaricamentoDati As ProgressBar

#Region " Procedure Form "
    ''' <summary>
    ''' Callers must use this instead of ShowDialog, because it fills the fields every handler
    ''' depends on and loads the data before the form appears. The result is the control's flag read
    ''' after the dialog has closed. It is False after a successful OK, because the flag is cleared
    ''' before Me.Close. It is True when the user closed with pending edits and answered Yes to the
    ''' discard prompt.
    ''' </summary>
    Public Function ShowDialogConDati(Server As String,
                                      DataBase As String,
                                      ConnTimeOut As Int16,
                                      VersioneDB As Version,
                                      Organizzazione As Guid,
                                      Anno As Int32,
                                      Numero As Int64,
                                      ByRef Griglia As DataGridView,
                                      ByRef FinestraElenco As FormElencoChiamateEreditato300,
                                      ByRef ProgressBarMDI As ProgressBar) As Boolean

        ' These fields start from the arguments, but navigation and the genealogy event can
        ' overwrite the key later. Saves, prints, XML export and mail always use the current
        ' values, not the ones first passed in.
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = VersioneDB
        SIDOrganizzazione = Organizzazione
        AnnoRiferimento = Anno
        NumeroChiamata = Numero
        GrigliaChiamate = Griglia
        FinestraElencoChiamate300 = FinestraElenco
        ProgressBarCaricamentoDati = ProgressBarMDI

        ' Navigation needs the list window's grid to step through calls, so without a list window
        ' only the current call can be edited.
        If FinestraElencoChiamate300 Is Nothing Then
            ButtonAvanti.Visible = False
            ButtonIndietro.Visible = False
        End If

        ' The control is loaded before ShowDialog. The form's Load event therefore fires after the
        ' data is in place, which is where the modified flag gets reset.
        OggettoModificaChiamata.CaricaDati(NomeServer,
                                            NomeDataBase,
                                            ConnectionTimeOut,
                                            SIDOrganizzazione,
                                            AnnoRiferimento,
                                            NumeroChiamata,
                                            ProgressBarCaricamentoDati)

        ' Blocks until the form closes. Any Closing prompt, and any save done by OK, happen before
        ' the flag is read on the next line.
        Me.ShowDialog()
        Return OggettoModificaChiamata.OggettoModificato

    End Function

    ''' <summary>
    ''' Load runs inside ShowDialog, after CaricaDati has already filled the control.
    ''' </summary>
    Private Sub FormModificaChiamata_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        ' Tab order is assigned by a running counter, so the order in which the statements appear
        ' is the tab order. The control gets 0, ButtonHelp 1, ButtonSalva 2, and so on up to
        ' ButtonApplica at 11. Moving or inserting a line shifts every control after it.
        Dim I = 0

        OggettoModificaChiamata.TabIndex = I
        I += 1
        ButtonHelp.TabIndex = I
        I += 1
        ButtonSalva.TabIndex = I
        I += 1
        ButtonSalvaEInvia.TabIndex = I
        I += 1
        ButtonStampaChiamata.TabIndex = I
        I += 1
        ButtonLogModifiche.TabIndex = I
        I += 1
        ButtonLogSospensioni.TabIndex = I
        I += 1
        ButtonIndietro.TabIndex = I
        I += 1
        ButtonAvanti.TabIndex = I
        I += 1
        ButtonOK.TabIndex = I
        I += 1
        ButtonAnnulla.TabIndex = I
        I += 1
        ButtonApplica.TabIndex = I

        ' Filling the control can raise ValoriDaModificare, which sets the flag to True. Clearing
        ' it here ensures a freshly opened call does not trigger the discard prompt or report a
        ' modification.
        OggettoModificaChiamata.OggettoModificato = False

    End Sub

    ''' <summary>
    ''' Only the form caption and the OK, Annulla and Applica texts come from localized resources
    ''' here; the other buttons keep the texts they already have.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Text = My.Resources.Proprietà_chiamata
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
        ButtonApplica.Text = My.Resources.Applica

    End Sub
#End Region

#Region " Buttons Click "
    ''' <summary>
    ''' Moves to the previous grid row. Nothing happens on the first row (index 0), and the code
    ''' expects the grid to have a selected row. For example, with row 3 selected and no pending
    ''' edits, row 2 becomes selected and its call is loaded.
    ''' </summary>
    Private Sub ButtonIndietro_Click(sender As Object, e As EventArgs) Handles ButtonIndietro.Click

        Dim ClickOkTicketSuccessivo As Boolean

        ' This check must come before SelectedRows(0).Index - 1 is used, otherwise index 0 would
        ' try to select row -1.
        If GrigliaChiamate.SelectedRows(0).Index > 0 Then
            'Se il flag "OggettoModificato" è true allora visualizzo l'MsgBox di
            'warning
            If OggettoModificaChiamata.OggettoModificato Then
                'Visualizzo il MsgBox
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire,
                              MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                             My.Resources.Attenzione) = MsgBoxResult.Yes Then

                    ' On Yes, the pending edits are dropped: the flag and Applica are reset before
                    ' the new call is loaded, so the next call starts clean. On No, nothing
                    ' changes and the edits stay in the control.
                    ClickOkTicketSuccessivo = True
                    OggettoModificaChiamata.OggettoModificato = False
                    ButtonApplica.Enabled = False
                Else
                    ClickOkTicketSuccessivo = False
                End If
            Else
                ClickOkTicketSuccessivo = True
            End If

            If ClickOkTicketSuccessivo Then
                ' Selecting the adjacent row changes which row SelectedRows reports. The key is
                ' then read from that row's Tag rather than worked out from the index.
                GrigliaChiamate.Rows(GrigliaChiamate.SelectedRows(0).Index - 1).Selected() = True
                Dim TagSelezionato As PuntatoreOggettoTicket = GrigliaChiamate.Rows(GrigliaChiamate.SelectedRows(0).Index).Tag
                SIDOrganizzazione = TagSelezionato.SIDOrganizzazione
                AnnoRiferimento = TagSelezionato.AnnoRiferimento
                NumeroChiamata = TagSelezionato.NumeroChiamata
                ' The same loading path as ShowDialogConDati, with the new key. RefreshChiamata is
                ' then called on the control after loading.
                OggettoModificaChiamata.CaricaDati(NomeServer,
                                                    NomeDataBase,
                                                    ConnectionTimeOut,
                                                    SIDOrganizzazione,
                                                    AnnoRiferimento,
                                                    NumeroChiamata,
                                                    ProgressBarCaricamentoDati)

                OggettoModificaChiamata.RefreshChiamata()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Mirror of ButtonIndietro_Click in the other direction. The last row (index Rows.Count - 1)
    ''' is the limit, so with 10 rows a click on row 9 does nothing, while a click on row 4 loads
    ''' row 5.
    ''' </summary>
    Private Sub ButtonAvanti_Click(sender As Object, e As EventArgs) Handles ButtonAvanti.Click

        Dim ClickOkTicketSuccessivo As Boolean

        If GrigliaChiamate.SelectedRows(0).Index < (GrigliaChiamate.Rows.Count - 1) Then
            'Se il flag "OggettoModificato" è true allora visualizzo l'MsgBox di
            'warning
            If OggettoModificaChiamata.OggettoModificato Then
                'Visualizzo il MsgBox
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire,
                              MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                             My.Resources.Attenzione) = MsgBoxResult.Yes Then

                    ClickOkTicketSuccessivo = True
                    OggettoModificaChiamata.OggettoModificato = False
                    ButtonApplica.Enabled = False
                Else
                    ClickOkTicketSuccessivo = False
                End If
            Else
                ClickOkTicketSuccessivo = True
            End If

            If ClickOkTicketSuccessivo Then
                GrigliaChiamate.Rows(GrigliaChiamate.SelectedRows(0).Index + 1).Selected() = True
                Dim TagSelezionato As PuntatoreOggettoTicket = GrigliaChiamate.Rows(GrigliaChiamate.SelectedRows(0).Index).Tag
                SIDOrganizzazione = TagSelezionato.SIDOrganizzazione
                AnnoRiferimento = TagSelezionato.AnnoRiferimento
                NumeroChiamata = TagSelezionato.NumeroChiamata
                OggettoModificaChiamata.CaricaDati(NomeServer,
                                                    NomeDataBase,
                                                    ConnectionTimeOut,
                                                    SIDOrganizzazione,
                                                    AnnoRiferimento,
                                                    NumeroChiamata,
                                                    ProgressBarCaricamentoDati)

                OggettoModificaChiamata.RefreshChiamata()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes the control's values and closes the form on success. On failure the form stays open
    ''' and the flag stays set, so closing afterwards still asks before discarding.
    ''' </summary>
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click

        'Scrivo i dati su DB
        Dim SPChiamataModificaCreaPerDataBase As New SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        ' The object type is always OGGETTO_HARDWARE. Model, first-level group and state,
        ' escalation group and state, and the support technician are sent as GUID_NULLO, and
        ' contact address, contract info and operator are sent as empty strings. The
        ' take-in-charge date and value are sent as DATA_DUMMY and 0. Only the fields read from
        ' OggettoModificaChiamata come from the user's edits.
        SPChiamataModificaCreaPerDataBase.SPChiamataCreaOModifica(NomeServer,
                                                         NomeDataBase,
                                                         False,
                                                         SIDOrganizzazione,
                                                         AnnoRiferimento,
                                                         NumeroChiamata,
                                                         TipoOggettoChiamata.OGGETTO_HARDWARE,
                                                         OggettoModificaChiamata.SIDHardware,
                                                         GUID_NULLO, 'SIDModello
                                                         OggettoModificaChiamata.NomeContatto,
                                                         OggettoModificaChiamata.TelefonoContatto,
                                                         OggettoModificaChiamata.EMailContatto,
                                                         "", 'IndirizzoContatto
                                                         "", 'InfoContratto
                                                         OggettoModificaChiamata.SIDGuasto,
                                                         GUID_NULLO, 'SIDGruppoPrimoLivello
                                                         GUID_NULLO, 'SIDStatoPrimoLivello
                                                         OggettoModificaChiamata.NoteGuasto,
                                                         OggettoModificaChiamata.SIDContratto,
                                                         OggettoModificaChiamata.SIDCopertura,
                                                         OggettoModificaChiamata.SIDPriorità,
                                                         GUID_NULLO, 'SIDGruppoEscalation
                                                         GUID_NULLO, 'SIDStatoEscalation
                                                         OggettoModificaChiamata.SIDGruppoSupporto,
                                                         GUID_NULLO, 'SIDTecnicoSupporto
                                                         "", 'OperatoreSpecifico
                                                         DATA_DUMMY, 'Data di presa in carico
                                                         0, 'Valore presa in carico
                                                         OggettoModificaChiamata.SIDFlag1,
                                                         OggettoModificaChiamata.NoteFlag1,
                                                         OggettoModificaChiamata.SIDFlag2,
                                                         OggettoModificaChiamata.NoteFlag2,
                                                         OggettoModificaChiamata.SIDFlag3,
                                                         OggettoModificaChiamata.NoteFlag3,
                                                         Nothing,
                                                         Nothing)

        ' The flag must be cleared before Me.Close. Otherwise the Closing handler would see
        ' pending edits and ask the user to discard changes that were just saved.
        If Not SPChiamataModificaCreaPerDataBase.ErroreProcedura Then
            'La procedura è andata a buon fine.
            OggettoModificaChiamata.OggettoModificato = False
            ' Re-reads the saved call into the list window's row at the current selected index, so
            ' the list shows the new values.
            If FinestraElencoChiamate300 IsNot Nothing Then FinestraElencoChiamate300.LeggiRigaTabellaChiamate(GrigliaChiamate.SelectedRows(0).Index, AnnoRiferimento, NumeroChiamata)
            Me.Close()
        Else
            ' Only error number 1001 triggers the retry with SPChiamataModificaPropria. That call
            ' passes just the key, the contact fields, the fault and the three flags; hardware,
            ' contract, coverage, priority and support group are not sent. Any other number shows
            ' DescrizioneErrore directly.
            If SPChiamataModificaCreaPerDataBase.NumeroErroreProcedura = 1001 Then
                'Script non allineato: provo a lanciare quella vecchio
                'In questo caso il campo IndirizzoContatto viene ignorato
                'e quindi non gestito.

                SPChiamataModificaCreaPerDataBase.SPChiamataModificaPropria(NomeServer,
                                                                 NomeDataBase,
                                                                 False,
                                                                 SIDOrganizzazione,
                                                                 AnnoRiferimento,
                                                                 NumeroChiamata,
                                                                 OggettoModificaChiamata.NomeContatto,
                                                                 OggettoModificaChiamata.TelefonoContatto,
                                                                 OggettoModificaChiamata.EMailContatto,
                                                                 OggettoModificaChiamata.SIDGuasto,
                                                                 OggettoModificaChiamata.NoteGuasto,
                                                                 OggettoModificaChiamata.SIDFlag1,
                                                                 OggettoModificaChiamata.NoteFlag1,
                                                                 OggettoModificaChiamata.SIDFlag2,
                                                                 OggettoModificaChiamata.NoteFlag2,
                                                                 OggettoModificaChiamata.SIDFlag3,
                                                                 OggettoModificaChiamata.NoteFlag3)

                ' The same SP instance is reused, so ErroreProcedura and DescrizioneErrore now
                ' describe the retry, not the first attempt.
                If Not SPChiamataModificaCreaPerDataBase.ErroreProcedura Then
                    'La procedura è andata a buon fine.
                    OggettoModificaChiamata.OggettoModificato = False
                    If FinestraElencoChiamate300 IsNot Nothing Then FinestraElencoChiamate300.LeggiRigaTabellaChiamate(GrigliaChiamate.SelectedRows(0).Index, AnnoRiferimento, NumeroChiamata)
                    Me.Close()
                Else
                    'Script non allineato: abbandono per errore
                    MsgBox(SPChiamataModificaCreaPerDataBase.DescrizioneErrore,
                               MsgBoxStyle.Critical,
                               My.Resources.Attenzione)
                End If
            Else
                'Errore effettivo
                MsgBox(SPChiamataModificaCreaPerDataBase.DescrizioneErrore,
                           MsgBoxStyle.Critical,
                           My.Resources.Attenzione)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Organisation, year and number are taken over from the control. Inside this handler the
    ''' parameter named SIDOrganizzazione hides the field of the same name, so the field is reached
    ''' through Me. The Short and Integer parameters widen into the Int32 and Int64 fields without
    ''' loss.
    ''' </summary>
    Private Sub OggettoModificaChiamata_SpostamentoSuAltraChiamataDaGenealogiaChiamate(SIDOrganizzazione As Guid, NuovoAnnoRiferimento As Short, NuovoNumeroChiamata As Integer) Handles OggettoModificaChiamata.SpostamentoSuAltraChiamataDaGenealogiaChiamate

        ' Only the form's key fields change here; no CaricaDati call is made. From now on, saves,
        ' printing via the control, XML export and mail all target the new call.
        Me.SIDOrganizzazione = SIDOrganizzazione
        NumeroChiamata = NuovoNumeroChiamata
        AnnoRiferimento = NuovoAnnoRiferimento

    End Sub

    ''' <summary>
    ''' Raised by the control when the user edits a value. This is the only place in the form that
    ''' sets the flag to True and enables Applica, which in turn makes navigation and closing ask
    ''' for confirmation.
    ''' </summary>
    Private Sub OggettoModificaChiamata_ValoriDaModificare() Handles OggettoModificaChiamata.ValoriDaModificare

        OggettoModificaChiamata.OggettoModificato = True
        ButtonApplica.Enabled = True

    End Sub

    ''' <summary>
    ''' The same write and error-1001 fallback as ButtonOK_Click, but the form stays open, so the
    ''' flag and Applica are reset instead of calling Close.
    ''' </summary>
    Private Sub ButtonApplica_Click(sender As Object, e As EventArgs) Handles ButtonApplica.Click

        'Scrivo i dati su DB
        Dim SPChiamataModificaCreaPerDataBase As New SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        SPChiamataModificaCreaPerDataBase.SPChiamataCreaOModifica(NomeServer,
                                                         NomeDataBase,
                                                         False,
                                                         SIDOrganizzazione,
                                                         AnnoRiferimento,
                                                         NumeroChiamata,
                                                         TipoOggettoChiamata.OGGETTO_HARDWARE,
                                                         OggettoModificaChiamata.SIDHardware,
                                                         GUID_NULLO, 'SIDModello
                                                         OggettoModificaChiamata.NomeContatto,
                                                         OggettoModificaChiamata.TelefonoContatto,
                                                         OggettoModificaChiamata.EMailContatto,
                                                         "", 'IndirizzoContatto
                                                         "", 'InfoContratto
                                                         OggettoModificaChiamata.SIDGuasto,
                                                         GUID_NULLO, 'SIDGruppoPrimoLivello
                                                         GUID_NULLO, 'SIDStatoPrimoLivello
                                                         OggettoModificaChiamata.NoteGuasto,
                                                         OggettoModificaChiamata.SIDContratto,
                                                         OggettoModificaChiamata.SIDCopertura,
                                                         OggettoModificaChiamata.SIDPriorità,
                                                         GUID_NULLO, 'SIDGruppoEscalation
                                                         GUID_NULLO, 'SIDStatoEscalation
                                                         OggettoModificaChiamata.SIDGruppoSupporto,
                                                         GUID_NULLO, 'SIDTecnicoSupporto
                                                         "", 'OperatoreSpecifico
                                                         DATA_DUMMY, 'Data di presa in carico
                                                         0, 'Valore presa in carico
                                                         OggettoModificaChiamata.SIDFlag1,
                                                         OggettoModificaChiamata.NoteFlag1,
                                                         OggettoModificaChiamata.SIDFlag2,
                                                         OggettoModificaChiamata.NoteFlag2,
                                                         OggettoModificaChiamata.SIDFlag3,
                                                         OggettoModificaChiamata.NoteFlag3,
                                                         Nothing,
                                                         Nothing)

        ' After a successful primary write, the control is refreshed from the database first, and
        ' only then are the flag and button reset. If the refresh raised ValoriDaModificare, the
        ' flag would still end up False.
        If Not SPChiamataModificaCreaPerDataBase.ErroreProcedura Then
            'La procedura è andata a buon fine.
            'Aggiorno i dati
            OggettoModificaChiamata.RefreshChiamata()
            OggettoModificaChiamata.OggettoModificato = False
            ButtonApplica.Enabled = False
            If FinestraElencoChiamate300 IsNot Nothing Then FinestraElencoChiamate300.LeggiRigaTabellaChiamate(GrigliaChiamate.SelectedRows(0).Index, AnnoRiferimento, NumeroChiamata)
        Else
            ' The retry with SPChiamataModificaPropria follows the same rules as in
            ' ButtonOK_Click. On success it resets the flag and Applica and updates the list row.
            If SPChiamataModificaCreaPerDataBase.NumeroErroreProcedura = 1001 Then
                'Script non allineato: provo a lanciare quella vecchio
                'In questo caso il campo IndirizzoContatto viene ignorato
                'e quindi non gestito.

                SPChiamataModificaCreaPerDataBase.SPChiamataModificaPropria(NomeServer,
                                                                 NomeDataBase,
                                                                 False,
                                                                 SIDOrganizzazione,
                                                                 AnnoRiferimento,
                                                                 NumeroChiamata,
                                                                 OggettoModificaChiamata.NomeContatto,
                                                                 OggettoModificaChiamata.TelefonoContatto,
                                                                 OggettoModificaChiamata.EMailContatto,
                                                                 OggettoModificaChiamata.SIDGuasto,
                                                                 OggettoModificaChiamata.NoteGuasto,
                                                                 OggettoModificaChiamata.SIDFlag1,
                                                                 OggettoModificaChiamata.NoteFlag1,
                                                                 OggettoModificaChiamata.SIDFlag2,
                                                                 OggettoModificaChiamata.NoteFlag2,
                                                                 OggettoModificaChiamata.SIDFlag3,
                                                                 OggettoModificaChiamata.NoteFlag3)

                If Not SPChiamataModificaCreaPerDataBase.ErroreProcedura Then
                    'La procedura è andata a buon fine.
                    OggettoModificaChiamata.OggettoModificato = False
                    ButtonApplica.Enabled = False
                    If FinestraElencoChiamate300 IsNot Nothing Then FinestraElencoChiamate300.LeggiRigaTabellaChiamate(GrigliaChiamate.SelectedRows(0).Index, AnnoRiferimento, NumeroChiamata)
                Else
                    'Script non allineato: abbandono per errore
                    MsgBox(SPChiamataModificaCreaPerDataBase.DescrizioneErrore,
                               MsgBoxStyle.Critical,
                               My.Resources.Attenzione)
                End If
            Else
                'Errore effettivo
                MsgBox(SPChiamataModificaCreaPerDataBase.DescrizioneErrore,
                           MsgBoxStyle.Critical,
                           My.Resources.Attenzione)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Handles the Closing event with CancelEventArgs. Setting e.Cancel to True keeps the dialog
    ''' open. The prompt appears only while the flag is True, so after OK or Apply has saved, the
    ''' form closes silently.
    ''' </summary>
    Private Sub FormModificaChiamata_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        'Se il flag "OggettoModificato" è a true allora segnalo con un MsgBox che
        'se prosegue perde i dati appena inseriti
        If OggettoModificaChiamata.OggettoModificato Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire,
                          MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                          My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    ''' <summary>
    ''' Raised by the control when it has already written changes itself. Only the list row is
    ''' refreshed; the modified flag is left as it is.
    ''' </summary>
    Private Sub OggettoModificaChiamata_ValoriGiàModificati() Handles OggettoModificaChiamata.ValoriGiàModificati
        'Aggiorno la riga della chiamata nell'elenco
        If FinestraElencoChiamate300 IsNot Nothing Then FinestraElencoChiamate300.LeggiRigaTabellaChiamate(GrigliaChiamate.SelectedRows(0).Index, AnnoRiferimento, NumeroChiamata)
    End Sub

    ''' <summary>
    ''' Opens the help desk topic from Help35's help file, with this form as the owner window.
    ''' </summary>
    Private Sub ButtonHelp_Click(sender As Object, e As EventArgs) Handles ButtonHelp.Click
        Dim objHelp As New Help35
        Dim objModuliComuni As New ModuliComuni.ModuliComuni(30)
        objModuliComuni.ShowHelp(Me, objHelp.HelpFile, HelpNavigator.Topic, objHelp.TPHelpDesk)
    End Sub

    ''' <summary>
    ''' Printing is done entirely by the control, using whatever call it currently has loaded.
    ''' </summary>
    Private Sub ButtonStampaChiamata_Click(sender As Object, e As EventArgs) Handles ButtonStampaChiamata.Click
        OggettoModificaChiamata.StampaChiamata()
    End Sub

    ''' <summary>
    ''' Only the key is passed to SalvaOggettoChiamataXML250, so the export does not receive any
    ''' on-screen edits that have not yet been applied through OK or Apply.
    ''' </summary>
    Private Sub ButtonSalva_Click(sender As Object, e As EventArgs) Handles ButtonSalva.Click
        'salvo la chiamata corrente
        Dim objModuliComuni = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        objModuliComuni.SalvaOggettoChiamataXML250(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata)
    End Sub

    ''' <summary>
    ''' Builds an XML attachment for the current call and opens a new mail in Outlook through
    ''' late-bound COM automation, shown for the user to complete rather than sent.
    ''' </summary>
    Private Sub ButtonSalvaEInvia_Click(sender As Object, e As EventArgs) Handles ButtonSalvaEInvia.Click
        Dim objModuliComuni = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        Dim strNomeFileDaAllegare As String = ""
        Dim strOggetto As String = ""
        Dim objOutLook, objOutlookMsg
        ' When IsAdministrator returns True, the user gets a warning and the method returns before
        ' any file is created.
        If objModuliComuni.IsAdministrator() Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi,
                       MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation,
                       My.Resources.Attenzione)
            Return
        End If
        ' The subject suffix is the Ticket resource followed by number-year. For example, number
        ' 42 and year 7 give "<Ticket> 42-7". The same text is passed to the XML export and reused
        ' in the mail subject.
        strOggetto = My.Resources.Ticket & " " & NumeroChiamata & "-" & AnnoRiferimento
        ' This export runs outside the Try block, so an exception here is not turned into the mail
        ' error message below.
        strNomeFileDaAllegare = objModuliComuni.SalvaOggettoChiamataXMLPerAllegatoMail250(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, strOggetto)

        ' Every Outlook call is late-bound through CreateObject, so any failure shows up as an
        ' exception at run time. Each failure is reported together with ex.Message, and nothing is
        ' retried.
        Try
            'Creo l'oggetto Outlook
            objOutLook = CreateObject("Outlook.application")
            'Determino la versione di Outlook
            Dim intVersioneOutlook As Int16 = Val(objOutLook.GetNameSpace("MAPI").Application.Version)
            'Creo il nuovo messaggio
            objOutlookMsg = objOutLook.createitem(0)

            'Carico i dati nel messaggio

            'Oggetto
            objOutlookMsg.Subject = My.Resources.Invio_chiamata & ": " & strOggetto
            'Allego il file generato
            objOutlookMsg.Attachments.Add(strNomeFileDaAllegare, 1)
            'Lo visualizzo a schermo
            objOutlookMsg.Display()

        Catch ex As Exception
            ' After this message the XML file produced above has still been created; it is only
            ' the mail that was not opened.
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message,
                       MsgBoxStyle.Critical,
                       My.Resources.Attenzione)
        End Try


    End Sub

    Private Sub OggettoModificaChiamata_Load(sender As Object, e As EventArgs) Handles OggettoModificaChiamata.Load

    End Sub

    ''' <summary>
    ''' The change history is shown by the control itself, for the call it currently holds.
    ''' </summary>
    Private Sub ButtonLogModifiche_Click(sender As Object, e As EventArgs) Handles ButtonLogModifiche.Click
        'Apro l'elenco delle modifiche effettuate sulla chiamata
        OggettoModificaChiamata.MostraElencoModifiche()
    End Sub

    ''' <summary>
    ''' Like ButtonLogModifiche_Click, but for the call's suspension history, also shown by the
    ''' control.
    ''' </summary>
    Private Sub ButtonLogSospensioni_Click(sender As Object, e As EventArgs) Handles ButtonLogSospensioni.Click
        'Apro l'elenco delle sospensioni effettuate sulla chiamata
        OggettoModificaChiamata.MostraElencoSospensioni()
    End Sub
#End Region



End Class
