Imports LanleRix.StoredProcedures

Partial Public Class FormLogModifiche

    ''' <summary>
    ''' Title of the window for the two lists whose ShowDialogConDati* routine sets none (the
    ''' others keep the title their routine set), and texts of the tool bar.
    ''' </summary>
    Private Sub FormLogModifiche_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Select Case TipoElenco_internal
            Case TipoElencoModifiche.LOG_MODIFICHE_OGGETTO_HARDWARE
                Me.Text = My.Resources.Elenco_modifiche_oggetto_hardware
            Case TipoElencoModifiche.LOG_MODIFICHE_POSTAZIONE
                Me.Text = My.Resources.Elenco_modifiche_postazione
        End Select
        ToolStripButtonAggiorna.Text = My.Resources.Aggiorna
        ToolStripButtonAggiungi.Text = My.Resources.Aggiungi
        ToolStripButtonCancellaModifiche.Text = My.Resources.Elimina
    End Sub

    ''' <summary>
    ''' The hardware log is the only list ShowDialogConDatiModificheHardware does not load before
    ''' the window opens: it is loaded here, once the window is on screen.
    ''' </summary>
    Private Sub FormLogModifiche_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If TipoElenco_internal = TipoElencoModifiche.LOG_MODIFICHE_OGGETTO_HARDWARE Then CaricaDatiModificheHardware()
    End Sub

    ''' <summary>
    ''' The list ends at the bottom of the window, as the grids of the other log windows end where
    ''' their buttons start; the page takes all of it but the progress bar's row.
    ''' </summary>
    Private Sub FormLogModifiche_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        TableLayoutPanelListaModifiche.Height = Me.ClientSize.Height - TableLayoutPanelListaModifiche.Top
        OggettoBrowser.Height = TableLayoutPanelListaModifiche.Height - OggettoBrowser.Margin.Vertical - ProgressBarCaricamentoDati.Height - ProgressBarCaricamentoDati.Margin.Vertical
    End Sub

    ''' <summary>
    ''' Sets the close request the loading loops test between rows, so a list still loading stops
    ''' and is not shown in a closing window. The size the user gave the window is kept in the
    ''' registry (FinestraLog_Width/Height), which InizializzaControllo applies the next time.
    ''' </summary>
    Private Sub FormLogModifiche_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SwRichiestaChiusuraForm_internal = True
        If ChiaviRegistro_internal Is Nothing OrElse Me.WindowState <> FormWindowState.Normal Then Exit Sub
        ChiaviRegistro_internal.FinestraLog_Width = Me.Width
        ChiaviRegistro_internal.FinestraLog_Height = Me.Height
    End Sub

    Private Sub ToolStripButtonAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonAggiorna.Click
        CaricaElenco()
    End Sub

    ''' <summary>
    ''' Reloads the list of the kind the window shows.
    ''' </summary>
    Private Sub CaricaElenco()
        Select Case TipoElenco_internal
            Case TipoElencoModifiche.LOG_MODIFICHE_OGGETTO_HARDWARE
                CaricaDatiModificheHardware()
            Case TipoElencoModifiche.LOG_MODIFICHE_POSTAZIONE
                CaricaDatiModifichePostazione()
            Case TipoElencoModifiche.LOG_MODIFICHE_TICKET
                CaricaDatiModificheChiamata()
            Case TipoElencoModifiche.LOG_SOSPENSIONI_TICKET
                CaricaDatiSospensioniChiamata()
            Case TipoElencoModifiche.LOG_LAVORAZIONI_TICKET
                CaricaDatiLavorazioniChiamata()
            Case TipoElencoModifiche.LOG_WORKINFO
                CaricaDatiWorkinfoChiamata()
            Case TipoElencoModifiche.LOG_STATO_E_ASSEGNAZIONI
                CaricaDatiLogStatoEAssegnazioni()
        End Select
    End Sub

    ''' <summary>
    ''' Adds an entry to the ticket's list: a manual processing period (FormInserimentoPeriodoLavorazioneManuale)
    ''' or a work note (FormInserimentoWorkinfo350, written by SPChiamataAggiungiWorkinfo); then the
    ''' list is reloaded.
    ''' </summary>
    Private Sub ToolStripButtonAggiungi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonAggiungi.Click
        Select Case TipoElenco_internal
            Case TipoElencoModifiche.LOG_LAVORAZIONI_TICKET
                Dim FormPeriodo As New FormInserimentoPeriodoLavorazioneManuale
                FormPeriodo.ShowDialogConDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal,
                                              SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)
            Case TipoElencoModifiche.LOG_WORKINFO, TipoElencoModifiche.LOG_STATO_E_ASSEGNAZIONI
                Dim FormNota As New FormInserimentoWorkinfo350
                Dim TestoNota As String = ""
                Dim SwPublic As Boolean = False
                If Not FormNota.ShowDialogConDati(TestoNota, SwPublic, False) Then Exit Sub
                LogiXSP_internal.SPChiamataAggiungiWorkinfo(NomeServer_internal, NomeDatabase_internal, True, SIDOrganizzazione_internal,
                                                            SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, TestoNota, SwPublic)
                If LogiXSP_internal.ErroreProcedura Then MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Case Else
                Exit Sub
        End Select
        CaricaElenco()
    End Sub

    ''' <summary>
    ''' After a confirmation, deletes the change log of the object (hardware, workstation, ticket)
    ''' or the ticket's processing log, then reloads the list.
    ''' </summary>
    Private Sub ToolStripButtonCancellaModifiche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonCancellaModifiche.Click
        If MsgBox(My.Resources.Confermi_la_richiesta, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) <> MsgBoxResult.Yes Then Exit Sub
        Select Case TipoElenco_internal
            Case TipoElencoModifiche.LOG_MODIFICHE_OGGETTO_HARDWARE
                LogiXSP_internal.SPHardwareLogModificheElimina(NomeServer_internal, NomeDatabase_internal, True, SIDOrganizzazione_internal, SIDHardware_internal)
            Case TipoElencoModifiche.LOG_MODIFICHE_POSTAZIONE
                LogiXSP_internal.SPPostazioneLogModificheElimina(NomeServer_internal, NomeDatabase_internal, True, SIDOrganizzazione_internal, SIDPostazione_internal)
            Case TipoElencoModifiche.LOG_MODIFICHE_TICKET
                LogiXSP_internal.SPChiamataLogModificheElimina(NomeServer_internal, NomeDatabase_internal, True, SIDOrganizzazione_internal,
                                                               SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)
            Case TipoElencoModifiche.LOG_LAVORAZIONI_TICKET
                LogiXSP_internal.SPChiamataLogLavorazioneElimina(NomeServer_internal, NomeDatabase_internal, True, SIDOrganizzazione_internal,
                                                                 SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)
            Case Else
                Exit Sub
        End Select
        If LogiXSP_internal.ErroreProcedura Then MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        CaricaElenco()
    End Sub

End Class
