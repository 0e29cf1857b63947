' Runs the context menu of the ticket grid: deleting the selected tickets, and refilling the
' "merge with" and layout submenus each time the menu opens. Deletion collects the Tag pointer of
' each selected row into a sorted list keyed by type code, year and number, asks for confirmation
' twice, hands the list to a processing dialog, then reloads the grid asynchronously. The layout
' submenus are built from subkeys of a per-list registry key under the current user. Applying a
' layout reads its column settings, rebuilds the header and reloads, while deleting one removes
' its subkey tree and rebuilds the submenus.
Imports LanleRix.Registry
Imports System.ComponentModel
Imports Microsoft.Win32
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures

Partial Public Class FormElencoChiamateEreditato351
    Inherits FormElencoChiamateEreditatoGenerico


#Region " DICHIARAZIONI "

#End Region

#Region " CONTEXT MENU STRIP CHIAMATE "

    ''' <summary>
    ''' Deletes the selected tickets after confirmation. Both dialogs are created before the Try so
    ''' that the Finally can dispose them on every exit path, including the early Exit Sub when
    ''' nothing is selected.
    ''' </summary>
    Private Sub MenuStripChiamateElimina_Click(sender As Object, e As EventArgs) _
    Handles MenuStripChiamateElimina.Click

        Dim PuntatoreChiamataCorrente As PuntatoreOggettoTicket
        Dim RispostaConfermaEliminazione As DialogResult
        Dim CicloSelezione As Integer
        Dim TotaleOggettiSelezionati As Integer
        Dim FormElaborazione As FormTicketElaborazioneMultiplaLog350
        Dim FormEliminaChiusura As FormInserimentoWorkinfo350
        Dim TicketDaEliminare As SortedList(Of String, PuntatoreOggettoTicket)
        Dim ChiaveTicket As String


        FormElaborazione = New FormTicketElaborazioneMultiplaLog350
        FormEliminaChiusura = New FormInserimentoWorkinfo350
        Try

        ''PRELIEVO PUNTATORE
        TicketDaEliminare = New SortedList(Of String, PuntatoreOggettoTicket)
        ' The count is taken before the loop. With zero rows selected the loop body never runs and
        ' the empty list is discarded by the check below.
        TotaleOggettiSelezionati = GrigliaDatiVB.SelectedRows.Count
        TicketDaEliminare.Clear()
        For CicloSelezione = 0 To TotaleOggettiSelezionati - 1
            ' Each selected row's Tag must hold a PuntatoreOggettoTicket for this late-bound
            ' assignment to succeed.
            PuntatoreChiamataCorrente = GrigliaDatiVB.SelectedRows(CicloSelezione).Tag
            ' The type code is read from the database for every row, so selecting N rows costs N
            ' lookups before any confirmation is shown.
            ChiaveTicket = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, PuntatoreChiamataCorrente.SIDOrganizzazione, _
                                                                    PuntatoreChiamataCorrente.SIDTipoChiamata)
            ' The key joins code, year and number with dashes. For example, code "HW", year 2023
            ' and number 15 give "HW-2023-15".
            ChiaveTicket = ChiaveTicket & "-" & PuntatoreChiamataCorrente.AnnoRiferimento
            ChiaveTicket = ChiaveTicket & "-" & PuntatoreChiamataCorrente.NumeroChiamata
            ' SortedList.Add throws if the same key appears twice, and there is no Catch here, so
            ' the exception propagates after the Finally runs. The dialog receives the tickets
            ' ordered by this key, not in grid order.
            TicketDaEliminare.Add(ChiaveTicket, PuntatoreChiamataCorrente)
        Next CicloSelezione

        ''VERIFICA NEL NUMERO DI ELEMENTI SELEZIONATI
        If TotaleOggettiSelezionati = 0 Then MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione) : Exit Sub
        ' Only the wording changes between one ticket and several. Both branches ask the same
        ' Yes/No question.
        If TotaleOggettiSelezionati = 1 Then
            ''DICHIARAZIONI INIZIALI
            RispostaConfermaEliminazione = MsgBox(My.Resources.Il_ticket_selezionato_sarà_eliminato & ". " & _
                                                  My.Resources.L_eliminazione_di_un_ticket_di_supporto_è_un_azione_irreversibile & ". " & _
                                                  My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
        Else
            ''DICHIARAZIONI INIZIALI
            RispostaConfermaEliminazione = MsgBox(My.Resources.Tutti_i_ticket_selezionati_saranno_eliminati & ". " & _
                                                  My.Resources.L_eliminazione_di_un_ticket_di_supporto_è_un_azione_irreversibile & ". " & _
                                                  My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
        End If
        ' Any answer other than Yes ends the handler with nothing deleted and no reload.
        If RispostaConfermaEliminazione = Windows.Forms.DialogResult.Yes Then
            ''ELIMINAZIONE DI UNO O PIU TICKETS
            ''INVIO DELE MAIL
            RispostaConfermaEliminazione = MsgBox(My.Resources.Vuoi_disabilitare_l_invio_dei_messaggi & " " & _
                                                  My.Resources.La_cancellazione_dei_ticket_può_generare_un_numero_elevato_di_messaggi_di_avviso, _
                                                  MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                                                  My.Resources.Attenzione)
            ' The second question asks whether to disable messages, so Yes means deleting without
            ' messages and No means deleting with them.
            If RispostaConfermaEliminazione = Windows.Forms.DialogResult.Yes Then
                ''CANCELLA TUTTO SENZA INVIARE I MESSAGGI
                FormElaborazione.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                   TipoLogElaborazioneMultiplaTicket.LOG_ELIMINAZIONE_SENZA_MESSAGGI, _
                                                   TicketDaEliminare)
            Else
                ''CANCELLA TUTTO INVIANDO I MESSAGGI
                FormElaborazione.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                   TipoLogElaborazioneMultiplaTicket.LOG_ELIMINAZIONE_CON_MESSAGGI, _
                                                   TicketDaEliminare)
            End If
            ''RICARICO IL CONTENUTO DELLA TABELLA
            CaricaTabellaStoricoChiamateAsincrona()
        End If
        Finally
            ' Disposal here also covers the path where the user declines or where key building
            ' throws.
            FormElaborazione.Dispose()
            FormEliminaChiusura.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the menu just before it shows. With rows selected, the extract item reads, for
    ''' example, the Estrai resource followed by " 3 " and the lowercased plural resource for three
    ''' rows. With nothing selected, its text keeps whatever the previous opening set.
    ''' </summary>
    Private Sub ContextMenuStripChiamate_Opening(sender As Object, e As CancelEventArgs) _
    Handles ContextMenuStripChiamate.Opening

        If GrigliaDatiVB.RowCount > 0 Then
            If GrigliaDatiVB.SelectedRows.Count > 0 Then
                MenuStripChiamateEstrai.Text = My.Resources.Estrai
                With MenuStripChiamateEstrai
                    .Text = .Text & " " & GrigliaDatiVB.SelectedRows.Count & " "
                    If GrigliaDatiVB.SelectedRows.Count > 1 Then
                        .Text = .Text & My.Resources.Tickets.ToLower
                    Else
                        .Text = .Text & My.Resources.Ticket.ToLower
                    End If
                End With
            End If
        End If

        ' Both submenus are rebuilt on every opening, so they follow the MDI windows currently
        ' open and the layouts currently in the registry.
        Call CaricaSottomenuUnisciCon()
        Call CaricaSottomenuLayouts()

    End Sub

    ''' <summary>
    ''' Lists the other MDI windows that share this window's server, database and query type as
    ''' merge targets. The submenu is disabled first and re-enabled only when a match is found.
    ''' </summary>
    Public Overrides Sub CaricaSottomenuUnisciCon()
        Dim DuplicazioneEseguita As Boolean
        Dim VoceMenuNuova As ToolStripMenuItem
        DuplicazioneEseguita = False
        Me.MenuStripChiamateUnisciCon.Enabled = False
        ' The loop variable is typed FormMDIChildGenerico, so every MDI child must convert to that
        ' type or the loop throws.
        For Each FrmTest As FormMDIChildGenerico In ModuloInizio.FinestraMDIMain_global.MdiChildren
            ' Comparing window handles excludes this form itself from the targets.
            If FrmTest.Handle <> Me.Handle Then
                ' Server and database names match case-insensitively and ignoring surrounding
                ' spaces. For example, " srv01" matches "SRV01".
                If FrmTest.NomeServer.Trim.ToUpper = Me.NomeServer_internal.Trim.ToUpper And _
                   FrmTest.NomeDatabase.Trim.ToUpper = Me.NomeDataBase_internal.Trim.ToUpper And _
                   FrmTest.TipoQuery = Me.TipoQuerySQL_internal Then

                    ' The old entries are cleared only at the first match, so the submenu is
                    ' refilled once per opening rather than once per window.
                    If DuplicazioneEseguita = False Then
                        DuplicazioneEseguita = True
                        Me.MenuStripChiamateUnisciCon.Enabled = True
                        Me.MenuStripChiamateUnisciCon.DropDownItems.Clear()
                    End If

                    VoceMenuNuova = Me.MenuStripChiamateUnisciCon.DropDownItems.Add(FrmTest.Text)
                    ' The target window's handle is stored in Tag so that MenuUnisciCon_Click can
                    ' identify which window was chosen.
                    VoceMenuNuova.Tag = FrmTest.Handle
                    AddHandler VoceMenuNuova.Click, AddressOf MenuUnisciCon_Click

                End If
            End If
        Next FrmTest
    End Sub

    ''' <summary>
    ''' Fills the apply and delete layout submenus with the names of the subkeys under the Layouts
    ''' key of the current list type. Both menus are disabled when the key is missing, the list type
    ''' is neither open nor closed, or no layouts exist.
    ''' </summary>
    Public Overrides Sub CaricaSottomenuLayouts()
        Dim Chiave As RegistryKey
        Select Case TipoElencoCorrente_internal
            Case TipoElencoChiamate.CHIAMATE_APERTE
                ''RECUPERO I LAYOUT
                Chiave = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaChiamateAperte\Layouts", True)
            Case TipoElencoChiamate.CHIAMATE_CHIUSE
                ''RECUPERO I LAYOUT
                Chiave = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaChiamateChiuse\Layouts", True)
            Case Else
                ''NON FACCIO NULLA
                Chiave = Nothing
        End Select
        If Not Chiave Is Nothing Then
            ''ESISTONO LAYOUT RECUPERO... LI CARICO NEL MENU
            Dim LayoutsDisponibili() As String
            LayoutsDisponibili = Chiave.GetSubKeyNames()
            ' The key is closed right after reading, because only the array of names is needed
            ' afterwards.
            Chiave.Close()
            If LayoutsDisponibili.Length > 0 Then
                ''IMPOSTO IL MENU ATTIVO
                MenuStripChiamateLayoutApplica.Enabled = True
                MenuStripChiamateLayoutElimina.Enabled = True

                ''SOTTOMENU DA APPLICARE
                Dim NomeLayout As String
                Dim SottomenuLayoutDaApplicare As ToolStripMenuItem
                ' Each item's text is the layout name, which the click handlers read back as the
                ' registry subkey name.
                MenuStripChiamateLayoutApplica.DropDownItems.Clear()
                For Each NomeLayout In LayoutsDisponibili
                    SottomenuLayoutDaApplicare = MenuStripChiamateLayoutApplica.DropDownItems.Add(NomeLayout)
                    AddHandler SottomenuLayoutDaApplicare.Click, AddressOf MenuLayoutApplica_Click
                Next NomeLayout


                ''SOTTOMENU DA ELIMINARE
                Dim SottomenuLayoutDaEliminare As ToolStripMenuItem
                MenuStripChiamateLayoutElimina.DropDownItems.Clear()
                For Each NomeLayoutEliminazione As String In LayoutsDisponibili
                    SottomenuLayoutDaEliminare = MenuStripChiamateLayoutElimina.DropDownItems.Add(NomeLayoutEliminazione)
                    AddHandler SottomenuLayoutDaEliminare.Click, AddressOf MenuLayoutElimina_Click
                Next NomeLayoutEliminazione

            Else
                ''NON ESISTONO LAYOUT... DISATTIVO I MENU
                MenuStripChiamateLayoutApplica.Enabled = False
                MenuStripChiamateLayoutElimina.Enabled = False
            End If
        Else
            ''NON ESISTONO LAYOUT... DISATTIVO I MENU
            MenuStripChiamateLayoutApplica.Enabled = False
            MenuStripChiamateLayoutElimina.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Applies the clicked layout as the default. The item's text is the layout name, read
    ''' late-bound from sender.
    ''' </summary>
    Public Sub MenuLayoutApplica_Click(sender As Object, e As EventArgs)
        Dim NomeLayout As String
        Dim Risposta As MsgBoxResult
        NomeLayout = sender.text
        Risposta = MsgBox(My.Resources.Confermi_l_applicazione_di_questo_layout_come_predefinito, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
        If Risposta = MsgBoxResult.Yes Then

            Select Case TipoElencoCorrente_internal
                Case TipoElencoChiamate.CHIAMATE_APERTE
                    With TabellaChiamateAperte_internal
                        ' Column visibility and column order are loaded into the table settings
                        ' before the header is rebuilt, so that the new header reflects them.
                        .LeggiChiaveMostraColonne(NomeLayout)
                        .LeggiChiaveOrdineColonne(NomeLayout)
                    End With
                    AggiungiTestataTabellaChiamateAperte()
                Case TipoElencoChiamate.CHIAMATE_CHIUSE
                    With TabellaChiamateChiuse_internal
                        .LeggiChiaveMostraColonne(NomeLayout)
                        .LeggiChiaveOrdineColonne(NomeLayout)
                    End With
                    AggiungiTestataTabellaChiamateChiuse()
            End Select

            ' The data is reloaded after the header is rebuilt, so the rows are laid out under the
            ' new columns.
            Call CaricaTabellaStoricoChiamateAsincrona()

        End If
    End Sub
    ''' <summary>
    ''' Deletes the clicked layout's registry subtree after confirmation. On success it shows a
    ''' message and rebuilds the submenus so the removed name disappears.
    ''' </summary>
    Public Sub MenuLayoutElimina_Click(sender As Object, e As EventArgs)
        Dim Chiave As RegistryKey
        Dim Risposta As MsgBoxResult
        Dim NomeLayout As String
        Dim EliminazioneAnnullata As Boolean

        NomeLayout = sender.text
        EliminazioneAnnullata = False
        Risposta = MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_layout, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
        If Risposta = MsgBoxResult.Yes Then
            Select Case TipoElencoCorrente_internal
                Case TipoElencoChiamate.CHIAMATE_APERTE
                    ''RECUPERO I LAYOUT
                    Chiave = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaChiamateAperte\Layouts", True)
                Case TipoElencoChiamate.CHIAMATE_CHIUSE
                    ''RECUPERO I LAYOUT
                    Chiave = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaChiamateChiuse\Layouts", True)
                Case Else
                    ''NON FACCIO NULLA
                    Chiave = Nothing
            End Select

            If Not Chiave Is Nothing Then
                ''SE ESISTE IL LAYOUT... LO ELIMINO
                Try
                    ' DeleteSubKeyTree throws if the subkey is missing or cannot be removed. The
                    ' catch shows the error and sets the flag that suppresses the success message
                    ' and the rebuild.
                    Chiave.DeleteSubKeyTree(NomeLayout)
                Catch ex As Exception
                    EliminazioneAnnullata = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                ' The key is closed whether or not the deletion succeeded.
                Chiave.Close()
            End If
            If EliminazioneAnnullata = False Then
                MsgBox(My.Resources.Il_layout_è_stato_correttamente_eliminato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                ''RICARICO I LAYOUTS
                CaricaSottomenuLayouts()
            End If
        End If
    End Sub


#End Region

End Class
