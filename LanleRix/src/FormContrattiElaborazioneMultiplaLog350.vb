' Opens a modal log window that deletes a batch of contracts one at a time and adds a grid row
' with each contract's outcome. The caller passes connection settings, a processing type and the
' sorted contract list to ShowDialogConDati, which sets up the helper objects once, restores the
' saved window size and opens the dialog. The Shown handler then runs the deletion loop. The loop
' calls DoEvents, so the grid, the progress bar and close requests stay live while it runs. Two
' shared flags link the loop and FormClosing: closing during a run asks for confirmation and sets
' the stop flag the loop reads.
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Public Class FormContrattiElaborazioneMultiplaLog350
    ''' <summary>
    ''' Guard flag, so the helper objects and connection settings are set only by the first call on
    ''' this instance.
    ''' </summary>
    Private SwFinestraInizializzata_internal As Boolean = False
    ''' <summary>
    ''' True only while EseguiEliminazioneMultipla is inside its loop; FormClosing reads it to
    ''' decide whether to ask for confirmation.
    ''' </summary>
    Private SwElaborazioneInCorso_internal As Boolean = False
    Private SwRichiestaStopElaborazione_internal As Boolean = False

    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""
    Private ConnectionTimeOut_internal As Int16
    Private ListaContratti_internal As SortedList(Of String, PuntatoreOggettoContratto)
    Private TipoElaborazioneMultiplaContratti_internal As TipoLogElaborazioneMultiplaContratti = TipoLogElaborazioneMultiplaContratti.LOG_ELIMINAZIONE

    Private ColonnaDescrizioneOggetto_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneOperazione_internal As DataGridViewImageAndTextColumn
    Private LogiXSP_internal As StoredProcedures.SP
    Private Icone_internal As IconeHardware.Icone
    Private ChiaviRegistro_internal As Registry.ChiaviRegistro
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni

    ''' <summary>
    ''' After the first call this returns at once, so a later call keeps the server, database and
    ''' timeout from the first call and ignores the new arguments.
    ''' </summary>
    Private Sub InizializzaFinestra(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)
        If (SwFinestraInizializzata_internal) Then
            Exit Sub
        End If
        SwFinestraInizializzata_internal = True

        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut

        LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut)
        Icone_internal = New LanleRix.IconeHardware.Icone
        ChiaviRegistro_internal = New Registry.ChiaviRegistro
        ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
    End Sub

    Friend Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal TipoElaborazioneMultiplaContratti As TipoLogElaborazioneMultiplaContratti, ByRef ListaContratti As SortedList(Of String, PuntatoreOggettoContratto))

        ' Initialisation must come first, because the registry helper used just below is created
        ' there.
        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut)

        Me.Width = ChiaviRegistro_internal.FinestraLog_Width
        Me.Height = ChiaviRegistro_internal.FinestraLog_Height

        TipoElaborazioneMultiplaContratti_internal = TipoElaborazioneMultiplaContratti

        ' Only the reference is stored; the loop later walks this list in the SortedList's key
        ' order.
        ListaContratti_internal = ListaContratti

        ' The close button stays disabled until the Shown handler has finished processing.
        ' ShowDialog blocks until the form closes, and the button is then re-enabled for a later
        ' reuse of the form.
        ButtonChiudi.Enabled = False

        Me.ShowDialog()

        ButtonChiudi.Enabled = True
        ButtonChiudi.Select()
    End Sub

    ''' <summary>
    ''' During a run, answering Yes sets the stop flag and lets the close go ahead; the loop, still
    ''' active beneath DoEvents, stops at its next check. Answering No cancels the close. The size
    ''' is saved on both paths that actually close.
    ''' </summary>
    Private Sub FormContrattiElaborazioneMultiplaLog350_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If (SwElaborazioneInCorso_internal) Then
            If (MsgBox(My.Resources.L_esecuzione_del_comando_è_in_corso + ". " + My.Resources.Confermi_l_interruzione_dell_esecuzione, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes) Then
                SwRichiestaStopElaborazione_internal = True
                MsgBox(My.Resources.L_esecuzione_del_comando_è_stata_interrotta, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                ChiaviRegistro_internal.FinestraLog_Width = Me.Width
                ChiaviRegistro_internal.FinestraLog_Height = Me.Height
            Else
                e.Cancel = True
            End If
            Exit Sub
        End If

        ChiaviRegistro_internal.FinestraLog_Width = Me.Width
        ChiaviRegistro_internal.FinestraLog_Height = Me.Height
    End Sub

    Private Sub FormContrattiElaborazioneMultiplaLog350_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Ties the grid's height to the flow panel's Top, recomputed on every resize.
        GrigliaDatiVB.Height = FlowLayoutPanelDestra.Top
    End Sub

    Private Sub FormContrattiElaborazioneMultiplaLog350_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        ' Sets the tab order: the grid comes first, then the close button.
        Dim IndiceNuovoTabIndex As Integer = 0
        GrigliaDatiVB.TabIndex = IndiceNuovoTabIndex
        IndiceNuovoTabIndex = IndiceNuovoTabIndex + 1
        ButtonChiudi.TabIndex = IndiceNuovoTabIndex
    End Sub

    ''' <summary>
    ''' Shown fires once the form is visible, so the rows and progress appear while the work runs.
    ''' Only LOG_ELIMINAZIONE triggers any processing; any other type leaves the grid empty and
    ''' simply enables the close button.
    ''' </summary>
    Private Sub FormContrattiElaborazioneMultiplaLog350_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Select Case TipoElaborazioneMultiplaContratti_internal
            Case TipoLogElaborazioneMultiplaContratti.LOG_ELIMINAZIONE
                Me.Text = My.Resources.Eliminazione_contratti
                EseguiEliminazioneMultipla()
        End Select

        GrigliaDatiVB.AutoResizeColumns()

        ButtonChiudi.Enabled = True
    End Sub

    Public Sub GlobalizzaControlli()
        ButtonChiudi.Text = My.Resources.Chiudi_finestra
    End Sub

    ''' <summary>
    ''' Clears and rebuilds both columns at the start of each run; every row added later depends on
    ''' these columns existing.
    ''' </summary>
    Public Sub AggiungiTestataTabellaMessaggi()
        ColonnaDescrizioneOggetto_internal = New DataGridViewImageAndTextColumn
        ColonnaDescrizioneOperazione_internal = New DataGridViewImageAndTextColumn

        GrigliaDatiVB.Columns.Clear()

        'ColonnaDescrizioneOggetto
        ColonnaDescrizioneOggetto_internal.ValueType = (New String("")).GetType()
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        ColonnaDescrizioneOggetto_internal.HeaderText = My.Resources.Oggetto
        ' This name and "ColonnaMessaggio" below are the keys AggiungiRigaTabellaMessaggi uses to
        ' find the cells, so they must stay in step with that method.
        ColonnaDescrizioneOggetto_internal.Name = "ColonnaOggetto"
        ColonnaDescrizioneOggetto_internal.Visible = True
        ColonnaDescrizioneOggetto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneOggetto_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOggetto_internal)

        'ColonnaDescrizioneOperazione
        ColonnaDescrizioneOperazione_internal.ValueType = (New String("")).GetType()
        ColonnaDescrizioneOperazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneOperazione_internal.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOperazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        ColonnaDescrizioneOperazione_internal.HeaderText = My.Resources.Messaggio
        ColonnaDescrizioneOperazione_internal.Name = "ColonnaMessaggio"
        ColonnaDescrizioneOperazione_internal.Visible = True
        ColonnaDescrizioneOperazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneOperazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperazione_internal)
    End Sub

    ''' <summary>
    ''' The first cell holds the action icon (TipoIconaAzione is a key into the image list) and the
    ''' object description followed by the action text. The second cell holds the message, with an
    ''' icon and colour chosen by the outcome.
    ''' </summary>
    Private Sub AggiungiRigaTabellaMessaggi(ByVal DescrizioneEstesaOggetto As String, ByVal TipoIconaAzione As String, ByVal TipoMessaggioEsito As TipoRigaLog, ByVal DescrizioneAzione As String, ByVal StringaMessaggio As String)
        Dim NuovoIndice As Integer

        'crea auova riga
        NuovoIndice = GrigliaDatiVB.Rows.Add()
        Dim nuovaRiga As DataGridViewRow = GrigliaDatiVB.Rows(NuovoIndice)
        Dim nuovaCella As DataGridViewImageAndTextCell

        'Agguinge descrizione oggetto
        nuovaCella = GrigliaDatiVB(GrigliaDatiVB.Columns("ColonnaOggetto").Index, NuovoIndice)
        nuovaCella.Immagine = Icone_internal.ImageListDinamica.Images(TipoIconaAzione)
        nuovaCella.Testo = DescrizioneEstesaOggetto + " " + DescrizioneAzione

        ' Agguinge il messaggio
        nuovaCella = GrigliaDatiVB(GrigliaDatiVB.Columns("ColonnaMessaggio").Index, NuovoIndice)
        ' A TipoRigaLog value outside these three cases keeps the default colour and gets no icon.
        Select Case TipoMessaggioEsito
            Case TipoRigaLog.RIGA_INFO
                nuovaCella.Style.ForeColor = Color.Black
                nuovaCella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_INFO)
            Case TipoRigaLog.RIGA_WARNING
                nuovaCella.Style.ForeColor = Color.Black
                nuovaCella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_WARNING)
            Case TipoRigaLog.RIGA_ERRORE
                nuovaCella.Style.ForeColor = Color.Red
                nuovaCella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_ERRORE)
        End Select
        nuovaCella.Testo = StringaMessaggio
        nuovaCella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

        ' Columns are resized only while the new row is inside, or just below, the visible range.
        ' For example, with first displayed row 0 and 20 rows shown, rows 0 to 20 trigger a resize
        ' and row 21 onward does not.
        If (NuovoIndice <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False)) Then
            GrigliaDatiVB.AutoResizeColumns()
        End If
    End Sub

    Private Sub EseguiEliminazioneMultipla()
        Dim Descrizione As String = ""
        Dim qi As Integer = 0
        Dim DescrizioneOggetto As String
        Dim SIDOrganizzazione As Guid
        Dim DescrizioneErroreAccessoAlContratto As String = ""

        ' The flags are set before any DoEvents call, so a close request during the run always
        ' sees the run as active. A stop left over from an earlier run is reset here.
        SwElaborazioneInCorso_internal = True
        SwRichiestaStopElaborazione_internal = False
        Me.Cursor = Cursors.WaitCursor
        ' Each contract, whatever its outcome, adds one to the value, so the value ends at exactly
        ' Maximum when the run is not stopped. With an empty list the loop is skipped and the end
        ' message still appears.
        ProgressBarEsecuzioneOperazioni.Maximum = ListaContratti_internal.Count
        ProgressBarEsecuzioneOperazioni.Value = 0
        ProgressBarEsecuzioneOperazioni.Visible = True

        AggiungiTestataTabellaMessaggi()

        For Each v As KeyValuePair(Of String, PuntatoreOggettoContratto) In ListaContratti_internal
            Application.DoEvents()
            ' The stop flag is checked after pumping messages, so a stop confirmed during
            ' DoEvents ends the run before the next contract is processed.
            If (SwRichiestaStopElaborazione_internal) Then
                Exit For
            End If

            ' This call's result decides the branch. The local SIDOrganizzazione and
            ' DescrizioneErroreAccessoAlContratto passed here are the ones read later, in the
            ' description and delete calls or in the error row.
            If (ModuliComuni_internal.LeggiPosizioneContratto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, v.Value.SIDOrganizzazione, v.Value.SIDContratto, SIDOrganizzazione, DescrizioneErroreAccessoAlContratto)) Then
                DescrizioneOggetto = ModuliComuni_internal.LeggiDescrizioneContratto350(NomeServer_internal, NomeDataBase_internal, v.Value.SIDOrganizzazione, SIDOrganizzazione, v.Value.SIDContratto)

                ' The outcome is not returned. It is read afterwards from ErroreProcedura and
                ' DescrizioneErrore on the same SP instance.
                LogiXSP_internal.SPContrattoElimina(NomeServer_internal, NomeDataBase_internal, False, v.Value.SIDOrganizzazione, SIDOrganizzazione, v.Value.SIDContratto)
                If (LogiXSP_internal.ErroreProcedura) Then
                    Descrizione = LogiXSP_internal.DescrizioneErrore
                    AggiungiRigaTabellaMessaggi(DescrizioneOggetto, Icone_internal.MASCHERA_VIETATO, TipoRigaLog.RIGA_ERRORE, My.Resources.Eliminazione_oggetto, Descrizione)
                Else
                    Descrizione = My.Resources.Comando_eseguito_correttamente
                    AggiungiRigaTabellaMessaggi(DescrizioneOggetto, Icone_internal.MASCHERA_VIETATO, TipoRigaLog.RIGA_INFO, My.Resources.Eliminazione_oggetto, Descrizione)
                End If

            Else
                ' No description was read for this contract, so the row shows its SIDContratto as
                ' text together with the access error.
                AggiungiRigaTabellaMessaggi(v.Value.SIDContratto.ToString, Icone_internal.MASCHERA_VIETATO, TipoRigaLog.RIGA_ERRORE, My.Resources.Eliminazione_oggetto, DescrizioneErroreAccessoAlContratto)
            End If

            qi = qi + 1
            ProgressBarEsecuzioneOperazioni.Value = qi
        Next

        ' Reached both when all contracts are done and after a stop request, so the cursor,
        ' progress bar and flag are always restored and the end message is shown in both cases.
        Me.Cursor = Cursors.Default
        ProgressBarEsecuzioneOperazioni.Visible = False
        SwElaborazioneInCorso_internal = False

        MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)
    End Sub

    Private Sub ButtonChiudi_Click(sender As Object, e As EventArgs) Handles ButtonChiudi.Click
        ' Closing goes through FormClosing, which saves the window size for the next opening.
        Me.Close()
    End Sub
End Class
