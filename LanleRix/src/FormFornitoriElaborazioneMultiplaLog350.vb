' Shows a modal log window that deletes a batch of suppliers one at a time and writes each outcome
' as a row in a two-column grid. The caller invokes ShowDialogConDati with the connection data,
' the kind of batch and the supplier list. That method prepares the helpers once, restores the
' saved window size and blocks in ShowDialog. The Shown handler then runs the deletion loop when
' the kind is LOG_ELIMINAZIONE. The loop and FormClosing share the in-progress and stop flags, so
' closing the window mid-run asks for confirmation and ends the loop early.
Option Explicit On

Public Class FormFornitoriElaborazioneMultiplaLog350
    ''' <summary>
    ''' Guards InizializzaFinestra so connection data and helpers are set only on the first call;
    ''' later ShowDialogConDati calls on the same instance keep the first server, database and
    ''' timeout.
    ''' </summary>
    Private SwFinestraInizializzata_internal As Boolean = False

    ''' <summary>
    ''' True only while EseguiEliminazioneMultipla runs; FormClosing reads it to decide whether
    ''' closing needs confirmation.
    ''' </summary>
    Private SwElaborazioneInCorso_internal As Boolean = False
    ''' <summary>
    ''' Set by FormClosing when the user confirms interruption, read at the top of each loop
    ''' iteration, and reset at the start of every run.
    ''' </summary>
    Private SwRichiestaStopElaborazione_internal As Boolean = False

    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""
    Private ConnectionTimeOut_internal As Short

    ''' <summary>
    ''' Being a SortedList, enumeration follows key order, so suppliers are processed sorted by key;
    ''' values supply the organization and supplier SIDs for the read and delete calls.
    ''' </summary>
    Private ListaFornitori_internal As SortedList(Of String, StoredProcedures.PuntatoreOggettoFornitore)
    ''' <summary>
    ''' Only LOG_ELIMINAZIONE starts processing in the Shown handler; any other value leaves the
    ''' grid empty.
    ''' </summary>
    Private TipoElaborazioneMultiplaFornitori_internal As TipoLogElaborazioneMultiplaFornitori = TipoLogElaborazioneMultiplaFornitori.LOG_ELIMINAZIONE

    Private ColonnaDescrizioneOggetto_internal As ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneOperazione_internal As ImageControls.DataGridViewImageAndTextColumn

    Private LogiXSP_internal As StoredProcedures.SP
    Private Icone_internal As IconeHardware.Icone

    Private ChiaviRegistro_internal As Registry.ChiaviRegistro
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni

    ' ************************************************************************************************
    ' InizializzaFinestra
    ' ************************************************************************************************
    Private Sub InizializzaFinestra(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short)
        If Not SwFinestraInizializzata_internal Then
            SwFinestraInizializzata_internal = True

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut)
            Icone_internal = New IconeHardware.Icone

            ChiaviRegistro_internal = New Registry.ChiaviRegistro
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        End If
    End Sub

    ' ************************************************************************************************
    ' ShowDialogConDati
    ' ************************************************************************************************
    Friend Overloads Sub ShowDialogConDati(NomeServer As String, NomeDataBase As String,
                                           ConnectionTimeOut As Short, TipoElaborazioneMultiplaFornitori As TipoLogElaborazioneMultiplaFornitori,
                                           ByRef ListaFornitori As SortedList(Of String, StoredProcedures.PuntatoreOggettoFornitore))


        ' *** Inizializza la finestra
        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' The saved size is applied before ShowDialog so the window opens at the size stored by
        ' the last FormClosing.
        Me.Width = ChiaviRegistro_internal.FinestraLog_Width
        Me.Height = ChiaviRegistro_internal.FinestraLog_Height

        TipoElaborazioneMultiplaFornitori_internal = TipoElaborazioneMultiplaFornitori
        ListaFornitori_internal = ListaFornitori

        ' *** Mostra la finestra
        ButtonChiudi.Enabled = False
        ' Blocks until the window closes; the whole deletion runs inside the Shown handler during
        ' this call.
        ShowDialog()
        ButtonChiudi.Enabled = True

        ' *** Rimette il focus sul menu
        ButtonChiudi.Select()
    End Sub

    Private Sub FormFornitoriElaborazioneMultiplaLog350_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Dim ResponseMessageBox As MsgBoxResult

        If SwElaborazioneInCorso_internal Then
            ResponseMessageBox = MsgBox(My.Resources.L_esecuzione_del_comando_è_in_corso & ". " & My.Resources.Confermi_l_interruzione_dell_esecuzione, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
            If ResponseMessageBox = MsgBoxResult.Yes Then
                ' The flag is only checked at the top of the next iteration, so the supplier whose
                ' DoEvents raised this event is still read and deleted before the loop exits.
                SwRichiestaStopElaborazione_internal = True
                MsgBox(My.Resources.L_esecuzione_del_comando_è_stata_interrotta, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                ChiaviRegistro_internal.FinestraLog_Width = Me.Width
                ChiaviRegistro_internal.FinestraLog_Height = Me.Height
            Else
                ' Cancelling keeps the window open, lets the loop continue and skips saving the
                ' size.
                e.Cancel = True
            End If
        Else
            ChiaviRegistro_internal.FinestraLog_Width = Me.Width
            ChiaviRegistro_internal.FinestraLog_Height = Me.Height
        End If
    End Sub

    Private Sub FormFornitoriElaborazioneMultiplaLog350_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Runs on every resize, setting the grid height to the panel's Top coordinate so the grid
        ' is sized to end where the panel starts.
        GrigliaDatiVB.Height = FlowLayoutPanelDestra.Top

    End Sub

    Private Sub FormFornitoriElaborazioneMultiplaLog350_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        Dim IndiceColonna As Integer

        ' Tab order: grid first (0), then the close button (1).
        IndiceColonna = 0
        GrigliaDatiVB.TabIndex = IndiceColonna

        IndiceColonna += 1
        ButtonChiudi.TabIndex = IndiceColonna
    End Sub

    Private Sub FormFornitoriElaborazioneMultiplaLog350_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Shown fires after the window is first displayed, so processing starts with the window
        ' visible and painting.
        Select Case TipoElaborazioneMultiplaFornitori_internal
            Case TipoLogElaborazioneMultiplaFornitori.LOG_ELIMINAZIONE
                Me.Text = My.Resources.Eliminazione_fornitori
                EseguiEliminazioneMultipla()
            Case Else
        End Select

        ' This final resize also covers rows added outside the visible area, which skipped
        ' resizing in AggiungiRigaTabellaMessaggi.
        GrigliaDatiVB.AutoResizeColumns()
        ' Reached after the loop returns, whether it finished or was stopped.
        ButtonChiudi.Enabled = True
    End Sub

    Sub GlobalizzaControlli()
        Me.ButtonChiudi.Text = My.Resources.Chiudi_finestra
    End Sub

    ' ********************************************************************************
    ' Aggiunge la riga di intestazione alla griglia messaggi
    ' ********************************************************************************
    Sub AggiungiTestataTabellaMessaggi()

        ' ********************************************************************
        ' *** Gestisce la colonna della descrizione oggetto
        ' ********************************************************************
        ColonnaDescrizioneOggetto_internal = New ImageControls.DataGridViewImageAndTextColumn
        ' Both columns are rebuilt on each call, and Clear removes any columns left from an
        ' earlier run.
        ColonnaDescrizioneOperazione_internal = New ImageControls.DataGridViewImageAndTextColumn

        GrigliaDatiVB.Columns.Clear()

        ' *** Aggiunge la colonna alla griglia
        With ColonnaDescrizioneOggetto_internal
            .ValueType = "".GetType
            ' *** Imposta lo stile delle celle della colonna
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            ' *** Imposta l'header della colonna
            .HeaderText = My.Resources.Oggetto
            ' AggiungiRigaTabellaMessaggi finds the column by this name, so the two must stay in
            ' step.
            .Name = "ColonnaOggetto"
            .Visible = True

            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ' Automatic sort lets the user reorder the log by clicking a header.
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOggetto_internal)


        ' ********************************************************************
        ' *** Gestisce la colonna della descrizione operazione e messaggio di esito
        ' ********************************************************************
        With ColonnaDescrizioneOperazione_internal
            .ValueType = "".GetType
            ' *** Imposta lo stile delle celle della colonna
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            ' *** Imposta l'header della colonna
            .HeaderText = My.Resources.Messaggio
            .Name = "ColonnaMessaggio"
            .Visible = True

            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperazione_internal)

    End Sub

    ' ********************************************************************************
    ' LanleRix - Aggiunge una riga alla griglia messaggi
    ' ********************************************************************************
    Private Sub AggiungiRigaTabellaMessaggi(DescrizioneEstesaOggetto As String, TipoIconaAzione As String, TipoMessaggioEsito As TipoRigaLog, DescrizioneAzione As String, StringaMessaggio As String)
        Dim IndiceRiga As Integer
        Dim CellaMessaggioUI As ImageControls.DataGridViewImageAndTextCell

        ' Rows.Add returns the index of the new row, used below to address its cells.
        IndiceRiga = GrigliaDatiVB.Rows.Add

        With GrigliaDatiVB
            Dim row As DataGridViewRow = GrigliaDatiVB.Rows(IndiceRiga)

            ' ********************************************************************
            ' *** Scrive la descrizione dell'oggetto
            ' ********************************************************************
            CellaMessaggioUI = CType(.Item(.Columns("ColonnaOggetto").Index, IndiceRiga), ImageControls.DataGridViewImageAndTextCell)
            ' The icon is looked up by key in the dynamic image list.
            CellaMessaggioUI.Immagine = Icone_internal.ImageListDinamica.Images(TipoIconaAzione)
            ' For example, description "F001" and action "Delete" give the text "F001 Delete".
            CellaMessaggioUI.Testo = DescrizioneEstesaOggetto & " " & DescrizioneAzione


            ' ********************************************************************
            ' *** Scrive una riga del log corrispondente al messaggio
            ' ********************************************************************
            CellaMessaggioUI = CType(.Item(.Columns("ColonnaMessaggio").Index, IndiceRiga), ImageControls.DataGridViewImageAndTextCell)

            ' A TipoRigaLog value not listed here matches no case, so the cell gets text but
            ' neither a colour nor an image.
            Select Case TipoMessaggioEsito
                Case TipoRigaLog.RIGA_INFO
                    CellaMessaggioUI.Style.ForeColor = Color.Black
                    CellaMessaggioUI.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_INFO)

                Case TipoRigaLog.RIGA_WARNING
                    CellaMessaggioUI.Style.ForeColor = Color.Black
                    CellaMessaggioUI.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_WARNING)

                Case TipoRigaLog.RIGA_ERRORE
                    CellaMessaggioUI.Style.ForeColor = Color.Red
                    CellaMessaggioUI.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_ERRORE)
            End Select

            CellaMessaggioUI.Testo = StringaMessaggio
            CellaMessaggioUI.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            ' *** Auto-Set column width if in the visible area
            If IndiceRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then GrigliaDatiVB.AutoResizeColumns()
        End With
    End Sub

    ' ********************************************************************************
    ' LanleRix - Esegue l'eliminazione di massa dei Fornitori
    ' ********************************************************************************
    Private Sub EseguiEliminazioneMultipla()
        Dim DescrizioneEstesaOggetto As String
        Dim NumRigaProgress As Integer
        Dim LogMsgErrore_string As String = ""
        Dim FornitoriOrdinati As KeyValuePair(Of String, StoredProcedures.PuntatoreOggettoFornitore)

        ' Counts processed suppliers, failed ones included, to drive the progress bar.
        NumRigaProgress = 0

        SwElaborazioneInCorso_internal = True
        SwRichiestaStopElaborazione_internal = False
        Me.Cursor = Cursors.WaitCursor

        ' *** Imposta la progress bar per l'esecuzione
        Me.ProgressBarEsecuzioneOperazioni.Maximum = ListaFornitori_internal.Count
        Me.ProgressBarEsecuzioneOperazioni.Value = 0
        Me.ProgressBarEsecuzioneOperazioni.Visible = True

        AggiungiTestataTabellaMessaggi()


        ' ********************************************************************************************
        ' *** Esegue il ciclo in avanti della lista dei componenti da eliminare
        ' ********************************************************************************************
        For Each FornitoriOrdinati In ListaFornitori_internal

            ' *** Controlla se è stato inviato il messaggio di chiusura del modulo
            If SwRichiestaStopElaborazione_internal Then Exit For

            ' *** Permette agli altri form di accodare i propri messaggi
            Windows.Forms.Application.DoEvents()

            ' The description is read before deleting, so the log row can still name the supplier
            ' after it is removed.
            DescrizioneEstesaOggetto = ModuliComuni_internal.LeggiDescrizioneFornitore(NomeServer_internal, NomeDataBase_internal,
                                                                                      FornitoriOrdinati.Value.SIDOrganizzazione, FornitoriOrdinati.Value.SIDFornitore)

            LogiXSP_internal.SPFornitoreElimina(NomeServer_internal, NomeDataBase_internal, False, FornitoriOrdinati.Value.SIDOrganizzazione, FornitoriOrdinati.Value.SIDFornitore)

            ' *** Mostra le eccezioni
            If LogiXSP_internal.ErroreProcedura Then
                LogMsgErrore_string = LogiXSP_internal.DescrizioneErrore

                ' Both branches use the same action icon; only the row type and message differ
                ' between error and success.
                AggiungiRigaTabellaMessaggi(DescrizioneEstesaOggetto, Icone_internal.MASCHERA_VIETATO, TipoRigaLog.RIGA_ERRORE, My.Resources.Eliminazione_oggetto, LogMsgErrore_string)
            Else
                LogMsgErrore_string = My.Resources.Comando_eseguito_correttamente

                AggiungiRigaTabellaMessaggi(DescrizioneEstesaOggetto, Icone_internal.MASCHERA_VIETATO, TipoRigaLog.RIGA_INFO, My.Resources.Eliminazione_oggetto, LogMsgErrore_string)
            End If

            NumRigaProgress = NumRigaProgress + 1
            ' Progress advances after the row is written, whatever the outcome.
            ProgressBarEsecuzioneOperazioni.Value = NumRigaProgress
        Next


        ' Reached both on normal completion and after a stop request.
        Me.Cursor = Cursors.Default
        Me.ProgressBarEsecuzioneOperazioni.Visible = False
        SwElaborazioneInCorso_internal = False

        ' This message is shown even when the run was interrupted.
        MsgBox(My.Resources.Il_processo_è_terminato, MsgBoxStyle.Information, My.Resources.Attenzione)
    End Sub

    Private Sub ButtonChiudi_Click(sender As Object, e As EventArgs) Handles ButtonChiudi.Click
        ' Goes through FormClosing; since the button is enabled only after processing, the
        ' in-progress flag is normally false here and the size is saved without a prompt.
        Me.Close()
    End Sub

End Class
