' Runs one bulk operation (transfer, exit or deletion) over a caller-supplied list of workstations
' inside a modal log window, and writes one grid row per workstation with the outcome.
' ShowDialogConDati stores the server, database, operation type and list, then opens the window.
' The Shown handler dispatches to the matching Esegui routine, which may first ask for a
' destination and/or a reason through child dialogs. Each routine reads the workstation's current
' position and then calls the stored-procedure wrapper, checking its error flag. The loops pump
' messages with DoEvents, so FormClosing can set a stop flag that the loop polls at the start of
' each iteration.
Option Strict Off
Option Explicit On

Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.Registry
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni
Imports LanleRix.Forms

Partial Public Class FormPostazioniElaborazioneMultiplaLog350
    ''' <summary>
    ''' One-time guard for InizializzaFinestra, so later calls to ShowDialogConDati on the same
    ''' instance keep the first server, database, timeout and helper objects.
    ''' </summary>
    Dim SwFinestraInizializzata_internal As Boolean = False
    ''' <summary>
    ''' True only while an Esegui loop is running; FormClosing uses it to decide whether to ask
    ''' before letting the window close.
    ''' </summary>
    Dim SwElaborazioneInCorso_internal As Boolean = False
    ''' <summary>
    ''' Set by FormClosing when the user confirms the interruption, and checked at the top of each
    ''' loop iteration. ShowDialogConDati resets it before every run.
    ''' </summary>
    Dim SwRichiestaStopElaborazione_internal As Boolean = False
    Dim NomeServer_internal As String = "", NomeDataBase_internal As String = ""
    Dim ConnectionTimeOut_internal As Short
    ''' <summary>
    ''' Held by reference from the caller and iterated in SortedList key order, so log rows appear
    ''' sorted by key rather than in insertion order.
    ''' </summary>
    Dim ListaPostazioni_internal As SortedList(Of String, PuntatoreOggettoPostazione)
    ''' <summary>
    ''' Read in the Shown handler to choose which routine to run and which window title to show.
    ''' </summary>
    Dim TipoElaborazioneMultiplaPostazioni_internal As TipoLogElaborazioneMultiplaPostazioni = TipoLogElaborazioneMultiplaPostazioni.LOG_TRASFERIMENTO

    ''' <summary>
    ''' Both column fields are recreated on each call to AggiungiTestataTabellaMessaggi, replacing
    ''' any previous grid columns.
    ''' </summary>
    Dim ColonnaDescrizioneOggetto_internal As DataGridViewImageAndTextColumn
    Dim ColonnaDescrizioneOperazione_internal As DataGridViewImageAndTextColumn

    Dim LogiXSP_internal As SP
    Dim Icone_internal As Icone
    Dim ChiaviRegistro_internal As ChiaviRegistro
    Dim ModuliComuni_internal As ModuliComuni.ModuliComuni


    ''' <summary>
    ''' Copies the connection settings into fields and builds the stored-procedure, icon, registry
    ''' and common-module helpers, which every other method uses. It must run before any of them,
    ''' which is why ShowDialogConDati calls it first.
    ''' </summary>
    Private Sub InizializzaFinestra(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short)
        If SwFinestraInizializzata_internal = False Then
            'Inizializzo i valori di classe
            SwFinestraInizializzata_internal = True


            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            LogiXSP_internal = New SP(ConnectionTimeOut)
            Icone_internal = New Icone
            ChiaviRegistro_internal = New ChiaviRegistro
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        End If
    End Sub

    ''' <summary>
    ''' Restores the window size saved in the registry, stores the operation type and list, then
    ''' blocks in ShowDialog. The actual processing starts from the Shown handler, not from here.
    ''' The close button stays disabled until that processing finishes.
    ''' </summary>
    Friend Overloads Sub ShowDialogConDati(NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Short, TipoElaborazioneMultiplaPostazioni As TipoLogElaborazioneMultiplaPostazioni, ByRef ListaPostazioni As SortedList(Of String, PuntatoreOggettoPostazione))

        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut)

        Me.Width = ChiaviRegistro_internal.FinestraLog_Width
        Me.Height = ChiaviRegistro_internal.FinestraLog_Height

        TipoElaborazioneMultiplaPostazioni_internal = TipoElaborazioneMultiplaPostazioni

        ListaPostazioni_internal = ListaPostazioni

        ButtonChiudi.Enabled = False
        SwRichiestaStopElaborazione_internal = False
        Me.ShowDialog()

        ButtonChiudi.Enabled = True
        ButtonChiudi.Select()
    End Sub

    ''' <summary>
    ''' If a run is in progress, closing needs the user's confirmation: Yes raises the stop flag and
    ''' lets the close go on, No cancels it. The window size is saved to the registry on every path
    ''' that allows closing, but not when the close is cancelled.
    ''' </summary>
    Private Sub FormPostazioniElaborazioneMultiplaLog350_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If SwElaborazioneInCorso_internal Then
            If MsgBox(My.Resources.L_esecuzione_del_comando_è_in_corso & ". " & My.Resources.Confermi_l_interruzione_dell_esecuzione, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                SwRichiestaStopElaborazione_internal = True
                MsgBox(My.Resources.L_esecuzione_del_comando_è_stata_interrotta, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

                ' The close continues while the loop is still inside a DoEvents call. The loop
                ' only exits when it next checks the flag.
                ChiaviRegistro_internal.FinestraLog_Width = Me.Width
                ChiaviRegistro_internal.FinestraLog_Height = Me.Height
            Else
                e.Cancel = True
            End If
        Else
            ChiaviRegistro_internal.FinestraLog_Width = Me.Width
            ChiaviRegistro_internal.FinestraLog_Height = Me.Height
        End If
    End Sub

    Private Sub FormPostazioniElaborazioneMultiplaLog350_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Makes the grid stretch down to the top edge of the right-hand panel, so it fills the
        ' space above the buttons whenever the form is resized.
        GrigliaDatiVB.Height = FlowLayoutPanelDestra.Top
    End Sub

    Private Sub FormPostazioniElaborazioneMultiplaLog350_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        ' Fixed tab order: the grid gets 0 and the close button gets 1.
        Dim Indice As Integer = 0

        GrigliaDatiVB.TabIndex = Indice
        Indice += 1

        ButtonChiudi.TabIndex = Indice

    End Sub


    ''' <summary>
    ''' Runs the processing once the window is visible, so the log rows and progress bar are drawn
    ''' as they are produced. Only the three listed operation types start work. Any other value just
    ''' resizes the columns and enables the close button.
    ''' </summary>
    Private Sub FormPostazioniElaborazioneMultiplaLog350_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Select Case TipoElaborazioneMultiplaPostazioni_internal
            Case TipoLogElaborazioneMultiplaPostazioni.LOG_TRASFERIMENTO
                Me.Text = My.Resources.Trasferimento_postazioni
                EseguiSpostamentoMultiplo()

            Case TipoLogElaborazioneMultiplaPostazioni.LOG_SCARICO
                Me.Text = My.Resources.Uscita_postazioni
                EseguiUscitaMultipla()

            Case TipoLogElaborazioneMultiplaPostazioni.LOG_ELIMINAZIONE
                Me.Text = My.Resources.Eliminazione_postazioni
                EseguiEliminazioneMultipla()

        End Select

        GrigliaDatiVB.AutoResizeColumns()

        ButtonChiudi.Enabled = True
    End Sub


    Sub GlobalizzaControlli()
        ButtonChiudi.Text = My.Resources.Chiudi_finestra
    End Sub


    ''' <summary>
    ''' Clears the grid and adds two image-and-text columns. Their names, ColonnaOggetto and
    ''' ColonnaMessaggio, are the keys AggiungiRigaTabellaMessaggi uses to find cells, so those
    ''' names must stay in step. Every routine calls this before its loop.
    ''' </summary>
    Sub AggiungiTestataTabellaMessaggi()
        ColonnaDescrizioneOggetto_internal = New DataGridViewImageAndTextColumn
        ColonnaDescrizioneOperazione_internal = New DataGridViewImageAndTextColumn

        GrigliaDatiVB.Columns.Clear()

        ColonnaDescrizioneOggetto_internal.ValueType = "".GetType
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneOggetto_internal.HeaderText = My.Resources.Oggetto
        ColonnaDescrizioneOggetto_internal.Name = "ColonnaOggetto"
        ColonnaDescrizioneOggetto_internal.Visible = True
        ColonnaDescrizioneOggetto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneOggetto_internal.SortMode = DataGridViewColumnSortMode.Automatic

        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOggetto_internal)


        ColonnaDescrizioneOperazione_internal.ValueType = "".GetType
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
    ''' Adds one log row. The object cell shows the action icon and the text "object description +
    ''' action". The message cell's icon and colour depend on the outcome: info and warning are
    ''' black, error is red. An outcome outside the three cases keeps the default colour and gets no
    ''' icon. Option Strict Off lets the plain grid cell be assigned to the image-and-text cell
    ''' variable, which only works because the columns were created as that type.
    ''' </summary>
    Private Sub AggiungiRigaTabellaMessaggi(DescrizioneEstesaOggetto As String, TipoIconaAzione As String, TipoMessaggioEsito As TipoRigaLog, DescrizioneAzione As String, StringaMessaggio As String)
        Dim NuovaRiga As Integer, Riga As DataGridViewRow

        Dim CellaCorrente As DataGridViewImageAndTextCell

        NuovaRiga = GrigliaDatiVB.Rows.Add()
        Riga = GrigliaDatiVB.Rows(NuovaRiga)

        'COLONNA OGGETTO
        CellaCorrente = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("ColonnaOggetto").Index, NuovaRiga)
        ' The icon is looked up by key in the dynamic image list, so TipoIconaAzione must be one
        ' of the Icone keys, such as IMMAGINE_INGRESSO.
        CellaCorrente.Immagine = Icone_internal.ImageListDinamica.Images(TipoIconaAzione)
        CellaCorrente.Testo = DescrizioneEstesaOggetto & " " & DescrizioneAzione

        'COLONNA MESSAGGIO
        CellaCorrente = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("ColonnaMessaggio").Index, NuovaRiga)

        Select Case TipoMessaggioEsito
            Case TipoRigaLog.RIGA_INFO
                CellaCorrente.Style.ForeColor = Drawing.Color.Black
                CellaCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_INFO)
            Case TipoRigaLog.RIGA_WARNING
                CellaCorrente.Style.ForeColor = Drawing.Color.Black
                CellaCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_WARNING)
            Case TipoRigaLog.RIGA_ERRORE
                CellaCorrente.Style.ForeColor = Drawing.Color.Red
                CellaCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_ERRORE)
        End Select

        CellaCorrente.Testo = StringaMessaggio

        CellaCorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

        ' Columns are only resized while the new row is within the visible area. For example, with
        ' first visible row 0 and 10 rows shown, rows 0 to 10 trigger a resize and row 11 onward
        ' does not, which keeps long runs fast. The Shown handler resizes once more at the end.
        If NuovaRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
            GrigliaDatiVB.AutoResizeColumns()
        End If

    End Sub

    ''' <summary>
    ''' First opens the structure browser for a destination, passing the first workstation's
    ''' organization. The list therefore needs at least one entry, or Values(0) throws. Next comes
    ''' the reason dialog. Then each workstation is moved from the position read for it just now to
    ''' the single chosen destination.
    ''' </summary>
    Private Sub EseguiSpostamentoMultiplo()

        Dim OrganizzOrig As Guid, SubRoomOrig As Guid, CdCOrig As Guid, PostazOrig As Guid, TipoCausaleOrig As Guid

        Dim FinestraSpostamentoOggetto As New FormTrasferisciHardwareCausale
        Dim FinestraSelezioneOrg As New FormSfogliaStruttura

        Dim Cont As Integer = 0
        Dim KeyPerDescrizioneLog As String
        Dim OrganizzDest As Guid = GUID_NULLO, SubRoomDest As Guid = GUID_NULLO, CdCDest As Guid = GUID_NULLO, PostazDest As Guid = GUID_NULLO, TipoCausaleDest As Guid = GUID_NULLO
        Dim CodiceSIDHex As String = "", MessaggioTraceUscita As String = "", DescrCausaleSpostamento As String = ""

        'SCELTA DELLA DESTINAZIONE
        FinestraSelezioneOrg.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, LanleRix.Forms.TipoRicerca.TRASFERISCI_POSTAZIONE, ListaPostazioni_internal.Values(0).SIDOrganizzazione, OrganizzDest, SubRoomDest, CdCDest, PostazDest, TipoCausaleDest)
        ' A null causal-type GUID after the browser closes means no destination was picked.
        ' Nothing is processed, but the dialogs are still disposed and the final message is still
        ' shown.
        If TipoCausaleDest <> GUID_NULLO Then

            'SCELTA DELLA CAUSALE DI SPOSTAMENTO
            If FinestraSpostamentoOggetto.ShowDialogConDati(DescrCausaleSpostamento) = DialogResult.OK Then

                ' Set before the loop so FormClosing asks for confirmation during the run.
                SwElaborazioneInCorso_internal = True


                Me.Cursor = Cursors.WaitCursor

                ' The maximum is the list count, but Cont only grows when the position read
                ' succeeds. After any read failure, the bar stops short of full.
                ProgressBarEsecuzioneOperazioni.Maximum = ListaPostazioni_internal.Count
                ProgressBarEsecuzioneOperazioni.Value = 0
                ProgressBarEsecuzioneOperazioni.Visible = True

                'TESTATA DEL REGISTRO
                AggiungiTestataTabellaMessaggi()

                'CORPO DEL REGISTRO
                For Each PostazioneCorrente As KeyValuePair(Of String, PuntatoreOggettoPostazione) In ListaPostazioni_internal
                    ' The stop check comes before DoEvents. A close confirmed during this
                    ' iteration's DoEvents or database calls ends the loop at the next iteration.
                    If SwRichiestaStopElaborazione_internal Then
                        Exit For
                    End If
                    Application.DoEvents()

                    ' The extended description is read before the position, so even a failed
                    ' position read produces a row that names the workstation.
                    KeyPerDescrizioneLog = LogiXSP_internal.LeggiDescrizionePostazioneEstesa(NomeServer_internal, NomeDataBase_internal, PostazioneCorrente.Value.SIDOrganizzazione, PostazioneCorrente.Value.SIDPostazione)

                    ' On success, this fills the five origin GUIDs by reference, and they feed the
                    ' move call. On failure, the text left in CodiceSIDHex becomes the logged
                    ' error message.
                    If ModuliComuni_internal.LeggiPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PostazioneCorrente.Value.SIDOrganizzazione, PostazioneCorrente.Value.SIDPostazione, OrganizzOrig, SubRoomOrig, CdCOrig, PostazOrig, TipoCausaleOrig, CodiceSIDHex) Then
                        'PROVVEDO ALLO SPOSTAMENTO DELLA POSTAZIONE
                        LogiXSP_internal.SPPostazioneSposta(NomeServer_internal, NomeDataBase_internal, False, PostazioneCorrente.Value.SIDOrganizzazione, OrganizzOrig, SubRoomOrig, CdCOrig, PostazOrig, TipoCausaleOrig, OrganizzDest, SubRoomDest, CdCDest, PostazDest, TipoCausaleDest, PostazioneCorrente.Value.SIDPostazione, DescrCausaleSpostamento)

                        ' The wrapper reports its outcome through the ErroreProcedura and
                        ' DescrizioneErrore properties, not through a return value, so they must
                        ' be read right after each call.
                        If LogiXSP_internal.ErroreProcedura Then
                            MessaggioTraceUscita = LogiXSP_internal.DescrizioneErrore
                            'AGGIUNGO UNA RIGA DI ERRORE
                            AggiungiRigaTabellaMessaggi(KeyPerDescrizioneLog, Icone_internal.IMMAGINE_INGRESSO, TipoRigaLog.RIGA_ERRORE, My.Resources.Trasferimento_postazione, MessaggioTraceUscita)
                        Else
                            MessaggioTraceUscita = My.Resources.Comando_eseguito_correttamente
                            'AGGIUNGO UNA RIGA DI ESEGUITO CORRETTAMENTE
                            AggiungiRigaTabellaMessaggi(KeyPerDescrizioneLog, Icone_internal.IMMAGINE_INGRESSO, TipoRigaLog.RIGA_INFO, My.Resources.Trasferimento_postazione, MessaggioTraceUscita)
                        End If

                        'AGGIORNO LA BARRA DI PROGRESSO
                        Cont += 1
                        ProgressBarEsecuzioneOperazioni.Value = Cont
                    Else
                        'AGGIUNGO UNA RIGA DI ERRORE
                        AggiungiRigaTabellaMessaggi(KeyPerDescrizioneLog, Icone_internal.IMMAGINE_INGRESSO, TipoRigaLog.RIGA_ERRORE, My.Resources.Trasferimento_postazione, CodiceSIDHex)
                    End If
                Next

                Me.Cursor = Cursors.Default

                ProgressBarEsecuzioneOperazioni.Visible = False

                ' Cleared before the final message box, so closing after this point needs no
                ' confirmation.
                SwElaborazioneInCorso_internal = False
            End If
        End If

        ' The child dialogs are created on every run and disposed here on every path, whether or
        ' not a destination or reason was chosen.
        FinestraSpostamentoOggetto.Dispose()
        FinestraSelezioneOrg.Dispose()

        MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)
    End Sub

    ''' <summary>
    ''' Same flow as the transfer, without a destination browser. Only a reason is asked for. If
    ''' that dialog does not return OK, the routine skips to the final message.
    ''' </summary>
    Private Sub EseguiUscitaMultipla()

        Dim OrganizzOrig As Guid, SubRoomOrig As Guid, CdCOrig As Guid, PostazOrig As Guid, TipoCausaleOrig As Guid

        Dim FinestraSpostamentoOggetto As New FormTrasferisciHardwareCausale

        Dim Cont As Integer = 0
        Dim KeyPerDescrizioneLog As String
        Dim MessaggioTraceUscita As String = "", CodiceSIDHex As String = "", DescrizioneCausale As String = ""

        'SCELTA DELLA CAUSALE DI USCITA
        If FinestraSpostamentoOggetto.ShowDialogConDati(DescrizioneCausale) = DialogResult.OK Then

            SwElaborazioneInCorso_internal = True

            Me.Cursor = Cursors.WaitCursor

            ProgressBarEsecuzioneOperazioni.Maximum = ListaPostazioni_internal.Count
            ProgressBarEsecuzioneOperazioni.Value = 0
            ProgressBarEsecuzioneOperazioni.Visible = True

            'TESTATA DEL REGISTRO
            AggiungiTestataTabellaMessaggi()

            'CORPO DEL REGISTRO
            For Each PostazCorrente As KeyValuePair(Of String, PuntatoreOggettoPostazione) In ListaPostazioni_internal
                If SwRichiestaStopElaborazione_internal Then
                    Exit For
                End If
                Application.DoEvents()

                KeyPerDescrizioneLog = LogiXSP_internal.LeggiDescrizionePostazioneEstesa(NomeServer_internal, NomeDataBase_internal, PostazCorrente.Value.SIDOrganizzazione, PostazCorrente.Value.SIDPostazione)

                If ModuliComuni_internal.LeggiPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PostazCorrente.Value.SIDOrganizzazione, PostazCorrente.Value.SIDPostazione, OrganizzOrig, SubRoomOrig, CdCOrig, PostazOrig, TipoCausaleOrig, CodiceSIDHex) Then
                    'PROVVEDO ALLO SPOSTAMENTO DELLA POSTAZIONE
                    LogiXSP_internal.SPPostazioneSposta(NomeServer_internal, NomeDataBase_internal, False, PostazCorrente.Value.SIDOrganizzazione, OrganizzOrig, SubRoomOrig, CdCOrig, PostazOrig, TipoCausaleOrig, ModuloInizio.GUID_SISTEMA, ModuloInizio.GUID_SISTEMA, ModuloInizio.GUID_SISTEMA, ModuloInizio.GUID_SISTEMA, ModuloInizio.GUID_ROOM_USCITA, PostazCorrente.Value.SIDPostazione, DescrizioneCausale)

                    If LogiXSP_internal.ErroreProcedura Then
                        MessaggioTraceUscita = LogiXSP_internal.DescrizioneErrore
                        'AGGIUNGO UNA RIGA DI ERRORE
                        AggiungiRigaTabellaMessaggi(KeyPerDescrizioneLog, Icone_internal.IMMAGINE_USCITA, TipoRigaLog.RIGA_ERRORE, My.Resources.Dismissione_postazione, MessaggioTraceUscita)
                    Else
                        MessaggioTraceUscita = My.Resources.Comando_eseguito_correttamente
                        'AGGIUNGO UNA RIGA DI ESEGUITO CORRETTAMENTE
                        AggiungiRigaTabellaMessaggi(KeyPerDescrizioneLog, Icone_internal.IMMAGINE_USCITA, TipoRigaLog.RIGA_INFO, My.Resources.Dismissione_postazione, MessaggioTraceUscita)
                    End If

                    'AGGIORNO LA BARRA DI PROGRESSO
                    Cont += 1
                    ProgressBarEsecuzioneOperazioni.Value = Cont
                Else
                    'AGGIUNGO UNA RIGA DI ERRORE
                    AggiungiRigaTabellaMessaggi(KeyPerDescrizioneLog, Icone_internal.IMMAGINE_USCITA, TipoRigaLog.RIGA_ERRORE, My.Resources.Dismissione_postazione, CodiceSIDHex)
                End If


            Next

            Me.Cursor = Cursors.Default

            ProgressBarEsecuzioneOperazioni.Visible = False

            SwElaborazioneInCorso_internal = False
        End If

        FinestraSpostamentoOggetto.Dispose()

        MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)
    End Sub

    ''' <summary>
    ''' Starts deleting at once, with no destination or reason dialog. Each workstation's current
    ''' position is read first, because SPPostazioneElimina takes the origin GUIDs along with the
    ''' workstation GUID.
    ''' </summary>
    Private Sub EseguiEliminazioneMultipla()

        Dim OrganizzOrig As Guid, SubRoomOrig As Guid, CdCOrig As Guid, PostazOrig As Guid, TipoCausaleOrig As Guid

        ' Used twice: as the text slot filled by LeggiPosizionePostazione, which is logged when
        ' the read fails, and as the logged outcome message after the delete call.
        Dim MessaggioTraceEliminazione As String = ""
        Dim Cont As Integer = 0

        ' Set before the loop so FormClosing asks for confirmation during the run.
        SwElaborazioneInCorso_internal = True

        Me.Cursor = Cursors.WaitCursor

        ProgressBarEsecuzioneOperazioni.Maximum = ListaPostazioni_internal.Count
        ProgressBarEsecuzioneOperazioni.Value = 0
        ProgressBarEsecuzioneOperazioni.Visible = True

        'TESTATA DEL REGISTRO
        AggiungiTestataTabellaMessaggi()

        'CORPO DEL REGISTRO
        For Each PostazCorrente As KeyValuePair(Of String, PuntatoreOggettoPostazione) In ListaPostazioni_internal
            If SwRichiestaStopElaborazione_internal Then
                Exit For
            End If
            Application.DoEvents()

            Dim KeyPerDescrizioneLog As String = LogiXSP_internal.LeggiDescrizionePostazioneEstesa(NomeServer_internal, NomeDataBase_internal, PostazCorrente.Value.SIDOrganizzazione, PostazCorrente.Value.SIDPostazione)

            ' On success, this fills the origin GUIDs used by the delete. On failure,
            ' MessaggioTraceEliminazione keeps the text set by this call, which becomes the error
            ' row's message.
            If ModuliComuni_internal.LeggiPosizionePostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PostazCorrente.Value.SIDOrganizzazione, PostazCorrente.Value.SIDPostazione, OrganizzOrig, SubRoomOrig, CdCOrig, PostazOrig, TipoCausaleOrig, MessaggioTraceEliminazione) Then
                'PROVVEDO ALLA CANCELLAZIONE DELLA POSTAZIONE SELEZIONATA
                LogiXSP_internal.SPPostazioneElimina(NomeServer_internal, NomeDataBase_internal, False, PostazCorrente.Value.SIDOrganizzazione, OrganizzOrig, SubRoomOrig, CdCOrig, PostazOrig, TipoCausaleOrig, PostazCorrente.Value.SIDPostazione)

                If LogiXSP_internal.ErroreProcedura Then
                    MessaggioTraceEliminazione = LogiXSP_internal.DescrizioneErrore
                    'AGGIUNGO UNA RIGA DI ERRORE
                    AggiungiRigaTabellaMessaggi(KeyPerDescrizioneLog, Icone_internal.MASCHERA_VIETATO, TipoRigaLog.RIGA_ERRORE, My.Resources.Eliminazione_oggetto, MessaggioTraceEliminazione)
                Else
                    MessaggioTraceEliminazione = My.Resources.Comando_eseguito_correttamente
                    'AGGIUNGO UNA RIGA DI ESEGUITO CORRETTAMENTE
                    AggiungiRigaTabellaMessaggi(KeyPerDescrizioneLog, Icone_internal.MASCHERA_VIETATO, TipoRigaLog.RIGA_INFO, My.Resources.Eliminazione_oggetto, MessaggioTraceEliminazione)
                End If

                'AGGIORNO LA BARRA DI PROGRESSO
                Cont += 1
                ProgressBarEsecuzioneOperazioni.Value = Cont
            Else

                'AGGIUNGO UNA RIGA DI ERRORE
                AggiungiRigaTabellaMessaggi(KeyPerDescrizioneLog, Icone_internal.MASCHERA_VIETATO, TipoRigaLog.RIGA_ERRORE, My.Resources.Eliminazione_oggetto, MessaggioTraceEliminazione)
            End If
        Next

        Me.Cursor = Cursors.Default

        ProgressBarEsecuzioneOperazioni.Visible = False

        ' Cleared before the final message box, so closing after this point needs no confirmation.
        SwElaborazioneInCorso_internal = False

        MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)
    End Sub

    ''' <summary>
    ''' Goes through FormClosing, so during a run this shows the interruption prompt instead of
    ''' closing straight away.
    ''' </summary>
    Private Sub ButtonChiudi_Click(sender As Object, e As EventArgs) Handles ButtonChiudi.Click
        Me.Close()
    End Sub
End Class
