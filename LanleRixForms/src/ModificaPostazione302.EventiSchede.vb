' Event handlers for the contact, assistance, flag and management tabs of the workstation editing
' control. Most edit handlers skip their work while FinestraInCaricamento is true, so values put
' into controls during loading are not taken as user edits; otherwise they store the trimmed or
' selected value in a class field and call ModificaValori. The assistance handlers add and remove
' links between workstations through LogiXSP_internal stored procedures, check ErroreProcedura
' after each call, and only then touch the grids. The three cost centre combos form a cascade:
' choosing a level queries the database for the entries of the level below, and a connection or
' query failure sends the levels back to the values recorded at load.
Imports LanleRix.ModuliComuni.ModuloFunzioni
Imports LanleRix.ModuliStampa
Imports LanleRix.ImageControls
Imports System.Drawing.Printing
Imports LanleRix.ModuliComuni.ModuloGestioneErrori

Partial Public Class ModificaPostazione302
    Inherits System.Windows.Forms.UserControl

#Region "Scheda Contatti"

    ''' <summary>
    ''' Same pattern for every plain text field below: the guard stops loading code from counting as
    ''' an edit, and the value is stored trimmed, so "  0123 " is kept as "0123", before
    ''' ModificaValori is called.
    ''' </summary>
    Private Sub TextBoxTelefonoAbitazione2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoAbitazione2.TextChanged
        If FinestraInCaricamento = False Then
            TelefonoAbitazione2 = Trim(TextBoxTelefonoAbitazione2.Text)
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxTelefonoMobile_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoMobile.TextChanged
        If FinestraInCaricamento = False Then
            TelefonoMobile = Trim(TextBoxTelefonoMobile.Text)
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxTelefonoFax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoFax.TextChanged
        If FinestraInCaricamento = False Then
            TelefonoFax = Trim(TextBoxTelefonoFax.Text)
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' The send button follows the address: text made only of spaces trims to "" and disables it,
    ''' and any other text enables it. During loading this handler does nothing, so the button keeps
    ''' whatever state it had.
    ''' </summary>
    Private Sub TextBoxEMail_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxEMail.TextChanged
        If FinestraInCaricamento = False Then
            EMail = Trim(TextBoxEMail.Text)
            If Trim(EMail) = "" Then
                ButtonInviaEMail.Enabled = False
            Else
                ButtonInviaEMail.Enabled = True
            End If
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxNotePostazione_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNotePostazione.TextChanged
        If FinestraInCaricamento = False Then
            NotePostazione = Trim(TextBoxNotePostazione.Text)
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' The text is checked again here, not just the button's enabled state. Starting a "mailto:"
    ''' URI passes the address to the program the system has registered for that scheme.
    ''' </summary>
    Private Sub ButtonInviaEMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInviaEMail.Click
        If Trim(TextBoxEMail.Text) <> "" Then
            System.Diagnostics.Process.Start("mailto:" & Trim(TextBoxEMail.Text))
        End If
    End Sub

#End Region

#Region "Scheda Assistenza"

    ''' <summary>
    ''' Removes the link between this workstation and the assistant selected in the grid. The
    ''' arguments are this workstation's SID first and the row's SID second, the same order
    ''' ButtonAggiungiAssistente_Click uses to create the link.
    ''' </summary>
    Private Sub ButtonRimuoviAssistente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRimuoviAssistente.Click
        Dim postazioneassistente As OggettoPostazioneAssistenteAssistito
        Dim risposta As MsgBoxResult

        If GrigliaElencoAssistenti.Rows.Count > 0 Then
            ' A row is used only if it carries an OggettoPostazioneAssistenteAssistito in its Tag.
            ' Rows without a Tag are ignored silently, as is an empty grid.
            If GrigliaElencoAssistenti.CurrentRow.Index >= 0 AndAlso GrigliaElencoAssistenti.CurrentRow.Tag IsNot Nothing Then
                postazioneassistente = CType(GrigliaElencoAssistenti.Rows.Item(GrigliaElencoAssistenti.CurrentRow.Index).Tag, OggettoPostazioneAssistenteAssistito)
                ' The confirmation names the entry shown in the row's first cell.
                risposta = MsgBox(My.Resources.Resources.Confermi_la_rimozione_dell_assistente + " '" & Trim(GrigliaElencoAssistenti.CurrentRow.Cells(0).Value) & "'?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione)
                If risposta = MsgBoxResult.Yes Then
                    LogiXSP_internal.SPPostazioneAssistenteRimuovi(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione, SIDPostazione, postazioneassistente.SIDAssistenteAssistito)
                    ' The grid row is removed only when the procedure reports no error, so the
                    ' grid never drops a link the database still holds. On error the row stays and
                    ' DescrizioneErrore is shown.
                    If LogiXSP_internal.ErroreProcedura = False Then
                        MsgBox(My.Resources.Resources.La_postazione_assistente_è_stata_rimossa_correttamente, MsgBoxStyle.Information, My.Resources.Resources.Attenzione)
                        GrigliaElencoAssistenti.Rows.Remove(GrigliaElencoAssistenti.CurrentRow)
                    Else
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End If
                    Exit Sub
                End If
            End If
        End If
        Exit Sub
    End Sub

    Private Sub ButtonAggiornaTabellaAssistenti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiornaTabellaAssistenti.Click

        ' Rebuilds the assistants grid through CaricaAssistenti.
        CaricaAssistenti()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Mirror of ButtonRimuoviAssistente_Click for the assisted grid, with the argument order
    ''' reversed. The row's SID comes first and this workstation second, matching
    ''' ButtonAggiungiAssistito_Click.
    ''' </summary>
    Private Sub ButtonRimuoviAssistito_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRimuoviAssistito.Click
        Dim postazioneassistito As OggettoPostazioneAssistenteAssistito
        Dim risposta As MsgBoxResult

        If GrigliaElencoAssistiti.Rows.Count > 0 Then
            If GrigliaElencoAssistiti.CurrentRow.Index >= 0 AndAlso GrigliaElencoAssistiti.CurrentRow.Tag IsNot Nothing Then
                postazioneassistito = CType(GrigliaElencoAssistiti.Rows.Item(GrigliaElencoAssistiti.CurrentRow.Index).Tag, OggettoPostazioneAssistenteAssistito)
                risposta = MsgBox(My.Resources.Resources.Confermi_la_rimozione_della_postazione_assistita + " '" & Trim(GrigliaElencoAssistiti.CurrentRow.Cells(0).Value) & "'?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione)
                If risposta = MsgBoxResult.Yes Then
                    ' Removal is attempted only after a Yes answer; on success the current row
                    ' leaves the grid, and on failure the error text is shown and the row stays.
                    LogiXSP_internal.SPPostazioneAssistenteRimuovi(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione, postazioneassistito.SIDAssistenteAssistito, SIDPostazione)
                    If LogiXSP_internal.ErroreProcedura = False Then
                        MsgBox(My.Resources.Resources.La_postazione_assistita_è_stata_rimossa_correttamente, MsgBoxStyle.Information, My.Resources.Resources.Attenzione)
                        GrigliaElencoAssistiti.Rows.Remove(GrigliaElencoAssistiti.CurrentRow)
                    Else
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End If
                    Exit Sub
                End If
            End If
        End If
        Exit Sub
    End Sub

    Private Sub ButtonAggiornaTabellaAssistiti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiornaTabellaAssistiti.Click
        ' Rebuilds the assisted grid through CaricaAssistiti.
        CaricaAssistiti()
        Exit Sub
    End Sub

    ''' <summary>
    ''' The search dialog returns the chosen workstation's SID, or GUID_NULLO when nothing was
    ''' chosen, in which case the method does nothing. The chosen SID is passed first and this
    ''' workstation second, the same order ButtonRimuoviAssistito_Click uses to remove it.
    ''' </summary>
    Private Sub ButtonAggiungiAssistito_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiungiAssistito.Click
        Dim sidpostazione As Guid
        Dim formricercapostazione As FormRicercaPostazione

        formricercapostazione = New FormRicercaPostazione
        sidpostazione = formricercapostazione.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione)
        If sidpostazione <> GUID_NULLO Then
            LogiXSP_internal.SPPostazioneAssistenteAggiungi(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione, sidpostazione, SIDPostazione)
            If LogiXSP_internal.ErroreProcedura = False Then
                ' Only the new workstation is appended to the grid, through
                ' AggiungiPostazioneATabellaAssistiti, instead of reloading the whole table. This
                ' happens only after the procedure reports success.
                AggiungiPostazioneATabellaAssistiti(sidpostazione)

                MsgBox(My.Resources.Resources.La_postazione_assistita_è_stata_aggiunta_correttamente, MsgBoxStyle.Information, My.Resources.Resources.Attenzione)
            Else
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End If
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Same flow as ButtonAggiungiAssistito_Click, with this workstation passed first and the
    ''' chosen one second. The new entry goes into the assistants grid.
    ''' </summary>
    Private Sub ButtonAggiungiAssistente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiungiAssistente.Click
        Dim sidpostazione As Guid
        Dim formricercapostazione As FormRicercaPostazione

        formricercapostazione = New FormRicercaPostazione
        sidpostazione = formricercapostazione.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione)
        If sidpostazione <> GUID_NULLO Then
            LogiXSP_internal.SPPostazioneAssistenteAggiungi(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione, SIDPostazione, sidpostazione)
            If LogiXSP_internal.ErroreProcedura = False Then
                AggiungiPostazioneATabellaAssistenti(sidpostazione)

                MsgBox(My.Resources.Resources.L_assistente_è_stato_aggiunto_correttamente_alla_postazione_corrente, MsgBoxStyle.Information, My.Resources.Resources.Attenzione)
            Else
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End If
        End If
        Exit Sub
    End Sub

    Private Sub GrigliaElencoAssistiti_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrigliaElencoAssistiti.CellContentClick

    End Sub

    ''' <summary>
    ''' Double-clicking a linked workstation reloads this control on it. The first question asks
    ''' whether to open it. When unsaved edits exist (SwValoriModificati), a second answer
    ''' overwrites risposta. For example, Yes then No leaves risposta at No and nothing changes,
    ''' while with no pending edits a single Yes is enough.
    ''' </summary>
    Private Sub GrigliaElencoAssistiti_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrigliaElencoAssistiti.CellDoubleClick
        Dim risposta As MsgBoxResult
        Dim postazioneassistito As OggettoPostazioneAssistenteAssistito

        If GrigliaElencoAssistiti.RowCount > 0 Then
            ' The link object is read from the current row's Tag before the row index is checked.
            postazioneassistito = CType(GrigliaElencoAssistiti.CurrentRow.Tag, OggettoPostazioneAssistenteAssistito)
            ' A double-click on the column header reports RowIndex -1 and is ignored.
            If e.RowIndex >= 0 Then
                risposta = MsgBox(My.Resources.Resources.Vuoi_visualizzare_la_postazione_selezionata, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione)
                If risposta = MsgBoxResult.Yes Then
                    If SwValoriModificati = True Then
                        risposta = MsgBox(My.Resources.Resources.Alcuni_valori_sono_stati_modificati_Proseguendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione)
                    End If
                End If
                If risposta = MsgBoxResult.Yes Then
                    ' The modified flag is cleared before CaricaControlli, so the reload starts
                    ' from a clean state. SIDPostazione_internal is replaced, so from here on the
                    ' whole control edits the other workstation.
                    SwValoriModificati = False
                    SIDPostazione_internal = postazioneassistito.SIDAssistenteAssistito
                    CaricaControlli()
                    TabControlPostazione.SelectTab(0)
                    TextBoxDescrizionePostazione.Focus()
                    ' Tells the host that any pending edits on the previous workstation were
                    ' discarded.
                    RaiseEvent ValoriModificatiAbbandonati()
                End If
            End If
        End If
        Exit Sub
    End Sub

    Private Sub GrigliaElencoAssistenti_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrigliaElencoAssistenti.CellContentClick

    End Sub

    ''' <summary>
    ''' Same navigation as GrigliaElencoAssistiti_CellDoubleClick, starting from the assistants
    ''' grid. The same two questions decide the final risposta.
    ''' </summary>
    Private Sub GrigliaElencoAssistenti_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrigliaElencoAssistenti.CellDoubleClick
        Dim risposta As MsgBoxResult
        Dim postazioneassistente As OggettoPostazioneAssistenteAssistito

        If GrigliaElencoAssistenti.RowCount > 0 Then
            postazioneassistente = CType(GrigliaElencoAssistenti.CurrentRow.Tag, OggettoPostazioneAssistenteAssistito)
            If e.RowIndex >= 0 Then
                risposta = MsgBox(My.Resources.Resources.Vuoi_visualizzare_la_postazione_selezionata, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione)
                If risposta = MsgBoxResult.Yes Then
                    If SwValoriModificati = True Then
                        risposta = MsgBox(My.Resources.Resources.Alcuni_valori_sono_stati_modificati_Proseguendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione)
                    End If
                End If
                If risposta = MsgBoxResult.Yes Then
                    SwValoriModificati = False
                    ' The assistant's SID becomes the workstation being edited, and
                    ' CaricaControlli refills every tab for it.
                    SIDPostazione_internal = postazioneassistente.SIDAssistenteAssistito
                    CaricaControlli()
                    TabControlPostazione.SelectTab(0)
                    TextBoxDescrizionePostazione.Focus()
                    RaiseEvent ValoriModificatiAbbandonati()
                End If
            End If
        End If
        Exit Sub
    End Sub

#End Region

#Region "Scheda Flag"

    Private Sub ImageComboTipiFlag1Postazione_Load(sender As Object, e As EventArgs) Handles ImageComboTipiFlag1Postazione.Load

    End Sub

    ''' <summary>
    ''' Each flag combo item keeps its flag SID as a Guid in Tag, which is unboxed here. The same
    ''' pattern holds for the other two flag combos and their note boxes.
    ''' </summary>
    Private Sub ImageComboTipiFlag1Postazione_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag1Postazione.SelectedIndexChanged
        If FinestraInCaricamento = False Then
            SIDFlag1Postazione = CType(ImageComboTipiFlag1Postazione.SelectedItem.Tag, Guid)
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxNoteFlag1Postazione_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag1Postazione.TextChanged
        If FinestraInCaricamento = False Then
            NoteFlag1Postazione = Trim(TextBoxNoteFlag1Postazione.Text)
            ModificaValori()
        End If
    End Sub

    Private Sub ImageComboTipiFlag2Postazione_Load(sender As Object, e As EventArgs) Handles ImageComboTipiFlag2Postazione.Load

    End Sub

    Private Sub ImageComboTipiFlag2Postazione_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag2Postazione.SelectedIndexChanged
        If FinestraInCaricamento = False Then
            SIDFlag2Postazione = CType(ImageComboTipiFlag2Postazione.SelectedItem.Tag, Guid)
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxNoteFlag2Postazione_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag2Postazione.TextChanged
        If FinestraInCaricamento = False Then
            NoteFlag2Postazione = Trim(TextBoxNoteFlag2Postazione.Text)
            ModificaValori()
        End If
    End Sub

    Private Sub ImageComboTipiFlag3Postazione_Load(sender As Object, e As EventArgs) Handles ImageComboTipiFlag3Postazione.Load

    End Sub

    Private Sub ImageComboTipiFlag3Postazione_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag3Postazione.SelectedIndexChanged
        If FinestraInCaricamento = False Then
            SIDFlag3Postazione = CType(ImageComboTipiFlag3Postazione.SelectedItem.Tag, Guid)
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxNoteFlag3Postazione_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag3Postazione.TextChanged
        If FinestraInCaricamento = False Then
            NoteFlag3Postazione = Trim(TextBoxNoteFlag3Postazione.Text)
            ModificaValori()
        End If
    End Sub

#End Region

#Region "Scheda Gestione"

    Private Sub ImageComboCentriCosto_Load(sender As Object, e As EventArgs) Handles ImageComboCentriCosto.Load

    End Sub

    ''' <summary>
    ''' Handles a change of the first cost centre level. It stores the new SID, refills the second
    ''' level from the database, and through the second-level selection may cascade to the third.
    ''' All three cost centre handlers share SwPrimaModificaCentroDiCosto, so the warning appears
    ''' once, at the first change of any level, until that flag is set again.
    ''' </summary>
    Private Sub ImageComboCentriCosto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboCentriCosto.SelectedIndexChanged
        Dim sqlconnessione As SqlClient.SqlConnection
        Dim sqlquery As String = ""
        Dim sqlcomando As SqlClient.SqlCommand
        Dim sqlrettore As SqlClient.SqlDataReader
        Dim errore As Boolean
        Dim messaggioerrore As String
        Dim centrosubcostoid As Guid
        Dim centrosubcostotestomsg As String = ""
        Dim centrosubcostoitem As ImageControlItem
        Dim i As Integer

        If FinestraInCaricamento = False Then
            If SwPrimaModificaCentroDiCosto = True Then
                SwPrimaModificaCentroDiCosto = False
                MsgBox(My.Resources.Resources.Il_centro_di_costo_selezionato_sarà_trasferito_a_tutti_gli_oggetti_hardware_contenuti_nella_postazione_che_ereditano_questa_proprietà, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
            End If
            ' Both lower combos are emptied because their entries belonged to the previous first
            ' level. They are re-enabled because an earlier empty result may have disabled them.
            SIDCentroCosto = CType(ImageComboCentriCosto.SelectedItem.Tag, Guid)
            ImageComboCentriSubCosto.Clear()
            ImageComboCentriSubSubCosto.Clear()
            ImageComboCentriSubCosto.Enabled = True
            ImageComboCentriSubSubCosto.Enabled = True
            ' If the connection cannot be opened, the error is shown and the three levels go back
            ' to their loaded values, with the combos locked on "access denied" entries.
            sqlconnessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                sqlconnessione.Open()
            Catch objException As Exception
                messaggioerrore = objException.Message
                errore = True
            End Try
            If errore = False Then
                ' The query is parameterised on organisation and first-level SID and sorted by
                ' description, so the entry at index 0 is the first alphabetically.
                sqlquery = "Select SIDCentroSubCosto, DescrizioneCentroSubCosto"
                sqlquery = sqlquery & " from CentriSubCosto"
                sqlquery = sqlquery & " where SIDOrganizzazione = @SIDOrganizzazione"
                sqlquery = sqlquery & "   and SIDCentroCosto = @SIDCentroCosto"
                sqlquery = sqlquery & " order by DescrizioneCentroSubCosto"
                sqlcomando = New SqlClient.SqlCommand(sqlquery, sqlconnessione)
                sqlcomando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                sqlcomando.Parameters.AddWithValue("@SIDCentroCosto", SIDCentroCosto)
                Try
                    sqlrettore = sqlcomando.ExecuteReader()
                Catch objException As Exception
                    messaggioerrore = objException.Message
                    errore = True
                End Try
                If errore = False Then
                    With sqlrettore
                        If .HasRows = True Then
                            Do While .Read
                                centrosubcostoid = .GetGuid(0)
                                centrosubcostotestomsg = Trim(.GetString(1))
                                centrosubcostoitem = New ImageControlItem
                                centrosubcostoitem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO))
                                ' The row whose SID equals GUID_SISTEMA shows a localised "not
                                ' defined" text instead of its stored description, but keeps
                                ' GUID_SISTEMA as its Tag.
                                If centrosubcostoid = GUID_SISTEMA Then
                                    centrosubcostoitem.Text = My.Resources.Resources.Centro_di_costo_secondo_livello_non_definito
                                    centrosubcostoitem.Tag = GUID_SISTEMA
                                Else
                                    centrosubcostoitem.Text = centrosubcostotestomsg
                                    centrosubcostoitem.Tag = centrosubcostoid
                                End If
                                ImageComboCentriSubCosto.AddItem(centrosubcostoitem)
                                ' SelectedIndex is reset to 0 after each item is added, so the
                                ' first entry ends up selected. This runs outside the loading
                                ' guard, so any SelectedIndexChanged the combo raises here runs
                                ' ImageComboCentriSubCosto_SelectedIndexChanged and refills the
                                ' third level.
                                ImageComboCentriSubCosto.SelectedIndex = 0
                            Loop
                            ' The stored second-level SID is taken from the selected first entry,
                            ' not from any earlier choice.
                            SIDCentroSubCosto = CType(ImageComboCentriSubCosto.SelectedItem.Tag, Guid)
                        Else
                            ' A first level without second-level entries leaves both lower combos
                            ' disabled, with their SIDs set to GUID_NULLO, so it is stored with
                            ' empty lower levels.
                            ImageComboCentriSubCosto.Enabled = False
                            ImageComboCentriSubSubCosto.Enabled = False
                            SIDCentroSubCosto = GUID_NULLO
                            SIDCentroSubSubCosto = GUID_NULLO
                        End If
                        .Close()
                    End With
                Else
                    ' If the query fails, all three SIDs go back to the values recorded at load.
                    ' The first combo is reselected under the loading guard, so this handler does
                    ' not run again.
                    SIDCentroCosto = SIDCentroCostoIniziale
                    SIDCentroSubCosto = SIDCentroSubCostoIniziale
                    SIDCentroSubSubCosto = SIDCentroSubSubCostoIniziale
                    FinestraInCaricamento = True
                    ' Items are matched by comparing the string form of Tag and SID. The loop does
                    ' not stop early, so the last match wins, and with no match the selection
                    ' stays unchanged.
                    For i = 0 To ImageComboCentriCosto.Items.Count - 1
                        If ImageComboCentriCosto.Items(i).Tag.ToString = SIDCentroCosto.ToString Then
                            ImageComboCentriCosto.SelectedIndex = i
                        End If
                    Next
                    FinestraInCaricamento = False
                    ' The second combo gets one "access denied" item tagged with the restored
                    ' second-level SID, so reading its Tag later still yields the loaded value.
                    ' The first and second combos are then locked.
                    centrosubcostoitem = New ImageControlItem
                    centrosubcostoitem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO))
                    centrosubcostoitem.Text = My.Resources.Resources.ACCESSO_NEGATO
                    centrosubcostoitem.Tag = SIDCentroSubCosto
                    ImageComboCentriSubCosto.AddItem(centrosubcostoitem)
                    ImageComboCentriSubCosto.SelectedIndex = 0
                    ImageComboCentriCosto.Enabled = False
                    ImageComboCentriSubCosto.Enabled = False
                End If
                ' The connection is closed only on the path where it was opened; the reader, when
                ' obtained, was already closed inside the With block.
                sqlconnessione.Close()
            Else
                MsgBox(messaggioerrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                ' If the connection cannot be opened, the message is shown first, then
                ' RipristinaCentriCostoIniziali restores and locks all three levels.
                RipristinaCentriCostoIniziali()
            End If
            ' ModificaValori runs on every path once the guard is passed, including after a
            ' revert.
            ModificaValori()
        End If
    End Sub

    Private Sub ImageComboCentriSubCosto_Load(sender As Object, e As EventArgs) Handles ImageComboCentriSubCosto.Load

    End Sub

    ''' <summary>
    ''' Handles a change of the second level and refills the third. Both the first and second SIDs
    ''' are read back from their combos, because this handler also runs when the first-level handler
    ''' selects its first entry.
    ''' </summary>
    Private Sub ImageComboCentriSubCosto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboCentriSubCosto.SelectedIndexChanged
        Dim sqlconnessione As SqlClient.SqlConnection
        Dim sqlquery As String = ""
        Dim sqlcomando As SqlClient.SqlCommand
        Dim sqlrettore As SqlClient.SqlDataReader
        Dim errore As Boolean
        Dim messaggioerrore As String
        Dim centrosubsubcostoid As Guid
        Dim centrosubsubcostotestomsg As String = ""
        Dim centrosubsubcostoitem As ImageControlItem

        If FinestraInCaricamento = False Then
            If SwPrimaModificaCentroDiCosto = True Then
                SwPrimaModificaCentroDiCosto = False
                MsgBox(My.Resources.Resources.Il_centro_di_costo_selezionato_sarà_trasferito_a_tutti_gli_oggetti_hardware_contenuti_nella_postazione_che_ereditano_questa_proprietà, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
            End If
            SIDCentroCosto = CType(ImageComboCentriCosto.SelectedItem.Tag, Guid)
            SIDCentroSubCosto = CType(ImageComboCentriSubCosto.SelectedItem.Tag, Guid)
            ImageComboCentriSubSubCosto.Clear()
            ImageComboCentriSubSubCosto.Enabled = True
            sqlconnessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                sqlconnessione.Open()
            Catch objException As Exception
                messaggioerrore = objException.Message
                errore = True
            End Try
            ' Same open, query and read sequence as the first-level handler, filtered by
            ' organisation, first level and second level. Results are sorted by description, and
            ' GUID_SISTEMA is again shown with a localised "not defined" text.
            If errore = False Then
                sqlquery = "Select SIDCentroSubSubCosto, DescrizioneCentroSubSubCosto"
                sqlquery = sqlquery & " from CentriSubSubCosto"
                sqlquery = sqlquery & " where SIDOrganizzazione = @SIDOrganizzazione"
                sqlquery = sqlquery & "   and SIDCentroCosto = @SIDCentroCosto"
                sqlquery = sqlquery & "   and SIDCentroSubCosto = @SIDCentroSubCosto"
                sqlquery = sqlquery & " order by DescrizioneCentroSubSubCosto"
                sqlcomando = New SqlClient.SqlCommand(sqlquery, sqlconnessione)
                sqlcomando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                sqlcomando.Parameters.AddWithValue("@SIDCentroCosto", SIDCentroCosto)
                sqlcomando.Parameters.AddWithValue("@SIDCentroSubCosto", SIDCentroSubCosto)
                Try
                    sqlrettore = sqlcomando.ExecuteReader()
                Catch objException As Exception
                    messaggioerrore = objException.Message
                    errore = True
                End Try
                If errore = False Then
                    With sqlrettore
                        If .HasRows = True Then
                            Do While .Read
                                centrosubsubcostoid = .GetGuid(0)
                                centrosubsubcostotestomsg = Trim(.GetString(1))
                                centrosubsubcostoitem = New ImageControlItem
                                centrosubsubcostoitem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO))
                                If centrosubsubcostoid = GUID_SISTEMA Then
                                    centrosubsubcostoitem.Text = My.Resources.Resources.Centro_di_costo_terzo_livello_non_definito
                                    centrosubsubcostoitem.Tag = GUID_SISTEMA
                                Else
                                    centrosubsubcostoitem.Text = centrosubsubcostotestomsg
                                    centrosubsubcostoitem.Tag = centrosubsubcostoid
                                End If
                                ImageComboCentriSubSubCosto.AddItem(centrosubsubcostoitem)
                                ' The first third-level entry ends selected. Its SID is stored, so
                                ' selecting a second level always sets a concrete third-level SID
                                ' when entries exist.
                                ImageComboCentriSubSubCosto.SelectedIndex = 0
                            Loop
                            SIDCentroSubSubCosto = CType(ImageComboCentriSubSubCosto.SelectedItem.Tag, Guid)
                        Else
                            ' With no third-level entries, the combo is disabled and the third SID
                            ' becomes GUID_NULLO, while the first two levels keep their new
                            ' values.
                            ImageComboCentriSubSubCosto.Enabled = False
                            SIDCentroSubSubCosto = GUID_NULLO
                        End If
                        .Close()
                    End With
                Else
                    ' Here a query failure goes through RipristinaCentriCostoIniziali, which also
                    ' refills the third combo. No message is shown on this path.
                    RipristinaCentriCostoIniziali()
                End If
                sqlconnessione.Close()
            Else
                MsgBox(messaggioerrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                RipristinaCentriCostoIniziali()
            End If
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' When a cost centre handler cannot open its connection, or the second-level handler's
    ''' query fails: the three levels go back to their loaded values, and the two lower combos are
    ''' refilled with one "access denied" entry each, tagged with those values, under the loading
    ''' guard, so that reselecting the first level and refilling the second level do not fire the
    ''' cost centre handlers again. All three combos are then locked.
    ''' </summary>
    Private Sub RipristinaCentriCostoIniziali()
        Dim VoceNegata As ImageControlItem

        SIDCentroCosto = SIDCentroCostoIniziale
        SIDCentroSubCosto = SIDCentroSubCostoIniziale
        SIDCentroSubSubCosto = SIDCentroSubSubCostoIniziale
        FinestraInCaricamento = True
        ' Items are matched by the string form of Tag, and the last match wins. The loading guard
        ' set just above stops this reselection from running
        ' ImageComboCentriCosto_SelectedIndexChanged.
        For i As Integer = 0 To ImageComboCentriCosto.Items.Count - 1
            If ImageComboCentriCosto.Items(i).Tag.ToString = SIDCentroCosto.ToString Then
                ImageComboCentriCosto.SelectedIndex = i
            End If
        Next
        ImageComboCentriSubCosto.Clear()
        VoceNegata = New ImageControlItem
        VoceNegata.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO))
        VoceNegata.Text = My.Resources.Resources.ACCESSO_NEGATO
        ' The denied entry is tagged with the restored SID, so code that later reads
        ' SelectedItem.Tag gets the loaded value, not GUID_NULLO.
        VoceNegata.Tag = SIDCentroSubCosto
        ImageComboCentriSubCosto.AddItem(VoceNegata)
        ImageComboCentriSubCosto.SelectedIndex = 0
        VoceNegata = New ImageControlItem
        VoceNegata.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO))
        VoceNegata.Text = My.Resources.Resources.ACCESSO_NEGATO
        VoceNegata.Tag = SIDCentroSubSubCosto
        ImageComboCentriSubSubCosto.AddItem(VoceNegata)
        ImageComboCentriSubSubCosto.SelectedIndex = 0
        ImageComboCentriCosto.Enabled = False
        ImageComboCentriSubCosto.Enabled = False
        ImageComboCentriSubSubCosto.Enabled = False
        ' The guard is released only after all three combos are refilled and locked, so none of
        ' the SelectedIndex assignments above reaches a cost centre handler.
        FinestraInCaricamento = False
    End Sub

    Private Sub ImageComboCentriSubSubCosto_Load(sender As Object, e As EventArgs) Handles ImageComboCentriSubSubCosto.Load

    End Sub

    ''' <summary>
    ''' The third level is the last one, so nothing below it needs refilling. After the shared
    ''' one-time warning, it only stores the selected SID and marks the values as modified.
    ''' </summary>
    Private Sub ImageComboCentriSubSubCosto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboCentriSubSubCosto.SelectedIndexChanged
        If FinestraInCaricamento = False Then
            If SwPrimaModificaCentroDiCosto = True Then
                SwPrimaModificaCentroDiCosto = False
                MsgBox(My.Resources.Resources.Il_centro_di_costo_selezionato_sarà_trasferito_a_tutti_gli_oggetti_hardware_contenuti_nella_postazione_che_ereditano_questa_proprietà, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
            End If
            SIDCentroSubSubCosto = CType(ImageComboCentriSubSubCosto.SelectedItem.Tag, Guid)
            ModificaValori()
        End If
    End Sub

    Private Sub ImageComboTipoPostazione_Load(sender As Object, e As EventArgs) Handles ImageComboTipoPostazione.Load

    End Sub

    ''' <summary>
    ''' The assistance switch is stored straight from the check box state, with no database lookup.
    ''' </summary>
    Private Sub CheckBoxAttivaAssistenza_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAttivaAssistenza.CheckedChanged
        If FinestraInCaricamento = False Then
            AttivaAssistenza = CheckBoxAttivaAssistenza.Checked
            ModificaValori()
        End If
    End Sub

    Private Sub ImageComboGruppiSupporto_Load(sender As Object, e As EventArgs) Handles ImageComboGruppiSupporto.Load

    End Sub

    ''' <summary>
    ''' The support group SID is unboxed from the selected item's Tag, as in the flag combos, and
    ''' recorded through ModificaValori.
    ''' </summary>
    Private Sub ImageComboGruppiSupporto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboGruppiSupporto.SelectedIndexChanged
        If FinestraInCaricamento = False Then
            SIDGruppoSupporto = CType(ImageComboGruppiSupporto.SelectedItem.Tag, Guid)
            ModificaValori()
        End If
    End Sub

#End Region

End Class
