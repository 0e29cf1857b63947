' Runs one bulk ticket operation over a sorted list of ticket pointers and shows the outcome of
' each step in a two-column log grid. A caller passes the server, database, operation kind and
' ticket list to ShowDialogConDati. The Shown handler then picks one Esegui routine by operation
' kind. That routine usually asks for extra input through other dialogs, walks the list in key
' order calling LogiXSP_internal for each ticket, and appends log rows through
' AggiungiRigaTabellaMessaggi. Most routines first make sure each ticket is assigned to the
' current login, using the SQL check functions at the end, which query StoricoChiamate directly.
' SwElaborazioneInCorso_internal and SwRichiestaStopElaborazione_internal are shared between the
' running loop and FormClosing, and the Application.DoEvents call in every pass is what lets a
' close request reach the loop.
Imports System.Data.SqlClient

Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.Registry

''' <summary>
''' The same form instance can be shown more than once: InizializzaFinestra does its work only on
''' the first call, while the operation kind, the ticket list and the stop flag are set again on
''' every ShowDialogConDati call.
''' </summary>
Public Class FormTicketElaborazioneMultiplaLog350
    ''' <summary>
    ''' Set once by InizializzaFinestra, so showing the same instance again keeps the first server,
    ''' database, timeout and helper objects instead of creating new ones.
    ''' </summary>
    Private SwFinestraInizializzata_internal As Boolean = False
    ''' <summary>
    ''' True only while an Esegui routine is inside its loop; FormClosing reads it to choose between
    ''' asking for confirmation and closing at once. Each routine sets it before the progress bar
    ''' appears and clears it just before its final message box.
    ''' </summary>
    Private SwElaborazioneInCorso_internal As Boolean = False
    ''' <summary>
    ''' Raised only by FormClosing, cleared before each showing, and read at the start of each loop pass.
    ''' </summary>
    Private SwRichiestaStopElaborazione_internal As Boolean = False

    ''' <summary>
    ''' Server and database names kept from the first initialisation; every LogiXSP_internal call
    ''' and every SQL check in this form passes them, so all steps of one run address the same
    ''' database.
    ''' </summary>
    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""
    ''' <summary>
    ''' Timeout given to the SP constructor and forwarded unchanged to the assignee, solution-type
    ''' and suspension-type selection dialogs.
    ''' </summary>
    Private ConnectionTimeOut_internal As Int16
    ''' <summary>
    ''' Tickets to process, stored by reference from ShowDialogConDati and never modified here.
    ''' Being a SortedList, it is enumerated in ascending key order, and the Values(0) read by the
    ''' selection dialogs is the ticket with the smallest key.
    ''' </summary>
    Private ListaOggettiTicket_internal As SortedList(Of String, PuntatoreOggettoTicket)
    ''' <summary>
    ''' Operation kind the Shown handler dispatches on; ShowDialogConDati overwrites it on every
    ''' call, so this default matters only if the form is shown some other way.
    ''' </summary>
    Private TipoElaborazioneMultiplaTicket_internal As TipoLogElaborazioneMultiplaTicket = TipoLogElaborazioneMultiplaTicket.LOG_PRESA_IN_CARICO
    Private TestoWorkinfo_internal As String = ""
    Private SwPublic_internal As Boolean = False

    ''' <summary>
    ''' Columns rebuilt by AggiungiTestataTabellaMessaggi on every run; rows find their cells
    ''' through the Name values ColonnaOggetto and ColonnaMessaggio, not through these fields.
    ''' </summary>
    Private ColonnaDescrizioneOggetto_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneOperazione_internal As DataGridViewImageAndTextColumn
    ''' <summary>
    ''' Created once in InizializzaFinestra with the connection timeout. Every per-ticket action
    ''' goes through it, and the outcome of each action is read back from its ErroreProcedura and
    ''' DescrizioneErrore members right after the call, before any other call is made.
    ''' </summary>
    Private LogiXSP_internal As SP
    ''' <summary>
    ''' Source of the keyed images for both grid columns; the action icon keys passed to
    ''' AggiungiRigaTabellaMessaggi, such as IMMAGINE_TICKET_PRENDI_IN_CARICO, come from this object
    ''' too.
    ''' </summary>
    Private Icone_internal As Icone
    ''' <summary>
    ''' Holds the log window width and height: ShowDialogConDati reads them before showing and
    ''' FormClosing writes them back on every close that is not cancelled.
    ''' </summary>
    Private ChiaviRegistro_internal As ChiaviRegistro

    Private SIDSospensioneSelezionato_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' Runs its body only on the first call for this instance; later calls with other server or
    ''' database names are ignored, so a reused form keeps addressing the first database.
    ''' </summary>
    Private Sub InizializzaFinestra(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Int16)
        If Not SwFinestraInizializzata_internal Then
            SwFinestraInizializzata_internal = True

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ' These three helper objects exist only after this method has run; every handler below
            ' assumes that ShowDialogConDati has called it before ShowDialog.
            LogiXSP_internal = New SP(ConnectionTimeOut)
            Icone_internal = New Icone
            ChiaviRegistro_internal = New ChiaviRegistro

        End If
    End Sub

    ''' <summary>
    ''' Entry point for callers. It initialises once, restores the saved window size, stores the
    ''' operation kind and list, clears the stop flag, and then blocks in ShowDialog while the Shown
    ''' handler runs the operation. The list must not be empty for the operations that open a
    ''' selection dialog, because those read Values(0).
    ''' </summary>
    Friend Sub ShowDialogConDati(NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Int16, TipoElaborazioneMultiplaTicket As TipoLogElaborazioneMultiplaTicket, ByRef ListaOggettiTicket As SortedList(Of String, PuntatoreOggettoTicket))
        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' The size is applied before ShowDialog so the window opens at the saved size; FormClosing
        ' stores the final size again.
        Me.Width = ChiaviRegistro_internal.FinestraLog_Width
        Me.Height = ChiaviRegistro_internal.FinestraLog_Height

        TipoElaborazioneMultiplaTicket_internal = TipoElaborazioneMultiplaTicket
        ListaOggettiTicket_internal = ListaOggettiTicket
        SwRichiestaStopElaborazione_internal = False

        ' Disabled before showing so the button cannot close the window while the Shown handler is
        ' still processing; the Shown handler enables it once the chosen routine returns. During
        ' processing the window can still be closed from its title bar, which goes through
        ' FormClosing.
        ButtonChiudi.Enabled = False

        ' Modal call: it returns only after the form has closed, either through ButtonChiudi when
        ' idle or through a close confirmed in FormClosing.
        ShowDialog()

        ' Leaves the instance with the button usable and focused once the dialog has closed; the
        ' next ShowDialogConDati disables it again before showing.
        ButtonChiudi.Enabled = True
        ButtonChiudi.Select()

    End Sub

    ''' <summary>
    ''' Handles every close, whether from ButtonChiudi, the title bar or Me.Close. While a loop is
    ''' running the user must confirm: Yes raises the stop flag and lets the close go ahead, No
    ''' cancels the close and the loop continues. The window size is saved on every close that is
    ''' not cancelled.
    ''' </summary>
    Private Sub FormTicketElaborazioneMultiplaLog350_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SwElaborazioneInCorso_internal Then
            If MsgBox(My.Resources.L_esecuzione_del_comando_è_in_corso & ". " & My.Resources.Confermi_l_interruzione_dell_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                ' The loop is not halted here: it sees this flag only at the top of its next pass,
                ' after the ticket in progress has finished all its steps, and then it leaves the
                ' For Each and still runs its own ending code, including the final message box.
                SwRichiestaStopElaborazione_internal = True
                MsgBox(My.Resources.L_esecuzione_del_comando_è_stata_interrotta, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                ChiaviRegistro_internal.FinestraLog_Width = Me.Width
                ChiaviRegistro_internal.FinestraLog_Height = Me.Height
            Else
                ' Cancelling keeps the form open and leaves the stop flag False, so processing
                ' goes on with the next ticket.
                e.Cancel = True
            End If
        Else
            ' No run in progress, so the form closes without asking and the current size is kept
            ' for the next showing.
            ChiaviRegistro_internal.FinestraLog_Width = Me.Width
            ChiaviRegistro_internal.FinestraLog_Height = Me.Height
        End If
    End Sub

    Private Sub FormTicketElaborazioneMultiplaLog350_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize
        ' Sets the grid height to the Top of FlowLayoutPanelDestra on every resize; when the grid
        ' starts at the top of the client area, this makes it fill exactly the space above the
        ' panel.
        GrigliaDatiVB.Height = FlowLayoutPanelDestra.Top
    End Sub

    ''' <summary>
    ''' Sets the localised texts, then a fixed tab order through a local counter: the grid takes
    ''' index 0 and ButtonChiudi index 1.
    ''' </summary>
    Private Sub FormTicketElaborazioneMultiplaLog350_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        Dim TabIndex As Integer = 0

        GrigliaDatiVB.TabIndex = TabIndex
        TabIndex += 1

        ButtonChiudi.TabIndex = TabIndex
    End Sub

    ''' <summary>
    ''' Runs the whole operation synchronously on the UI thread once the window is visible, so the
    ''' user sees the log grow; the handler returns only after the chosen routine has ended its loop
    ''' or been stopped. Each case sets the window title from resources and then calls one routine.
    ''' </summary>
    Private Sub FormTicketElaborazioneMultiplaLog350_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' LOG_PRESA_IN_CARICO and LOG_ASSEGNAZIONE both use the Assegnazione_ticket title but call
        ' different routines. If the kind matches no case, no routine runs, the grid gets no
        ' columns, and the button is still enabled below.
        Select Case TipoElaborazioneMultiplaTicket_internal
            Case Is = TipoLogElaborazioneMultiplaTicket.LOG_PRESA_IN_CARICO
                Me.Text = My.Resources.Assegnazione_ticket

                EseguiPresaInCaricoMultipla()

            Case Is = TipoLogElaborazioneMultiplaTicket.LOG_ASSEGNAZIONE
                Me.Text = My.Resources.Assegnazione_ticket

                EseguiAssegnazioneMultipla()

            Case Is = TipoLogElaborazioneMultiplaTicket.LOG_RIASSEGNAZIONE
                Me.Text = My.Resources.Riassegnazione_ticket

                EseguiRiassegnazioneMultipla()

            Case Is = TipoLogElaborazioneMultiplaTicket.LOG_APPROVAZIONE
                Me.Text = My.Resources.Approvazione_ticket

                EseguiApprovazioneMultipla()

            Case Is = TipoLogElaborazioneMultiplaTicket.LOG_APPROVAZIONE_RIMUOVI
                Me.Text = My.Resources.Rimozione_approvazione_ticket

                EseguiRimozioneApprovazioneMultipla()

            Case Is = TipoLogElaborazioneMultiplaTicket.LOG_DISAPPROVAZIONE
                Me.Text = My.Resources.Disapprovazione_ticket

                EseguiDisapprovazioneMultipla()

            Case Is = TipoLogElaborazioneMultiplaTicket.LOG_DISAPPROVAZIONE_RIMUOVI
                Me.Text = My.Resources.Rimozione_disapprovazione_ticket

                EseguiRimozioneDisapprovazioneMultipla()

            Case Is = TipoLogElaborazioneMultiplaTicket.LOG_INIZIO_LAVORAZIONE
                Me.Text = My.Resources.Avvio_lavorazione_ticket

                EseguiAvviaLavorazioneMultipla()

            Case Is = TipoLogElaborazioneMultiplaTicket.LOG_FINE_LAVORAZIONE
                Me.Text = My.Resources.Arresto_lavorazione_ticket

                EseguiArrestaLavorazioneMultipla()

            Case Is = TipoLogElaborazioneMultiplaTicket.LOG_SOSPENSIONE
                Me.Text = My.Resources.Sospensione_ticket

                EseguiSospensioneMultipla()

            Case Is = TipoLogElaborazioneMultiplaTicket.LOG_RIATTIVAZIONE
                Me.Text = My.Resources.Riattivazione_ticket

                EseguiRiattivazioneMultipla()

            Case Is = TipoLogElaborazioneMultiplaTicket.LOG_CHIUSURA
                Me.Text = My.Resources.Chiusura_ticket

                EseguiChiusuraMultipla()

            Case Is = TipoLogElaborazioneMultiplaTicket.LOG_RIAPERTURA
                Me.Text = My.Resources.Riapertura_ticket

                EseguiRiaperturaMultipla()

            Case Is = TipoLogElaborazioneMultiplaTicket.LOG_ANNULLAMENTO
                Me.Text = My.Resources.Annullamento_ticket

                EseguiAnnullamentoMultiplo()

            Case Is = TipoLogElaborazioneMultiplaTicket.LOG_RIPRISTINO
                Me.Text = My.Resources.Ripristino_ticket

                EseguiRipristinoMultiplo()

            ' The two deletion kinds share one routine and differ only in its flag:
            ' LOG_ELIMINAZIONE_CON_MESSAGGI passes False and LOG_ELIMINAZIONE_SENZA_MESSAGGI
            ' passes True as SwNonInviareMessaggi.
            Case Is = TipoLogElaborazioneMultiplaTicket.LOG_ELIMINAZIONE_CON_MESSAGGI
                Me.Text = My.Resources.Eliminazione_ticket

                EseguiEliminazioneMultipla(False)

            Case Is = TipoLogElaborazioneMultiplaTicket.LOG_ELIMINAZIONE_SENZA_MESSAGGI
                Me.Text = My.Resources.Eliminazione_ticket

                EseguiEliminazioneMultipla(True)

        End Select

        ' Widths are recomputed once more after the last row, because AggiungiRigaTabellaMessaggi
        ' resizes only when the new row lies inside its visibility limit.
        GrigliaDatiVB.AutoResizeColumns()
        ' Closing through the button becomes possible only here, after the chosen routine has
        ' returned and SwElaborazioneInCorso_internal is False again.
        ButtonChiudi.Enabled = True

    End Sub
    ''' <summary>
    ''' Sets the button text from My.Resources, so it follows the current UI culture like every
    ''' other message shown by this form.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        ButtonChiudi.Text = My.Resources.Chiudi_finestra
    End Sub

#Region "Funzioni comuni elaborazioni multiple ticket - INIZIO"
    ''' <summary>
    ''' Rebuilds the two log columns at the start of every run. Removing all columns from a
    ''' DataGridView also removes all its rows, so each run starts with an empty log. The Name
    ''' values set here are the keys AggiungiRigaTabellaMessaggi uses to find cells, so both places
    ''' must change together.
    ''' </summary>
    Public Sub AggiungiTestataTabellaMessaggi()
        ' New column objects are created on every call; the previous ones are removed from the
        ' grid by Columns.Clear below.
        ColonnaDescrizioneOggetto_internal = New DataGridViewImageAndTextColumn
        ColonnaDescrizioneOperazione_internal = New DataGridViewImageAndTextColumn

        GrigliaDatiVB.Columns.Clear()

        ' Colonna di VB
        ColonnaDescrizioneOggetto_internal.ValueType = "".GetType
        ' FontStyle.Regular is 0, so OR-ing it leaves the grid's own style unchanged and the
        ' column font is a copy of the grid font; a bold grid font would stay bold here.
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        ColonnaDescrizioneOggetto_internal.HeaderText = My.Resources.Oggetto
        ColonnaDescrizioneOggetto_internal.Name = "ColonnaOggetto"
        ColonnaDescrizioneOggetto_internal.Visible = True
        ColonnaDescrizioneOggetto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ' Automatic sort mode lets the user sort the log by clicking the column header once the
        ' run is over.
        ColonnaDescrizioneOggetto_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOggetto_internal)

        ' Colonna di VB
        ColonnaDescrizioneOperazione_internal.ValueType = "".GetType
        ColonnaDescrizioneOperazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneOperazione_internal.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOperazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        ' The second column carries the outcome: message text plus an info, warning or error icon
        ' chosen for each row.
        ColonnaDescrizioneOperazione_internal.HeaderText = My.Resources.Messaggio
        ColonnaDescrizioneOperazione_internal.Name = "ColonnaMessaggio"
        ColonnaDescrizioneOperazione_internal.Visible = True
        ColonnaDescrizioneOperazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneOperazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperazione_internal)

    End Sub
    ''' <summary>
    ''' Appends one log row for one step on one ticket. The first cell shows the action icon and a
    ''' ticket label followed by DescrizioneAzione; the second shows the outcome icon, colour and
    ''' message. It then scrolls to the new row and selects it. AggiungiTestataTabellaMessaggi must
    ''' have run first, since the columns are looked up by name.
    ''' </summary>
    Private Sub AggiungiRigaTabellaMessaggi(PuntatoreOggettoTicket As PuntatoreOggettoTicket, TipoIconaAzione As String, TipoMessaggioEsito As TipoRigaLog, DescrizioneAzione As String, StringaMessaggio As String)
        Dim NuovaRiga As DataGridViewRow
        Dim RigaDiftonghi As Int32
        Dim CodiceTipoChiamata As String
        Dim DescrizioneOggettoTicket As String
        Dim CelleOggettoCorrente As DataGridViewImageAndTextCell

        ' Rows.Add returns the index of the new row; that same index drives the cell lookup, the
        ' visibility test and the scrolling below.
        RigaDiftonghi = GrigliaDatiVB.Rows.Add()
        NuovaRiga = GrigliaDatiVB.Rows(RigaDiftonghi)

        ' The call-type code is fetched through LogiXSP_internal for every logged row, so a ticket
        ' that logs three steps asks for its code three times.
        CodiceTipoChiamata = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoTicket.SIDOrganizzazione, PuntatoreOggettoTicket.SIDTipoChiamata)

        ' The label joins code, year and number with hyphens: code TC, year value 5 and number 42
        ' give TC-5-42, and the action text is then appended after a space.
        DescrizioneOggettoTicket = CodiceTipoChiamata & "-" & CType(PuntatoreOggettoTicket.AnnoRiferimento, String)
        DescrizioneOggettoTicket &= "-" & PuntatoreOggettoTicket.NumeroChiamata

        ' The cast holds because both columns are DataGridViewImageAndTextColumn objects created
        ' in AggiungiTestataTabellaMessaggi; a column of another type under this name would make
        ' it fail.
        CelleOggettoCorrente = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns("ColonnaOggetto").Index, RigaDiftonghi), DataGridViewImageAndTextCell)
        ' TipoIconaAzione is a key into ImageListDinamica; every caller in this form passes one of
        ' the Icone_internal IMMAGINE_TICKET constants.
        CelleOggettoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(TipoIconaAzione)
        CelleOggettoCorrente.Testo = DescrizioneOggettoTicket & " " & DescrizioneAzione

        CelleOggettoCorrente = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns("ColonnaMessaggio").Index, RigaDiftonghi), DataGridViewImageAndTextCell)
        ' Info and warning rows both use black text and differ only by icon; error rows are red.
        ' Any other TipoRigaLog value sets neither colour nor icon, but the message text is still
        ' written below.
        Select Case TipoMessaggioEsito
            Case TipoRigaLog.RIGA_INFO
                CelleOggettoCorrente.Style.ForeColor = Color.Black
                CelleOggettoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_INFO)
            Case TipoRigaLog.RIGA_WARNING
                CelleOggettoCorrente.Style.ForeColor = Color.Black
                CelleOggettoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_WARNING)
            Case TipoRigaLog.RIGA_ERRORE
                CelleOggettoCorrente.Style.ForeColor = Color.Red
                CelleOggettoCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_ERRORE)
        End Select

        CelleOggettoCorrente.Testo = StringaMessaggio
        ' Copies the grid font onto this cell's own style in the same way as the column default,
        ' so the Regular OR keeps the grid's style.
        CelleOggettoCorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

        ' Widths are recomputed only when the new row index is at most the first displayed row
        ' plus the number of fully displayed rows. Example: first displayed row 10 and 15 rows
        ' fully displayed give a limit of 25, so row 25 triggers a resize and row 26 does not; the
        ' Shown handler resizes once more at the end.
        If RigaDiftonghi <= (GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False)) Then
            GrigliaDatiVB.AutoResizeColumns()
        End If

        ' Scrolling to the new row and selecting it keeps the last logged step on screen during
        ' long runs.
        GrigliaDatiVB.FirstDisplayedScrollingRowIndex = RigaDiftonghi
        GrigliaDatiVB.Rows(RigaDiftonghi).Selected = True

    End Sub
#End Region

#Region "Funzioni comuni elaborazioni multiple ticket - FINE"

#Region "Presa in carico - INIZIO"
    ''' <summary>
    ''' Takes charge of every listed ticket once the work-info dialog is confirmed: each ticket not
    ''' yet assigned to the current login is assigned to it, and a ticket already assigned gives a
    ''' warning row instead. Exactly one row is logged per ticket. Cancelling the dialog shows the
    ''' cancellation message and logs nothing.
    ''' </summary>
    Private Sub EseguiPresaInCaricoMultipla()
        Dim FormInserimentoWS As New FormInserimentoWorkinfo350
        Dim WorkInfo As String = ""
        Dim SwAbilitaTicketPrivati As Boolean = False
        Dim StringaMessaggio As String
        Dim OggettoChiamata As KeyValuePair(Of String, PuntatoreOggettoTicket)
        Dim NumeroRigaCorrente As Int32 = 0

        ' WorkInfo and SwAbilitaTicketPrivati go to the dialog and then to every procedure call in
        ' the loop; the third argument is False in every routine of this form.
        If FormInserimentoWS.ShowDialogConDati(WorkInfo, SwAbilitaTicketPrivati, False) Then

            ' Set before any other change, so a close request from this point on is treated as an
            ' interruption and asks for confirmation.
            SwElaborazioneInCorso_internal = True

            ' Cambio cursore
            Me.Cursor = Cursors.WaitCursor

            ' Maximum equals the ticket count and Value rises by one per finished ticket, so with
            ' 4 tickets the bar reads 1, 2, 3, 4. An interrupted run leaves it short of Maximum
            ' before it is hidden. With an empty list Maximum is 0 and the loop body never runs.
            ProgressBarEsecuzioneOperazioni.Maximum = ListaOggettiTicket_internal.Count
            ProgressBarEsecuzioneOperazioni.Value = 0
            ProgressBarEsecuzioneOperazioni.Visible = True

            ' The header is built only after the dialog has been confirmed, so a cancelled
            ' operation leaves the grid without columns.
            AggiungiTestataTabellaMessaggi()
            ' Enumerates key-value pairs in ascending key order; only the Value, a
            ' PuntatoreOggettoTicket, is used, through its organisation, type, year and number.
            For Each OggettoChiamata In ListaOggettiTicket_internal
                ' Checked before any work on a ticket, so an interruption confirmed while the
                ' previous ticket was in progress stops the loop before the next ticket is
                ' touched.
                If SwRichiestaStopElaborazione_internal Then
                    Exit For
                End If
                ' Processes pending window messages once per ticket. This is where a title-bar
                ' close can reach FormClosing during the run; it also lets the grid and the
                ' progress bar repaint between tickets.
                Application.DoEvents()

                ' Verifica assegnazione chiamata all'operatore corrente
                If Not TicketAssegnatoAllOperatoreCorrente(OggettoChiamata.Value) Then
                    ' Esegui assegnazione a me della chiamata
                    LogiXSP_internal.SPChiamataAssegnaAMe_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, WorkInfo, SwAbilitaTicketPrivati)
                    ' The outcome of the call just made is read from ErroreProcedura: on failure
                    ' DescrizioneErrore becomes the logged message, on success the resource text
                    ' Comando_eseguito_correttamente is logged instead.
                    If LogiXSP_internal.ErroreProcedura Then
                        StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_ERRORE, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    Else
                        StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_INFO, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    End If
                Else
                    ' The ticket is already assigned to the current login, so no call is made and
                    ' only a warning row is written.
                    StringaMessaggio = My.Resources.Il_ticket_è_già_assegnato_all_operatore_corrente
                    AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_WARNING, My.Resources.Assegnazione_ticket, StringaMessaggio)
                End If

                ' Counted for every ticket whatever the outcome, so the bar measures tickets
                ' handled, not tickets that succeeded.
                NumeroRigaCorrente += 1
                ProgressBarEsecuzioneOperazioni.Value = NumeroRigaCorrente
            Next

            ' Ripristino cursore
            Me.Cursor = Cursors.Default

            ' Hidden at the end so the bar is visible only while a run is in progress.
            ProgressBarEsecuzioneOperazioni.Visible = False

            ' Cleared before the final message box, so any close from this point on needs no
            ' confirmation.
            SwElaborazioneInCorso_internal = False
            ' Shown after an interrupted run as well, since leaving the loop through the stop flag
            ' reaches this same ending code.
            MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)

        Else
            ' Reached only when the work-info dialog is cancelled; no ticket is sent to the
            ' database.
            MsgBox(My.Resources.L_operazione_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If

    End Sub
#End Region

#Region "Assegna - INIZIO"
    ''' <summary>
    ''' Assigns every listed ticket to a chosen organisation, group and operator. Two dialogs must
    ''' be confirmed in order, first the assignee selection and then the work info. For each ticket
    ''' the routine takes charge if needed and then calls the assignment procedure, so it logs
    ''' exactly two rows per ticket. The assignment call is made even when taking charge failed.
    ''' </summary>
    Private Sub EseguiAssegnazioneMultipla()
        Dim SIDOrganizzazione As System.Guid
        Dim SIDGruppo As System.Guid
        Dim SIDOperatore As System.Guid
        ' Contesto is passed to the selection dialog and then forwarded to the assignment call;
        ' this routine never reads its content.
        Dim Contesto As Byte()
        Dim FormSelezioneAssegnatario As New FormTicketAssegnazioneElaborazioneMultipla350
        Dim FormInserimentoWS As New FormInserimentoWorkinfo350
        Dim WorkInfo As String = ""
        Dim SwAbilitaTicketPrivati As Boolean = False
        Dim StringaMessaggio As String
        Dim OggettoChiamata As KeyValuePair(Of String, PuntatoreOggettoTicket)
        Dim NumeroRigaCorrente As Int32 = 0

        ' The selection dialog is scoped to the organisation of the first ticket in key order, and
        ' the chosen assignee is then applied to every ticket; an empty list makes Values(0) throw
        ' before any dialog opens. The four variables after that argument are the ones passed
        ' later to the assignment call.
        If FormSelezioneAssegnatario.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, ListaOggettiTicket_internal.Values(0).SIDOrganizzazione, SIDOrganizzazione, SIDGruppo, SIDOperatore, Contesto) Then
            ' Work info is asked for only after an assignee has been chosen; cancelling either
            ' dialog ends the routine with the cancellation message and nothing processed.
            If FormInserimentoWS.ShowDialogConDati(WorkInfo, SwAbilitaTicketPrivati, False) Then

                SwElaborazioneInCorso_internal = True

                ' Cambio cursore
                Me.Cursor = Cursors.WaitCursor

                ' Progress counts tickets, not log rows, although this routine writes two rows for
                ' each ticket.
                ProgressBarEsecuzioneOperazioni.Maximum = ListaOggettiTicket_internal.Count
                ProgressBarEsecuzioneOperazioni.Value = 0
                ProgressBarEsecuzioneOperazioni.Visible = True

                AggiungiTestataTabellaMessaggi()
                ' Each pass handles one ticket completely, take-charge step and then assignment,
                ' before the stop flag is checked again.
                For Each OggettoChiamata In ListaOggettiTicket_internal
                    If SwRichiestaStopElaborazione_internal Then
                        Exit For
                    End If
                    Application.DoEvents()

                    ' Verifica assegnazione chiamata all'operatore corrente
                    If Not TicketAssegnatoAllOperatoreCorrente(OggettoChiamata.Value) Then
                        ' Esegui assegnazione a me della chiamata
                        LogiXSP_internal.SPChiamataAssegnaAMe_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, WorkInfo, SwAbilitaTicketPrivati)
                        If LogiXSP_internal.ErroreProcedura Then
                            StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                            AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_ERRORE, My.Resources.Assegnazione_ticket, StringaMessaggio)
                        Else
                            StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                            AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_INFO, My.Resources.Assegnazione_ticket, StringaMessaggio)
                        End If
                    Else
                        StringaMessaggio = My.Resources.Il_ticket_è_già_assegnato_all_operatore_corrente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_WARNING, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    End If

                    ' Esegui assegnazione chiamata
                    LogiXSP_internal.EseguiProcessoAScalare_SPChiamataAssegna_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, SIDOrganizzazione, SIDGruppo, SIDOperatore, GUID_NULLO, Contesto, WorkInfo, SwAbilitaTicketPrivati)
                    If LogiXSP_internal.ErroreProcedura Then
                        StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                        ' Assignment rows use the IMMAGINE_TICKET_RIASSEGNA_A_OPERATORE icon,
                        ' which sets them apart from the take-charge row logged just before under
                        ' the same Assegnazione_ticket description.
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_RIASSEGNA_A_OPERATORE, TipoRigaLog.RIGA_ERRORE, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    Else
                        StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_RIASSEGNA_A_OPERATORE, TipoRigaLog.RIGA_INFO, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    End If

                    NumeroRigaCorrente += 1
                    ProgressBarEsecuzioneOperazioni.Value = NumeroRigaCorrente
                Next

                ' Ripristino cursore
                Me.Cursor = Cursors.Default

                ProgressBarEsecuzioneOperazioni.Visible = False

                SwElaborazioneInCorso_internal = False
                MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)

            Else
                MsgBox(My.Resources.L_operazione_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            End If

        Else
            MsgBox(My.Resources.L_operazione_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If

    End Sub
#End Region

#Region "Riassegna - INIZIO"
    ''' <summary>
    ''' Moves every listed ticket to a chosen organisation, group and operator through
    ''' SPChiamataMiaModificaSupportoInterno_ASYNC, after taking charge of it when needed. The
    ''' reassignment variant of the selection dialog takes no context bytes. Each ticket logs one
    ''' take-charge row and one reassignment row.
    ''' </summary>
    Private Sub EseguiRiassegnazioneMultipla()
        Dim SIDOrganizzazione As System.Guid
        Dim SIDGruppo As System.Guid
        Dim SIDOperatore As System.Guid
        Dim FormSelezioneAssegnatario As New FormTicketRiassegnazioneElaborazioneMultipla350
        Dim FormInserimentoWS As New FormInserimentoWorkinfo350
        Dim WorkInfo As String = ""
        Dim SwAbilitaTicketPrivati As Boolean = False
        Dim StringaMessaggio As String
        Dim OggettoChiamata As KeyValuePair(Of String, PuntatoreOggettoTicket)
        Dim NumeroRigaCorrente As Int32 = 0

        ' As in the assignment routine, the dialog is scoped by the first ticket's organisation,
        ' so the list must hold at least one ticket.
        If FormSelezioneAssegnatario.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, ListaOggettiTicket_internal.Values(0).SIDOrganizzazione, SIDOrganizzazione, SIDGruppo, SIDOperatore) Then
            If FormInserimentoWS.ShowDialogConDati(WorkInfo, SwAbilitaTicketPrivati, False) Then

                SwElaborazioneInCorso_internal = True

                ' Cambio cursore
                Me.Cursor = Cursors.WaitCursor

                ProgressBarEsecuzioneOperazioni.Maximum = ListaOggettiTicket_internal.Count
                ProgressBarEsecuzioneOperazioni.Value = 0
                ProgressBarEsecuzioneOperazioni.Visible = True

                AggiungiTestataTabellaMessaggi()
                For Each OggettoChiamata In ListaOggettiTicket_internal
                    If SwRichiestaStopElaborazione_internal Then
                        Exit For
                    End If
                    Application.DoEvents()

                    ' Verifica assegnazione chiamata all'operatore corrente
                    If Not TicketAssegnatoAllOperatoreCorrente(OggettoChiamata.Value) Then
                        LogiXSP_internal.SPChiamataAssegnaAMe_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, WorkInfo, SwAbilitaTicketPrivati)
                        If LogiXSP_internal.ErroreProcedura Then
                            StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                            AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_ERRORE, My.Resources.Assegnazione_ticket, StringaMessaggio)
                        Else
                            StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                            AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_INFO, My.Resources.Assegnazione_ticket, StringaMessaggio)
                        End If
                    Else
                        StringaMessaggio = My.Resources.Il_ticket_è_già_assegnato_all_operatore_corrente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_WARNING, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    End If

                    ' Runs for every ticket, also after a failed take-charge; its outcome is
                    ' logged with the IMMAGINE_TICKET_RIASSEGNA_A_GRUPPO icon and the
                    ' Riassegnazione_ticket description.
                    LogiXSP_internal.SPChiamataMiaModificaSupportoInterno_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, SIDOrganizzazione, SIDGruppo, SIDOperatore, WorkInfo, SwAbilitaTicketPrivati)
                    If LogiXSP_internal.ErroreProcedura Then
                        StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_RIASSEGNA_A_GRUPPO, TipoRigaLog.RIGA_ERRORE, My.Resources.Riassegnazione_ticket, StringaMessaggio)
                    Else
                        StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_RIASSEGNA_A_GRUPPO, TipoRigaLog.RIGA_INFO, My.Resources.Riassegnazione_ticket, StringaMessaggio)
                    End If

                    NumeroRigaCorrente += 1
                    ProgressBarEsecuzioneOperazioni.Value = NumeroRigaCorrente
                Next

                ' Ripristino cursore
                Me.Cursor = Cursors.Default

                ProgressBarEsecuzioneOperazioni.Visible = False

                SwElaborazioneInCorso_internal = False
                MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)

            Else
                MsgBox(My.Resources.L_operazione_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            End If

        Else
            MsgBox(My.Resources.L_operazione_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If

    End Sub
#End Region

#Region "Approva - INIZIO"
    ''' <summary>
    ''' Approves every listed ticket that has no approval decision yet. After the take-charge step,
    ''' TicketApprovatoODisapprovato decides: without a recorded approval date the approval
    ''' procedure is called; otherwise no call is made and two warning rows say that the ticket was
    ''' already evaluated and whether that evaluation was an approval or a disapproval.
    ''' </summary>
    Private Sub EseguiApprovazioneMultipla()
        Dim FormInserimentoWS As New FormInserimentoWorkinfo350
        Dim WorkInfo As String = ""
        Dim SwAbilitaTicketPrivati As Boolean = False
        Dim StringaMessaggio As String
        Dim OggettoChiamata As KeyValuePair(Of String, PuntatoreOggettoTicket)
        Dim NumeroRigaCorrente As Int32 = 0

        If FormInserimentoWS.ShowDialogConDati(WorkInfo, SwAbilitaTicketPrivati, False) Then

            SwElaborazioneInCorso_internal = True

            ' Cambio cursore
            Me.Cursor = Cursors.WaitCursor

            ProgressBarEsecuzioneOperazioni.Maximum = ListaOggettiTicket_internal.Count
            ProgressBarEsecuzioneOperazioni.Value = 0
            ProgressBarEsecuzioneOperazioni.Visible = True

            ' Rebuilding the header here clears the log of any earlier showing of this instance
            ' before the first approval row is written.
            AggiungiTestataTabellaMessaggi()
            For Each OggettoChiamata In ListaOggettiTicket_internal
                If SwRichiestaStopElaborazione_internal Then
                    Exit For
                End If
                Application.DoEvents()

                ' Verifica assegnazione chiamata all'operatore corrente
                If Not TicketAssegnatoAllOperatoreCorrente(OggettoChiamata.Value) Then
                    LogiXSP_internal.SPChiamataAssegnaAMe_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, WorkInfo, SwAbilitaTicketPrivati)
                    If LogiXSP_internal.ErroreProcedura Then
                        StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_ERRORE, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    Else
                        StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_INFO, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    End If
                Else
                    StringaMessaggio = My.Resources.Il_ticket_è_già_assegnato_all_operatore_corrente
                    AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_WARNING, My.Resources.Assegnazione_ticket, StringaMessaggio)
                End If

                ' The approval date is read with its own query; a ticket counts as evaluated
                ' whenever the date differs from DATA_DUMMY, whether the decision was positive or
                ' negative.
                If Not TicketApprovatoODisapprovato(OggettoChiamata.Value) Then
                    ' Sends the approval with the same work info and private-ticket flag as the
                    ' take-charge step; the call is skipped entirely for tickets that already
                    ' carry a decision.
                    LogiXSP_internal.SPChiamataMiaApprova_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, WorkInfo, SwAbilitaTicketPrivati)
                    If LogiXSP_internal.ErroreProcedura Then
                        StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_APPROVA, TipoRigaLog.RIGA_ERRORE, My.Resources.Approvazione, StringaMessaggio)
                    Else
                        StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_APPROVA, TipoRigaLog.RIGA_INFO, My.Resources.Approvazione, StringaMessaggio)
                    End If
                Else
                    ' The first warning row is always the generic already-evaluated message; the
                    ' second comes from a further query on the approval flag.
                    AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_APPROVA, TipoRigaLog.RIGA_WARNING, My.Resources.Approvazione, My.Resources.Il_ticket_è_già_stato_valutato_per_l_approvazione)
                    ' TicketApprovato is True only when the approval date is set and
                    ' SwChiamataApprovata is True. Example: date set and flag False gives False
                    ' here, which logs the disapproval icon and the Il_ticket_è_stato_disapprovato
                    ' message.
                    If TicketApprovato(OggettoChiamata.Value) Then
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_APPROVA, TipoRigaLog.RIGA_WARNING, My.Resources.Approvazione, My.Resources.Il_ticket_è_stato_approvato)
                    Else
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_DISAPPROVA, TipoRigaLog.RIGA_WARNING, My.Resources.Approvazione, My.Resources.Il_ticket_è_stato_disapprovato)
                    End If
                End If


                NumeroRigaCorrente += 1
                ProgressBarEsecuzioneOperazioni.Value = NumeroRigaCorrente
            Next

            ' Ripristino cursore
            Me.Cursor = Cursors.Default

            ProgressBarEsecuzioneOperazioni.Visible = False

            SwElaborazioneInCorso_internal = False
            MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)

        Else
            MsgBox(My.Resources.L_operazione_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If

    End Sub
#End Region

#Region "Rimuovi approvazione - INIZIO"
    ''' <summary>
    ''' Removes the approval decision from every listed ticket that has one. After the take-charge
    ''' step, the removal procedure is called only when TicketApprovatoODisapprovato finds an
    ''' approval date; a ticket without one gets a warning that it has not yet gone through
    ''' approval.
    ''' </summary>
    Private Sub EseguiRimozioneApprovazioneMultipla()
        Dim FormInserimentoWS As New FormInserimentoWorkinfo350
        Dim WorkInfo As String = ""
        Dim SwAbilitaTicketPrivati As Boolean = False
        Dim StringaMessaggio As String
        Dim OggettoChiamata As KeyValuePair(Of String, PuntatoreOggettoTicket)
        Dim NumeroRigaCorrente As Int32 = 0

        If FormInserimentoWS.ShowDialogConDati(WorkInfo, SwAbilitaTicketPrivati, False) Then

            SwElaborazioneInCorso_internal = True

            ' Cambio cursore
            Me.Cursor = Cursors.WaitCursor

            ProgressBarEsecuzioneOperazioni.Maximum = ListaOggettiTicket_internal.Count
            ProgressBarEsecuzioneOperazioni.Value = 0
            ProgressBarEsecuzioneOperazioni.Visible = True

            AggiungiTestataTabellaMessaggi()
            For Each OggettoChiamata In ListaOggettiTicket_internal
                If SwRichiestaStopElaborazione_internal Then
                    Exit For
                End If
                Application.DoEvents()

                ' Verifica assegnazione chiamata all'operatore corrente
                If Not TicketAssegnatoAllOperatoreCorrente(OggettoChiamata.Value) Then
                    LogiXSP_internal.SPChiamataAssegnaAMe_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, WorkInfo, SwAbilitaTicketPrivati)
                    If LogiXSP_internal.ErroreProcedura Then
                        StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_ERRORE, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    Else
                        StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_INFO, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    End If
                Else
                    StringaMessaggio = My.Resources.Il_ticket_è_già_assegnato_all_operatore_corrente
                    AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_WARNING, My.Resources.Assegnazione_ticket, StringaMessaggio)
                End If

                ' Any recorded decision qualifies, approval or disapproval alike, because this
                ' test reads only the date; the disapproval-removal routine uses the same test.
                If TicketApprovatoODisapprovato(OggettoChiamata.Value) Then
                    ' The removal call gets the same work info and private-ticket flag chosen for
                    ' the take-charge step.
                    LogiXSP_internal.SPChiamataRimuoviApprovazione_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, WorkInfo, SwAbilitaTicketPrivati)
                    If LogiXSP_internal.ErroreProcedura Then
                        StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_RIMOZIONE_APPROVAZIONE, TipoRigaLog.RIGA_ERRORE, My.Resources.Rimozione_approvazione, StringaMessaggio)
                    Else
                        StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_RIMOZIONE_APPROVAZIONE, TipoRigaLog.RIGA_INFO, My.Resources.Rimozione_approvazione, StringaMessaggio)
                    End If
                Else
                    ' Warning-only branch: no procedure is called for this step, so this ticket
                    ' cannot log an error here.
                    AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_RIMOZIONE_APPROVAZIONE, TipoRigaLog.RIGA_WARNING, My.Resources.Rimozione_approvazione, My.Resources.Il_ticket_non_è_stato_ancora_sottoposto_al_processo_di_approvazione)
                End If

                NumeroRigaCorrente += 1
                ProgressBarEsecuzioneOperazioni.Value = NumeroRigaCorrente
            Next

            ' Ripristino cursore
            Me.Cursor = Cursors.Default

            ProgressBarEsecuzioneOperazioni.Visible = False

            SwElaborazioneInCorso_internal = False
            MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)

        Else
            MsgBox(My.Resources.L_operazione_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If

    End Sub
#End Region

#Region "Disapprova - INIZIO"
    ''' <summary>
    ''' Disapproves and closes every listed ticket, using the organisation, group and operator
    ''' chosen in the solution-type selection dialog. No state check comes before the call: after
    ''' the take-charge step, SPChiamataMiaDisapprovaEChiudi_ASYNC runs for each ticket, so a ticket
    ''' already evaluated is still sent to it. Two rows are logged per ticket.
    ''' </summary>
    Private Sub EseguiDisapprovazioneMultipla()
        Dim SIDOrganizzazione As System.Guid
        Dim SIDGruppo As System.Guid
        Dim SIDOperatore As System.Guid
        ' Named FormSelezioneAssegnatario like the other dialogs, but it is the solution-type
        ' selection form; its last three arguments are the SIDs then passed to the disapproval
        ' call.
        Dim FormSelezioneAssegnatario As New FormTicketSelezioneTipoSoluzioneElaborazioneMultipla350
        Dim FormInserimentoWS As New FormInserimentoWorkinfo350
        Dim WorkInfo As String = ""
        Dim SwAbilitaTicketPrivati As Boolean = False
        Dim StringaMessaggio As String
        Dim OggettoChiamata As KeyValuePair(Of String, PuntatoreOggettoTicket)
        Dim NumeroRigaCorrente As Int32 = 0

        If FormSelezioneAssegnatario.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, ListaOggettiTicket_internal.Values(0).SIDOrganizzazione, SIDOrganizzazione, SIDGruppo, SIDOperatore) Then
            If FormInserimentoWS.ShowDialogConDati(WorkInfo, SwAbilitaTicketPrivati, False) Then

                SwElaborazioneInCorso_internal = True

                ' Cambio cursore
                Me.Cursor = Cursors.WaitCursor

                ProgressBarEsecuzioneOperazioni.Maximum = ListaOggettiTicket_internal.Count
                ProgressBarEsecuzioneOperazioni.Value = 0
                ProgressBarEsecuzioneOperazioni.Visible = True

                AggiungiTestataTabellaMessaggi()
                For Each OggettoChiamata In ListaOggettiTicket_internal
                    If SwRichiestaStopElaborazione_internal Then
                        Exit For
                    End If
                    Application.DoEvents()

                    ' Verifica assegnazione chiamata all'operatore corrente
                    If Not TicketAssegnatoAllOperatoreCorrente(OggettoChiamata.Value) Then
                        LogiXSP_internal.SPChiamataAssegnaAMe_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, WorkInfo, SwAbilitaTicketPrivati)
                        If LogiXSP_internal.ErroreProcedura Then
                            StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                            AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_ERRORE, My.Resources.Assegnazione_ticket, StringaMessaggio)
                        Else
                            StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                            AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_INFO, My.Resources.Assegnazione_ticket, StringaMessaggio)
                        End If
                    Else
                        StringaMessaggio = My.Resources.Il_ticket_è_già_assegnato_all_operatore_corrente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_WARNING, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    End If

                    ' This call receives the work info but not the private-ticket flag, unlike the
                    ' take-charge call just before it.
                    LogiXSP_internal.SPChiamataMiaDisapprovaEChiudi_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, SIDOrganizzazione, SIDGruppo, SIDOperatore, WorkInfo)
                    If LogiXSP_internal.ErroreProcedura Then
                        StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_DISAPPROVA, TipoRigaLog.RIGA_ERRORE, My.Resources.Disapprova, StringaMessaggio)
                    Else
                        StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_DISAPPROVA, TipoRigaLog.RIGA_INFO, My.Resources.Disapprova, StringaMessaggio)
                    End If

                    NumeroRigaCorrente += 1
                    ProgressBarEsecuzioneOperazioni.Value = NumeroRigaCorrente
                Next

                ' Ripristino cursore
                Me.Cursor = Cursors.Default

                ProgressBarEsecuzioneOperazioni.Visible = False

                SwElaborazioneInCorso_internal = False
                MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)

            Else
                MsgBox(My.Resources.L_operazione_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            End If

        Else
            MsgBox(My.Resources.L_operazione_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If

    End Sub
#End Region

#Region "Rimuovi disapprovazione - INIZIO"
    ''' <summary>
    ''' Removes the disapproval from every listed ticket that has an approval decision recorded,
    ''' using the same TicketApprovatoODisapprovato test as approval removal; tickets without a date
    ''' get the not-yet-submitted warning.
    ''' </summary>
    Private Sub EseguiRimozioneDisapprovazioneMultipla()
        Dim FormInserimentoWS As New FormInserimentoWorkinfo350
        Dim WorkInfo As String = ""
        Dim SwAbilitaTicketPrivati As Boolean = False
        Dim StringaMessaggio As String
        Dim OggettoChiamata As KeyValuePair(Of String, PuntatoreOggettoTicket)
        Dim NumeroRigaCorrente As Int32 = 0

        If FormInserimentoWS.ShowDialogConDati(WorkInfo, SwAbilitaTicketPrivati, False) Then

            SwElaborazioneInCorso_internal = True

            ' Cambio cursore
            Me.Cursor = Cursors.WaitCursor

            ProgressBarEsecuzioneOperazioni.Maximum = ListaOggettiTicket_internal.Count
            ProgressBarEsecuzioneOperazioni.Value = 0
            ProgressBarEsecuzioneOperazioni.Visible = True

            AggiungiTestataTabellaMessaggi()
            For Each OggettoChiamata In ListaOggettiTicket_internal
                If SwRichiestaStopElaborazione_internal Then
                    Exit For
                End If
                Application.DoEvents()

                ' Verifica assegnazione chiamata all'operatore corrente
                If Not TicketAssegnatoAllOperatoreCorrente(OggettoChiamata.Value) Then
                    LogiXSP_internal.SPChiamataAssegnaAMe_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, WorkInfo, SwAbilitaTicketPrivati)
                    If LogiXSP_internal.ErroreProcedura Then
                        StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_ERRORE, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    Else
                        StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_INFO, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    End If
                Else
                    StringaMessaggio = My.Resources.Il_ticket_è_già_assegnato_all_operatore_corrente
                    AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_WARNING, My.Resources.Assegnazione_ticket, StringaMessaggio)
                End If

                If TicketApprovatoODisapprovato(OggettoChiamata.Value) Then
                    ' Called for every evaluated ticket, including one whose decision was an
                    ' approval, because the test above does not read SwChiamataApprovata.
                    LogiXSP_internal.SPChiamataRimuoviDisapprovazione_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, WorkInfo, SwAbilitaTicketPrivati)
                    If LogiXSP_internal.ErroreProcedura Then
                        StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_RIMOZIONE_DISAPPROVAZIONE, TipoRigaLog.RIGA_ERRORE, My.Resources.Rimozione_disapprovazione, StringaMessaggio)
                    Else
                        StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_RIMOZIONE_DISAPPROVAZIONE, TipoRigaLog.RIGA_INFO, My.Resources.Rimozione_disapprovazione, StringaMessaggio)
                    End If
                Else
                    AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_RIMOZIONE_DISAPPROVAZIONE, TipoRigaLog.RIGA_WARNING, My.Resources.Rimozione_disapprovazione, My.Resources.Il_ticket_non_è_stato_ancora_sottoposto_al_processo_di_approvazione)
                End If

                NumeroRigaCorrente += 1
                ProgressBarEsecuzioneOperazioni.Value = NumeroRigaCorrente
            Next

            ' Ripristino cursore
            Me.Cursor = Cursors.Default

            ProgressBarEsecuzioneOperazioni.Visible = False

            SwElaborazioneInCorso_internal = False
            MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)

        Else
            MsgBox(My.Resources.L_operazione_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If

    End Sub
#End Region

#Region "Avvia Lavorazione - INIZIO"
    ''' <summary>
    ''' Starts work on every listed ticket that is not already in work. After the take-charge step,
    ''' TicketInLavorazione decides between calling SPChiamataMiaLavora_ASYNC with True and logging
    ''' the already-in-work warning. Two rows are logged per ticket.
    ''' </summary>
    Private Sub EseguiAvviaLavorazioneMultipla()
        Dim FormInserimentoWS As New FormInserimentoWorkinfo350
        Dim WorkInfo As String = ""
        Dim SwAbilitaTicketPrivati As Boolean = False
        Dim StringaMessaggio As String
        Dim OggettoChiamata As KeyValuePair(Of String, PuntatoreOggettoTicket)
        Dim NumeroRigaCorrente As Int32 = 0

        If FormInserimentoWS.ShowDialogConDati(WorkInfo, SwAbilitaTicketPrivati, False) Then

            SwElaborazioneInCorso_internal = True

            ' Cambio cursore
            Me.Cursor = Cursors.WaitCursor

            ProgressBarEsecuzioneOperazioni.Maximum = ListaOggettiTicket_internal.Count
            ProgressBarEsecuzioneOperazioni.Value = 0
            ProgressBarEsecuzioneOperazioni.Visible = True

            AggiungiTestataTabellaMessaggi()
            For Each OggettoChiamata In ListaOggettiTicket_internal
                If SwRichiestaStopElaborazione_internal Then
                    Exit For
                End If
                Application.DoEvents()

                ' Verifica assegnazione chiamata all'operatore corrente
                If Not TicketAssegnatoAllOperatoreCorrente(OggettoChiamata.Value) Then
                    LogiXSP_internal.SPChiamataAssegnaAMe_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, WorkInfo, SwAbilitaTicketPrivati)
                    If LogiXSP_internal.ErroreProcedura Then
                        StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_ERRORE, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    Else
                        StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_INFO, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    End If
                Else
                    StringaMessaggio = My.Resources.Il_ticket_è_già_assegnato_all_operatore_corrente
                    AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_WARNING, My.Resources.Assegnazione_ticket, StringaMessaggio)
                End If

                ' Each ticket costs at least two separate queries: the assignment check above and
                ' this in-work check, each on its own connection.
                If Not TicketInLavorazione(OggettoChiamata.Value) Then
                    ' The stop-work routine calls the same procedure with False in the position
                    ' after NumeroChiamata; this routine passes True there.
                    LogiXSP_internal.SPChiamataMiaLavora_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, True, WorkInfo, SwAbilitaTicketPrivati)
                    If LogiXSP_internal.ErroreProcedura Then
                        StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_AVVIA_LAVORAZIONE, TipoRigaLog.RIGA_ERRORE, My.Resources.Avvia_lavorazione, StringaMessaggio)
                    Else
                        StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_AVVIA_LAVORAZIONE, TipoRigaLog.RIGA_INFO, My.Resources.Avvia_lavorazione, StringaMessaggio)
                    End If
                Else
                    AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_AVVIA_LAVORAZIONE, TipoRigaLog.RIGA_WARNING, My.Resources.Avvia_lavorazione, My.Resources.Il_ticket_è_già_in_lavorazione)
                End If

                NumeroRigaCorrente += 1
                ProgressBarEsecuzioneOperazioni.Value = NumeroRigaCorrente
            Next

            ' Ripristino cursore
            Me.Cursor = Cursors.Default

            ProgressBarEsecuzioneOperazioni.Visible = False

            SwElaborazioneInCorso_internal = False
            MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)

        Else
            MsgBox(My.Resources.L_operazione_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If

    End Sub
#End Region

#Region "Arresta Lavorazione - INIZIO"
    ''' <summary>
    ''' Stops work on every listed ticket that is in work. After the take-charge step, tickets for
    ''' which TicketInLavorazione is True are passed to SPChiamataMiaLavora_ASYNC with False, and
    ''' the others get a not-in-work warning.
    ''' </summary>
    Private Sub EseguiArrestaLavorazioneMultipla()
        Dim FormInserimentoWS As New FormInserimentoWorkinfo350
        Dim WorkInfo As String = ""
        Dim SwAbilitaTicketPrivati As Boolean = False
        Dim StringaMessaggio As String
        Dim OggettoChiamata As KeyValuePair(Of String, PuntatoreOggettoTicket)
        Dim NumeroRigaCorrente As Int32 = 0

        If FormInserimentoWS.ShowDialogConDati(WorkInfo, SwAbilitaTicketPrivati, False) Then

            SwElaborazioneInCorso_internal = True

            ' Cambio cursore
            Me.Cursor = Cursors.WaitCursor

            ProgressBarEsecuzioneOperazioni.Maximum = ListaOggettiTicket_internal.Count
            ProgressBarEsecuzioneOperazioni.Value = 0
            ProgressBarEsecuzioneOperazioni.Visible = True

            AggiungiTestataTabellaMessaggi()
            For Each OggettoChiamata In ListaOggettiTicket_internal
                If SwRichiestaStopElaborazione_internal Then
                    Exit For
                End If
                Application.DoEvents()

                ' Verifica assegnazione chiamata all'operatore corrente
                If Not TicketAssegnatoAllOperatoreCorrente(OggettoChiamata.Value) Then
                    LogiXSP_internal.SPChiamataAssegnaAMe_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, WorkInfo, SwAbilitaTicketPrivati)
                    If LogiXSP_internal.ErroreProcedura Then
                        StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_ERRORE, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    Else
                        StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_INFO, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    End If
                Else
                    StringaMessaggio = My.Resources.Il_ticket_è_già_assegnato_all_operatore_corrente
                    AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_WARNING, My.Resources.Assegnazione_ticket, StringaMessaggio)
                End If

                ' The inverse of the start-work test: only tickets currently in work are sent to
                ' the procedure.
                If TicketInLavorazione(OggettoChiamata.Value) Then
                    LogiXSP_internal.SPChiamataMiaLavora_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, False, WorkInfo, SwAbilitaTicketPrivati)
                    If LogiXSP_internal.ErroreProcedura Then
                        StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_ARRESTA_LAVORAZIONE, TipoRigaLog.RIGA_ERRORE, My.Resources.Arresta_lavorazione, StringaMessaggio)
                    Else
                        StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_ARRESTA_LAVORAZIONE, TipoRigaLog.RIGA_INFO, My.Resources.Arresta_lavorazione, StringaMessaggio)
                    End If
                Else
                    AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_ARRESTA_LAVORAZIONE, TipoRigaLog.RIGA_WARNING, My.Resources.Arresta_lavorazione, My.Resources.Il_ticket_non_è_in_lavorazione)
                End If

                NumeroRigaCorrente += 1
                ProgressBarEsecuzioneOperazioni.Value = NumeroRigaCorrente
            Next

            ' Ripristino cursore
            Me.Cursor = Cursors.Default

            ProgressBarEsecuzioneOperazioni.Visible = False

            SwElaborazioneInCorso_internal = False
            MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)

        Else
            MsgBox(My.Resources.L_operazione_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If

    End Sub
#End Region

#Region "Chiudi - INIZIO"
    ''' <summary>
    ''' Closes every listed ticket with a chosen organisation, group and operator. Each ticket goes
    ''' through three steps in fixed order: take charge if needed, start work if not in work, then
    ''' the close procedure. One row is logged per step, so each ticket adds three rows, and the
    ''' close call runs even if an earlier step failed.
    ''' </summary>
    Private Sub EseguiChiusuraMultipla()
        Dim SIDOrganizzazione As System.Guid
        Dim SIDGruppo As System.Guid
        Dim SIDOperatore As System.Guid
        Dim FormSelezioneAssegnatario As New FormTicketSelezioneTipoSoluzioneElaborazioneMultipla350
        Dim FormInserimentoWS As New FormInserimentoWorkinfo350
        Dim WorkInfo As String = ""
        Dim SwAbilitaTicketPrivati As Boolean = False
        Dim StringaMessaggio As String
        Dim OggettoChiamata As KeyValuePair(Of String, PuntatoreOggettoTicket)
        Dim NumeroRigaCorrente As Int32 = 0

        If FormSelezioneAssegnatario.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, ListaOggettiTicket_internal.Values(0).SIDOrganizzazione, SIDOrganizzazione, SIDGruppo, SIDOperatore) Then
            If FormInserimentoWS.ShowDialogConDati(WorkInfo, SwAbilitaTicketPrivati, False) Then

                SwElaborazioneInCorso_internal = True

                ' Cambio cursore
                Me.Cursor = Cursors.WaitCursor

                ProgressBarEsecuzioneOperazioni.Maximum = ListaOggettiTicket_internal.Count
                ProgressBarEsecuzioneOperazioni.Value = 0
                ProgressBarEsecuzioneOperazioni.Visible = True

                AggiungiTestataTabellaMessaggi()
                For Each OggettoChiamata In ListaOggettiTicket_internal
                    If SwRichiestaStopElaborazione_internal Then
                        Exit For
                    End If
                    Application.DoEvents()

                    ' Verifica assegnazione chiamata all'operatore corrente
                    If Not TicketAssegnatoAllOperatoreCorrente(OggettoChiamata.Value) Then
                        LogiXSP_internal.SPChiamataAssegnaAMe_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, WorkInfo, SwAbilitaTicketPrivati)
                        If LogiXSP_internal.ErroreProcedura Then
                            StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                            AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_ERRORE, My.Resources.Assegnazione_ticket, StringaMessaggio)
                        Else
                            StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                            AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_INFO, My.Resources.Assegnazione_ticket, StringaMessaggio)
                        End If
                    Else
                        StringaMessaggio = My.Resources.Il_ticket_è_già_assegnato_all_operatore_corrente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_WARNING, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    End If

                    ' Work is started before closing; a ticket already in work only logs a warning
                    ' here and goes straight on to the close call.
                    If Not TicketInLavorazione(OggettoChiamata.Value) Then
                        LogiXSP_internal.SPChiamataMiaLavora_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, True, WorkInfo, SwAbilitaTicketPrivati)
                        If LogiXSP_internal.ErroreProcedura Then
                            StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                            AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_AVVIA_LAVORAZIONE, TipoRigaLog.RIGA_ERRORE, My.Resources.Avvia_lavorazione, StringaMessaggio)
                        Else
                            StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                            AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_AVVIA_LAVORAZIONE, TipoRigaLog.RIGA_INFO, My.Resources.Avvia_lavorazione, StringaMessaggio)
                        End If
                    Else
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_AVVIA_LAVORAZIONE, TipoRigaLog.RIGA_WARNING, My.Resources.Avvia_lavorazione, My.Resources.Il_ticket_è_già_in_lavorazione)
                    End If

                    ' The close call receives the SIDs chosen in the solution-type dialog and the
                    ' work info, but not the private-ticket flag.
                    LogiXSP_internal.SPChiamataMiaChiudi_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, SIDOrganizzazione, SIDGruppo, SIDOperatore, WorkInfo)
                    If LogiXSP_internal.ErroreProcedura Then
                        StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_CHIUDI, TipoRigaLog.RIGA_ERRORE, My.Resources.Chiudi, StringaMessaggio)
                    Else
                        StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_CHIUDI, TipoRigaLog.RIGA_INFO, My.Resources.Chiudi, StringaMessaggio)
                    End If

                    NumeroRigaCorrente += 1
                    ProgressBarEsecuzioneOperazioni.Value = NumeroRigaCorrente
                Next

                ' Ripristino cursore
                Me.Cursor = Cursors.Default

                ProgressBarEsecuzioneOperazioni.Visible = False

                SwElaborazioneInCorso_internal = False
                MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)

            Else
                MsgBox(My.Resources.L_operazione_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            End If

        Else
            MsgBox(My.Resources.L_operazione_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If

    End Sub
#End Region

#Region "Riapri - INIZIO"
    ''' <summary>
    ''' Reopens every listed ticket after the work-info dialog, with no state check: after the
    ''' take-charge step, EseguiProcessoAScalare_SPChiamataRiapri_ASYNC is called for each ticket,
    ''' and two rows are logged per ticket.
    ''' </summary>
    Private Sub EseguiRiaperturaMultipla()
        Dim FormInserimentoWS As New FormInserimentoWorkinfo350
        Dim WorkInfo As String = ""
        Dim SwAbilitaTicketPrivati As Boolean = False
        Dim StringaMessaggio As String
        Dim OggettoChiamata As KeyValuePair(Of String, PuntatoreOggettoTicket)
        Dim NumeroRigaCorrente As Int32 = 0

        If FormInserimentoWS.ShowDialogConDati(WorkInfo, SwAbilitaTicketPrivati, False) Then

            SwElaborazioneInCorso_internal = True

            ' Cambio cursore
            Me.Cursor = Cursors.WaitCursor

            ProgressBarEsecuzioneOperazioni.Maximum = ListaOggettiTicket_internal.Count
            ProgressBarEsecuzioneOperazioni.Value = 0
            ProgressBarEsecuzioneOperazioni.Visible = True

            AggiungiTestataTabellaMessaggi()
            For Each OggettoChiamata In ListaOggettiTicket_internal
                If SwRichiestaStopElaborazione_internal Then
                    Exit For
                End If
                Application.DoEvents()

                ' Verifica assegnazione chiamata all'operatore corrente
                If Not TicketAssegnatoAllOperatoreCorrente(OggettoChiamata.Value) Then
                    LogiXSP_internal.SPChiamataAssegnaAMe_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, WorkInfo, SwAbilitaTicketPrivati)
                    If LogiXSP_internal.ErroreProcedura Then
                        StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_ERRORE, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    Else
                        StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_INFO, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    End If
                Else
                    StringaMessaggio = My.Resources.Il_ticket_è_già_assegnato_all_operatore_corrente
                    AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_WARNING, My.Resources.Assegnazione_ticket, StringaMessaggio)
                End If

                ' The argument list differs from the SPChiamata calls: there is no Boolean after
                ' the database name, and True follows NumeroChiamata.
                LogiXSP_internal.EseguiProcessoAScalare_SPChiamataRiapri_ASYNC(NomeServer_internal, NomeDataBase_internal, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, True, WorkInfo, SwAbilitaTicketPrivati)
                If LogiXSP_internal.ErroreProcedura Then
                    StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                    AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_RIAPRI, TipoRigaLog.RIGA_ERRORE, My.Resources.Riapri, StringaMessaggio)
                Else
                    StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                    AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_RIAPRI, TipoRigaLog.RIGA_INFO, My.Resources.Riapri, StringaMessaggio)
                End If

                NumeroRigaCorrente += 1
                ProgressBarEsecuzioneOperazioni.Value = NumeroRigaCorrente
            Next

            ' Ripristino cursore
            Me.Cursor = Cursors.Default

            ProgressBarEsecuzioneOperazioni.Visible = False

            SwElaborazioneInCorso_internal = False
            MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)

        Else
            MsgBox(My.Resources.L_operazione_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If

    End Sub
#End Region

#Region "Sospendi - INIZIO"
    ''' <summary>
    ''' Suspends every listed ticket that is not already suspended, using the suspension type chosen
    ''' in a dialog scoped by the first ticket's organisation. After the take-charge step,
    ''' TicketSospeso decides between calling SPChiamataMiaSospendi_ASYNC with that type and logging
    ''' an already-suspended warning.
    ''' </summary>
    Private Sub EseguiSospensioneMultipla()
        Dim SIDSospensione As Guid
        Dim FormSelezioneAssegnatario As New FormTicketSelezioneTipoSospensioneElaborazioneMultipla350
        Dim FormInserimentoWS As New FormInserimentoWorkinfo350
        Dim WorkInfo As String = ""
        Dim SwAbilitaTicketPrivati As Boolean = False
        Dim StringaMessaggio As String
        Dim OggettoChiamata As KeyValuePair(Of String, PuntatoreOggettoTicket)
        Dim NumeroRigaCorrente As Int32 = 0

        ' SIDSospensione is the only value used from this dialog, and it is passed unchanged for
        ' every ticket; an empty list makes Values(0) throw before the dialog opens.
        If FormSelezioneAssegnatario.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, ListaOggettiTicket_internal.Values(0).SIDOrganizzazione, SIDSospensione) Then
            If FormInserimentoWS.ShowDialogConDati(WorkInfo, SwAbilitaTicketPrivati, False) Then

                SwElaborazioneInCorso_internal = True

                ' Cambio cursore
                Me.Cursor = Cursors.WaitCursor

                ProgressBarEsecuzioneOperazioni.Maximum = ListaOggettiTicket_internal.Count
                ProgressBarEsecuzioneOperazioni.Value = 0
                ProgressBarEsecuzioneOperazioni.Visible = True

                AggiungiTestataTabellaMessaggi()
                For Each OggettoChiamata In ListaOggettiTicket_internal
                    If SwRichiestaStopElaborazione_internal Then
                        Exit For
                    End If
                    Application.DoEvents()

                    ' Verifica assegnazione chiamata all'operatore corrente
                    If Not TicketAssegnatoAllOperatoreCorrente(OggettoChiamata.Value) Then
                        LogiXSP_internal.SPChiamataAssegnaAMe_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, WorkInfo, SwAbilitaTicketPrivati)
                        If LogiXSP_internal.ErroreProcedura Then
                            StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                            AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_ERRORE, My.Resources.Assegnazione_ticket, StringaMessaggio)
                        Else
                            StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                            AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_INFO, My.Resources.Assegnazione_ticket, StringaMessaggio)
                        End If
                    Else
                        StringaMessaggio = My.Resources.Il_ticket_è_già_assegnato_all_operatore_corrente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_WARNING, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    End If

                    If Not TicketSospeso(OggettoChiamata.Value) Then
                        ' The suspension-type SID is what sets this call apart from reactivation,
                        ' which passes GUID_NULLO in the same position to the same procedure.
                        LogiXSP_internal.SPChiamataMiaSospendi_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, SIDSospensione, WorkInfo, SwAbilitaTicketPrivati)
                        If LogiXSP_internal.ErroreProcedura Then
                            StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                            AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_SOSPENDI, TipoRigaLog.RIGA_ERRORE, My.Resources.Sospensione_ticket, StringaMessaggio)
                        Else
                            StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                            AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_SOSPENDI, TipoRigaLog.RIGA_INFO, My.Resources.Sospensione_ticket, StringaMessaggio)
                        End If
                    Else
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_SOSPENDI, TipoRigaLog.RIGA_WARNING, My.Resources.Sospensione_ticket, My.Resources.Il_ticket_è_già_sospeso)
                    End If

                    NumeroRigaCorrente += 1
                    ProgressBarEsecuzioneOperazioni.Value = NumeroRigaCorrente
                Next

                ' Ripristino cursore
                Me.Cursor = Cursors.Default

                ProgressBarEsecuzioneOperazioni.Visible = False

                SwElaborazioneInCorso_internal = False
                MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)

            Else
                MsgBox(My.Resources.L_operazione_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            End If

        Else
            MsgBox(My.Resources.L_operazione_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If

    End Sub
#End Region

#Region "Riattiva - INIZIO"
    ''' <summary>
    ''' Reactivates every listed ticket that is suspended by calling the suspend procedure with
    ''' GUID_NULLO as the suspension type; tickets that TicketSospeso reports as not suspended get a
    ''' warning. No selection dialog is used, since no type is chosen.
    ''' </summary>
    Private Sub EseguiRiattivazioneMultipla()
        Dim FormInserimentoWS As New FormInserimentoWorkinfo350
        Dim WorkInfo As String = ""
        Dim SwAbilitaTicketPrivati As Boolean = False
        Dim StringaMessaggio As String
        Dim OggettoChiamata As KeyValuePair(Of String, PuntatoreOggettoTicket)
        Dim NumeroRigaCorrente As Int32 = 0

        If FormInserimentoWS.ShowDialogConDati(WorkInfo, SwAbilitaTicketPrivati, False) Then

            SwElaborazioneInCorso_internal = True

            ' Cambio cursore
            Me.Cursor = Cursors.WaitCursor

            ProgressBarEsecuzioneOperazioni.Maximum = ListaOggettiTicket_internal.Count
            ProgressBarEsecuzioneOperazioni.Value = 0
            ProgressBarEsecuzioneOperazioni.Visible = True

            AggiungiTestataTabellaMessaggi()
            For Each OggettoChiamata In ListaOggettiTicket_internal
                If SwRichiestaStopElaborazione_internal Then
                    Exit For
                End If
                Application.DoEvents()

                ' Verifica assegnazione chiamata all'operatore corrente
                If Not TicketAssegnatoAllOperatoreCorrente(OggettoChiamata.Value) Then
                    LogiXSP_internal.SPChiamataAssegnaAMe_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, WorkInfo, SwAbilitaTicketPrivati)
                    If LogiXSP_internal.ErroreProcedura Then
                        StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_ERRORE, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    Else
                        StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_INFO, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    End If
                Else
                    StringaMessaggio = My.Resources.Il_ticket_è_già_assegnato_all_operatore_corrente
                    AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_WARNING, My.Resources.Assegnazione_ticket, StringaMessaggio)
                End If

                If TicketSospeso(OggettoChiamata.Value) Then
                    ' GUID_NULLO in the suspension-type position is what makes this a
                    ' reactivation; the rows reuse the suspension icon but carry the
                    ' Riattivazione_ticket description.
                    LogiXSP_internal.SPChiamataMiaSospendi_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, GUID_NULLO, WorkInfo, SwAbilitaTicketPrivati)
                    If LogiXSP_internal.ErroreProcedura Then
                        StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_SOSPENDI, TipoRigaLog.RIGA_ERRORE, My.Resources.Riattivazione_ticket, StringaMessaggio)
                    Else
                        StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_SOSPENDI, TipoRigaLog.RIGA_INFO, My.Resources.Riattivazione_ticket, StringaMessaggio)
                    End If
                Else
                    AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_SOSPENDI, TipoRigaLog.RIGA_WARNING, My.Resources.Riattivazione_ticket, My.Resources.Il_ticket_non_è_sospeso)
                End If

                NumeroRigaCorrente += 1
                ProgressBarEsecuzioneOperazioni.Value = NumeroRigaCorrente
            Next

            ' Ripristino cursore
            Me.Cursor = Cursors.Default

            ProgressBarEsecuzioneOperazioni.Visible = False

            SwElaborazioneInCorso_internal = False
            MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)

        Else
            MsgBox(My.Resources.L_operazione_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If
    End Sub
#End Region

#Region "Annulla"
    ''' <summary>
    ''' Cancels every listed ticket after the work-info dialog, with no state check: after the
    ''' take-charge step, EseguiProcessoAScalare_SPChiamataAnnulla_ASYNC is called for each ticket,
    ''' and two rows are logged per ticket.
    ''' </summary>
    Private Sub EseguiAnnullamentoMultiplo()
        Dim FormInserimentoWS As New FormInserimentoWorkinfo350
        Dim WorkInfo As String = ""
        Dim SwAbilitaTicketPrivati As Boolean = False
        Dim StringaMessaggio As String
        Dim OggettoChiamata As KeyValuePair(Of String, PuntatoreOggettoTicket)
        Dim NumeroRigaCorrente As Int32 = 0

        If FormInserimentoWS.ShowDialogConDati(WorkInfo, SwAbilitaTicketPrivati, False) Then

            SwElaborazioneInCorso_internal = True

            ' Cambio cursore
            Me.Cursor = Cursors.WaitCursor

            ProgressBarEsecuzioneOperazioni.Maximum = ListaOggettiTicket_internal.Count
            ProgressBarEsecuzioneOperazioni.Value = 0
            ProgressBarEsecuzioneOperazioni.Visible = True

            AggiungiTestataTabellaMessaggi()
            For Each OggettoChiamata In ListaOggettiTicket_internal
                If SwRichiestaStopElaborazione_internal Then
                    Exit For
                End If
                Application.DoEvents()

                ' Verifica assegnazione chiamata all'operatore corrente
                If Not TicketAssegnatoAllOperatoreCorrente(OggettoChiamata.Value) Then
                    LogiXSP_internal.SPChiamataAssegnaAMe_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, WorkInfo, SwAbilitaTicketPrivati)
                    If LogiXSP_internal.ErroreProcedura Then
                        StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_ERRORE, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    Else
                        StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_INFO, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    End If
                Else
                    StringaMessaggio = My.Resources.Il_ticket_è_già_assegnato_all_operatore_corrente
                    AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_WARNING, My.Resources.Assegnazione_ticket, StringaMessaggio)
                End If

                ' Same argument shape as the reopen call, with True after NumeroChiamata and no
                ' leading Boolean.
                LogiXSP_internal.EseguiProcessoAScalare_SPChiamataAnnulla_ASYNC(NomeServer_internal, NomeDataBase_internal, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, True, WorkInfo, SwAbilitaTicketPrivati)
                If LogiXSP_internal.ErroreProcedura Then
                    StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                    AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_ANNULLA, TipoRigaLog.RIGA_ERRORE, My.Resources.Annulla, StringaMessaggio)
                Else
                    StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                    AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_ANNULLA, TipoRigaLog.RIGA_INFO, My.Resources.Annulla, StringaMessaggio)
                End If

                NumeroRigaCorrente += 1
                ProgressBarEsecuzioneOperazioni.Value = NumeroRigaCorrente
            Next

            ' Ripristino cursore
            Me.Cursor = Cursors.Default

            ProgressBarEsecuzioneOperazioni.Visible = False

            SwElaborazioneInCorso_internal = False
            MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)

        Else
            MsgBox(My.Resources.L_operazione_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If

    End Sub
#End Region

#Region "Ripristina"
    ''' <summary>
    ''' Restores every listed ticket after the work-info dialog, with no state check: after the
    ''' take-charge step, EseguiProcessoAScalare_SPChiamataRipristina_ASYNC is called for each
    ''' ticket, and two rows are logged per ticket.
    ''' </summary>
    Private Sub EseguiRipristinoMultiplo()
        Dim FormInserimentoWS As New FormInserimentoWorkinfo350
        Dim WorkInfo As String = ""
        Dim SwAbilitaTicketPrivati As Boolean = False
        Dim StringaMessaggio As String
        Dim OggettoChiamata As KeyValuePair(Of String, PuntatoreOggettoTicket)
        Dim NumeroRigaCorrente As Int32 = 0

        If FormInserimentoWS.ShowDialogConDati(WorkInfo, SwAbilitaTicketPrivati, False) Then

            SwElaborazioneInCorso_internal = True

            ' Cambio cursore
            Me.Cursor = Cursors.WaitCursor

            ProgressBarEsecuzioneOperazioni.Maximum = ListaOggettiTicket_internal.Count
            ProgressBarEsecuzioneOperazioni.Value = 0
            ProgressBarEsecuzioneOperazioni.Visible = True

            AggiungiTestataTabellaMessaggi()
            For Each OggettoChiamata In ListaOggettiTicket_internal
                If SwRichiestaStopElaborazione_internal Then
                    Exit For
                End If
                Application.DoEvents()

                ' Verifica assegnazione chiamata all'operatore corrente
                If Not TicketAssegnatoAllOperatoreCorrente(OggettoChiamata.Value) Then
                    LogiXSP_internal.SPChiamataAssegnaAMe_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, WorkInfo, SwAbilitaTicketPrivati)
                    If LogiXSP_internal.ErroreProcedura Then
                        StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_ERRORE, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    Else
                        StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                        AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_INFO, My.Resources.Assegnazione_ticket, StringaMessaggio)
                    End If
                Else
                    StringaMessaggio = My.Resources.Il_ticket_è_già_assegnato_all_operatore_corrente
                    AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_PRENDI_IN_CARICO, TipoRigaLog.RIGA_WARNING, My.Resources.Assegnazione_ticket, StringaMessaggio)
                End If

                ' Unlike the reopen and cancel calls, no Boolean sits between NumeroChiamata and
                ' the work info.
                LogiXSP_internal.EseguiProcessoAScalare_SPChiamataRipristina_ASYNC(NomeServer_internal, NomeDataBase_internal, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, WorkInfo, SwAbilitaTicketPrivati)
                If LogiXSP_internal.ErroreProcedura Then
                    StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                    AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_RIPRISTINA, TipoRigaLog.RIGA_ERRORE, My.Resources.Ripristina, StringaMessaggio)
                Else
                    StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                    AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_RIPRISTINA, TipoRigaLog.RIGA_INFO, My.Resources.Ripristina, StringaMessaggio)
                End If

                NumeroRigaCorrente += 1
                ProgressBarEsecuzioneOperazioni.Value = NumeroRigaCorrente
            Next

            ' Ripristino cursore
            Me.Cursor = Cursors.Default

            ProgressBarEsecuzioneOperazioni.Visible = False

            SwElaborazioneInCorso_internal = False
            MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)

        Else
            MsgBox(My.Resources.L_operazione_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If

    End Sub
#End Region

#Region "Elimina"

    ''' <summary>
    ''' Deletes every listed ticket with no dialog, no take-charge step and no state check, so
    ''' processing starts as soon as the window is shown. SwNonInviareMessaggi comes from the Shown
    ''' handler and is passed to every deletion call. One row is logged per ticket, and there is no
    ''' cancellation branch.
    ''' </summary>
    Private Sub EseguiEliminazioneMultipla(SwNonInviareMessaggi As Boolean)
        Dim StringaMessaggio As String
        Dim OggettoChiamata As KeyValuePair(Of String, PuntatoreOggettoTicket)
        Dim NumeroRigaCorrente As Int32 = 0

        ' Set directly, since no dialog comes before the loop; from here on a title-bar close asks
        ' for confirmation.
        SwElaborazioneInCorso_internal = True

        ' Cambio cursore
        Me.Cursor = Cursors.WaitCursor

        ProgressBarEsecuzioneOperazioni.Maximum = ListaOggettiTicket_internal.Count
        ProgressBarEsecuzioneOperazioni.Value = 0
        ProgressBarEsecuzioneOperazioni.Visible = True

        AggiungiTestataTabellaMessaggi()
        For Each OggettoChiamata In ListaOggettiTicket_internal
            If SwRichiestaStopElaborazione_internal Then
                Exit For
            End If
            Application.DoEvents()

            ' This is the only per-ticket call here, so a failure on one ticket only logs an error
            ' row and the loop moves on to the next ticket.
            LogiXSP_internal.SPChiamataElimina_ASYNC(NomeServer_internal, NomeDataBase_internal, False, OggettoChiamata.Value.SIDOrganizzazione, OggettoChiamata.Value.SIDTipoChiamata, OggettoChiamata.Value.AnnoRiferimento, OggettoChiamata.Value.NumeroChiamata, SwNonInviareMessaggi)
            If LogiXSP_internal.ErroreProcedura Then
                StringaMessaggio = LogiXSP_internal.DescrizioneErrore
                AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_ELIMINA, TipoRigaLog.RIGA_ERRORE, My.Resources.Eliminazione_ticket, StringaMessaggio)
            Else
                StringaMessaggio = My.Resources.Comando_eseguito_correttamente
                AggiungiRigaTabellaMessaggi(OggettoChiamata.Value, Icone_internal.IMMAGINE_TICKET_ELIMINA, TipoRigaLog.RIGA_INFO, My.Resources.Eliminazione_ticket, StringaMessaggio)
            End If

            NumeroRigaCorrente += 1
            ProgressBarEsecuzioneOperazioni.Value = NumeroRigaCorrente
        Next

        ' Ripristino cursore
        Me.Cursor = Cursors.Default

        ProgressBarEsecuzioneOperazioni.Visible = False

        SwElaborazioneInCorso_internal = False
        MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)

    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Reachable only after the Shown handler has enabled the button, when no loop is running, so
    ''' FormClosing saves the size without asking.
    ''' </summary>
    Private Sub ButtonChiudi_Click(sender As Object, e As System.EventArgs) Handles ButtonChiudi.Click
        Me.Close()
    End Sub

#Region "Verifica stato oggetto Ticket"
    ''' <summary>
    ''' Returns True when StoricoChiamate has a row for this ticket whose SIDOperatoreAssegnato
    ''' equals the SID of the connection's login. A failure to open the connection or to run the
    ''' query shows an error box and returns False, which makes the caller attempt a take-charge
    ''' call. Each call opens and closes its own connection.
    ''' </summary>
    Private Function TicketAssegnatoAllOperatoreCorrente(PuntatoreTicket As PuntatoreOggettoTicket) As Boolean
        Dim RisultatoFunzione As Boolean = False
        Dim ConnessioneDB As SqlConnection
        Dim LetturaCDB As SqlCommand
        Dim DatiCDB As SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim StringaSQL As String
        Dim SIDOrganizzazione As Guid = GUID_NULLO

        ' Built from the same server and database names as the procedure calls; because every
        ' check opens a fresh connection, a run opens at least one connection per ticket in all
        ' routines except deletion.
        ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            SwErrore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Not SwErrore Then
            StringaSQL = "Select SIDOrganizzazione"
            StringaSQL &= " from StoricoChiamate"
            ' The filter uses only type, year and number; SIDOrganizzazione is just the selected
            ' column, read to confirm that a row exists. The Guid is placed between quotes, while
            ' year and number are inserted as their string forms.
            StringaSQL &= " where SIDTipoChiamata = '" & PuntatoreTicket.SIDTipoChiamata.ToString & "'"
            StringaSQL &= "   and AnnoRiferimento = " & PuntatoreTicket.AnnoRiferimento
            StringaSQL &= "   and NumeroChiamata = " & PuntatoreTicket.NumeroChiamata
            ' suser_sid() is the SQL Server function returning the SID of the current login, so
            ' the comparison is against whoever this connection logs in as.
            StringaSQL &= "   and SIDOperatoreAssegnato = suser_sid()"
            LetturaCDB = New SqlCommand(StringaSQL, ConnessioneDB)
            Try
                ' A failed ExecuteReader is reported by message box and leaves the result False;
                ' the connection is still closed below.
                DatiCDB = LetturaCDB.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not SwErrore Then
                With DatiCDB
                    ' Only the first row is read. The result becomes True only if GetGuid returns
                    ' without throwing; a NULL in that column throws, the exception is swallowed,
                    ' and the result stays False.
                    If .HasRows Then
                        .Read()
                        Try
                            SIDOrganizzazione = .GetGuid(0)

                            RisultatoFunzione = True

                        Catch ex As Exception

                        End Try
                    End If
                    ' The reader is closed before the connection, on every path where it was
                    ' opened.
                    .Close()
                    DatiCDB = Nothing
                End With
            End If

            ' Runs also when the query failed, because it sits outside the inner error check.
            ConnessioneDB.Close()
        End If

        Return RisultatoFunzione
    End Function
    ''' <summary>
    ''' Returns True when the ticket's row has a DataLavorazioneCorrente different from the
    ''' DATA_DUMMY marker. The structure mirrors TicketAssegnatoAllOperatoreCorrente: its own
    ''' connection, an error box and False on any failure, and only the first row read.
    ''' </summary>
    Private Function TicketInLavorazione(PuntatoreTicket As PuntatoreOggettoTicket) As Boolean
        Dim RisultatoFunzione As Boolean = False
        Dim ConnessioneDB As SqlConnection
        Dim LetturaCDB As SqlCommand
        Dim DatiCDB As SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim StringaSQL As String
        Dim SIDOrganizzazione As Guid = GUID_NULLO

        ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            SwErrore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Not SwErrore Then
            StringaSQL = "Select SIDOrganizzazione"
            StringaSQL &= " from StoricoChiamate"
            StringaSQL &= " where SIDTipoChiamata = '" & PuntatoreTicket.SIDTipoChiamata.ToString & "'"
            StringaSQL &= "   and AnnoRiferimento = " & PuntatoreTicket.AnnoRiferimento
            StringaSQL &= "   and NumeroChiamata = " & PuntatoreTicket.NumeroChiamata
            ' The marker is turned into SQL text by LogiXSP_internal.TimeToString and compared
            ' with <>. Under default SQL Server settings a NULL DataLavorazioneCorrente does not
            ' satisfy <>, so such a ticket counts as not in work.
            StringaSQL &= "   and DataLavorazioneCorrente <> " & LogiXSP_internal.TimeToString(DATA_DUMMY)
            LetturaCDB = New SqlCommand(StringaSQL, ConnessioneDB)
            Try
                DatiCDB = LetturaCDB.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not SwErrore Then
                With DatiCDB
                    If .HasRows Then
                        .Read()
                        Try
                            SIDOrganizzazione = .GetGuid(0)

                            RisultatoFunzione = True

                        Catch ex As Exception

                        End Try
                    End If
                    .Close()
                    DatiCDB = Nothing
                End With
            End If

            ConnessioneDB.Close()
        End If

        Return RisultatoFunzione
    End Function
    ''' <summary>
    ''' Same pattern on DataSospensione: True when the row's suspension date differs from the
    ''' DATA_DUMMY marker. The suspend routine acts when this is False and the reactivate routine
    ''' acts when it is True.
    ''' </summary>
    Private Function TicketSospeso(PuntatoreTicket As PuntatoreOggettoTicket) As Boolean
        Dim RisultatoFunzione As Boolean = False
        Dim ConnessioneDB As SqlConnection
        Dim LetturaCDB As SqlCommand
        Dim DatiCDB As SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim StringaSQL As String
        Dim SIDOrganizzazione As Guid = GUID_NULLO

        ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            SwErrore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Not SwErrore Then
            StringaSQL = "Select SIDOrganizzazione"
            StringaSQL &= " from StoricoChiamate"
            StringaSQL &= " where SIDTipoChiamata = '" & PuntatoreTicket.SIDTipoChiamata.ToString & "'"
            StringaSQL &= "   and AnnoRiferimento = " & PuntatoreTicket.AnnoRiferimento
            StringaSQL &= "   and NumeroChiamata = " & PuntatoreTicket.NumeroChiamata
            ' A NULL DataSospensione fails the <> test and reads as not suspended, so reactivation
            ' logs the not-suspended warning for such a ticket.
            StringaSQL &= "   and DataSospensione <> " & LogiXSP_internal.TimeToString(DATA_DUMMY)
            LetturaCDB = New SqlCommand(StringaSQL, ConnessioneDB)
            Try
                DatiCDB = LetturaCDB.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not SwErrore Then
                With DatiCDB
                    If .HasRows Then
                        .Read()
                        Try
                            SIDOrganizzazione = .GetGuid(0)

                            RisultatoFunzione = True

                        Catch ex As Exception

                        End Try
                    End If
                    .Close()
                    DatiCDB = Nothing
                End With
            End If

            ConnessioneDB.Close()
        End If

        Return RisultatoFunzione
    End Function
    ''' <summary>
    ''' Reads DataApprovazione for the ticket and returns True when it differs from DATA_DUMMY. No
    ''' row, a NULL date, a failed connection or a failed query all leave the DATA_DUMMY default and
    ''' give False. It does not tell approval from disapproval; TicketApprovato does that.
    ''' </summary>
    Private Function TicketApprovatoODisapprovato(PuntatoreTicket As PuntatoreOggettoTicket) As Boolean
        Dim RisultatoFunzione As Boolean = False
        Dim ConnessioneDB As SqlConnection
        Dim LetturaCDB As SqlCommand
        Dim DatiCDB As SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim StringaSQL As String
        ' Starting at DATA_DUMMY makes every path that reads no date end as not evaluated.
        Dim DataApprovazione As DateTime = DATA_DUMMY

        ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            SwErrore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Not SwErrore Then
            StringaSQL = "Select DataApprovazione"
            StringaSQL &= " from StoricoChiamate"
            StringaSQL &= " where SIDTipoChiamata = '" & PuntatoreTicket.SIDTipoChiamata.ToString & "'"
            StringaSQL &= "   and AnnoRiferimento = " & PuntatoreTicket.AnnoRiferimento
            StringaSQL &= "   and NumeroChiamata = " & PuntatoreTicket.NumeroChiamata
            LetturaCDB = New SqlCommand(StringaSQL, ConnessioneDB)
            Try
                ' A failed query leaves DataApprovazione at DATA_DUMMY, so the function returns
                ' False after the error box.
                DatiCDB = LetturaCDB.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not SwErrore Then
                With DatiCDB
                    If .HasRows Then
                        .Read()
                        Try
                            ' GetDateTime throws on a NULL value; the Catch maps that case to
                            ' DATA_DUMMY.
                            DataApprovazione = .GetDateTime(0)

                        Catch ex As Exception
                            DataApprovazione = DATA_DUMMY
                        End Try
                    End If
                    .Close()
                    DatiCDB = Nothing
                End With
            End If

            ConnessioneDB.Close()
        End If

        ' The decision is taken after the connection is closed, from the date alone.
        If DataApprovazione <> DATA_DUMMY Then
            RisultatoFunzione = True
        Else
            RisultatoFunzione = False
        End If

        Return RisultatoFunzione
    End Function
    ''' <summary>
    ''' Reads DataApprovazione and SwChiamataApprovata in one query. Returns False when the date is
    ''' DATA_DUMMY or unreadable, otherwise the flag. Examples: date set and flag True give True;
    ''' date set and flag False give False, which the approval routine reports as disapproved; no
    ''' date gives False whatever the flag.
    ''' </summary>
    Private Function TicketApprovato(PuntatoreTicket As PuntatoreOggettoTicket) As Boolean
        Dim RisultatoFunzione As Boolean = False
        Dim ConnessioneDB As SqlConnection
        Dim LetturaCDB As SqlCommand
        Dim DatiCDB As SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim StringaSQL As String
        Dim DataApprovazione As DateTime = DATA_DUMMY
        Dim SwChiamataApprovata As Boolean = False

        ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            SwErrore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Not SwErrore Then
            ' Column 0 is the date and column 1 the Boolean flag, matching GetDateTime(0) and
            ' GetBoolean(1) below.
            StringaSQL = "Select DataApprovazione, SwChiamataApprovata"
            StringaSQL &= " from StoricoChiamate"
            StringaSQL &= " where SIDTipoChiamata = '" & PuntatoreTicket.SIDTipoChiamata.ToString & "'"
            StringaSQL &= "   and AnnoRiferimento = " & PuntatoreTicket.AnnoRiferimento
            StringaSQL &= "   and NumeroChiamata = " & PuntatoreTicket.NumeroChiamata
            LetturaCDB = New SqlCommand(StringaSQL, ConnessioneDB)
            Try
                DatiCDB = LetturaCDB.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not SwErrore Then
                With DatiCDB
                    If .HasRows Then
                        .Read()
                        Try
                            DataApprovazione = .GetDateTime(0)

                        Catch ex As Exception
                            DataApprovazione = DATA_DUMMY
                        End Try
                        Try
                            ' Read in its own Try, so a NULL flag becomes False without discarding
                            ' the date read just above.
                            SwChiamataApprovata = .GetBoolean(1)

                        Catch ex As Exception
                            SwChiamataApprovata = False
                        End Try
                    End If
                    .Close()
                    DatiCDB = Nothing
                End With
            End If

            ConnessioneDB.Close()
        End If

        ' The flag counts only when a date exists, so a True flag on a ticket without an approval
        ' date still gives False.
        If DataApprovazione = DATA_DUMMY Then
            RisultatoFunzione = False
        Else
            RisultatoFunzione = SwChiamataApprovata
        End If

        Return RisultatoFunzione
    End Function
#End Region

End Class
