' Runs the context-menu commands of the workstation grid: moving selected workstations,
' refreshing, deleting one, choosing visible columns, and setting the localized captions on load.
' Single moves and deletions first look up the workstation's position with
' LeggiPosizionePostazione, bring up the structure browser if needed, and then hand the work to
' PuntatoreAsset. A failed lookup shows the NomeOrganizzazioneDest text as an error. Multiple
' moves gather the selected rows' Tag pointers into a SortedList, require that they all share one
' organization, ask for a destination and pass the whole list to a batch dialog. The grid is then
' reloaded asynchronously.
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.DBM
Imports LanleRix.Struttura

Partial Public Class FormElencoPostazioniEreditato302
    Inherits FormElencoPostazioniEreditatoGenerico

    ''' <summary>
    ''' With exactly one selected row, the workstation is transferred through PuntatoreAsset and
    ''' only that row is re-read. With more rows, a destination is picked once and the batch dialog
    ''' moves them all, followed by a full reload.
    ''' </summary>
    Private Sub MenuStripPostazioniTrasferisci_Click(sender As Object, e As EventArgs) Handles MenuStripPostazioniTrasferisci.Click
        Dim k As Integer
        Dim RigaSelezionata As Integer
        Dim NumeroMassimoRigheSelezionati As Integer

        Dim PuntatorePostazione As PuntatoreOggettoPostazione
        Dim SidOrganizzazioneTrasferimenti As Guid
        Dim TrasfPrincipale As Boolean = False


        Dim FormTrasferimentiMultipleSfogliaStrutturaLocale As New FormTrasferimentiPostazioniMultipleSfogliaStruttura

        Dim FormTrasferimentiPostazioniMultipleLocale As New FormTrasferimentiPostazioniMultipleLog250


        Dim SIDArea As Guid
        Dim SIDSottoArea As Guid
        Dim SIDSede As Guid
        Dim SIDLocale As Guid
        Dim SIDUbicazione As Guid
        Dim NomeOrganizzazioneDest As String = ""


        Dim SIDAreaDest As Guid
        Dim SIDSottoAreaDest As Guid
        Dim SIDSedeDest As Guid
        Dim SIDLocaleDest As Guid
        Dim SIDUbicazioneDest As Guid

        ' Keys are the row indexes as strings ("0", "1", ...), so the SortedList orders them as
        ' text. With 12 rows, "10" sorts before "2". Lookups below use the same strings, though,
        ' so every pointer is still reached.
        Dim SortedListPuntatoriOggettoPostazioneSorgenti As New SortedList


        NumeroMassimoRigheSelezionati = GrigliaDatiVB.SelectedRows.Count

        SortedListPuntatoriOggettoPostazioneSorgenti.Clear()
        For RigaSelezionata = 0 To (NumeroMassimoRigheSelezionati - 1)
            ' Each selected row's Tag carries the PuntatoreOggettoPostazione that identifies the
            ' workstation and its organization.
            SortedListPuntatoriOggettoPostazioneSorgenti.Add(RigaSelezionata.ToString, GrigliaDatiVB.SelectedRows(RigaSelezionata).Tag)
        Next
        If (NumeroMassimoRigheSelezionati = 1) Then
            'TRASFERIMENTO  SINGOLO
            'ESEGUE TRASFERIMENTO POSTAZIONE
            PuntatorePostazione = GrigliaDatiVB.SelectedRows(0).Tag
            ' Processes pending window messages before the structure browser is shown and the long
            ' operation begins.
            System.Windows.Forms.Application.DoEvents()
            'VISUALIZZA LO SFOGLIA STRUTTURA CON LA CELLA EVIDENZIATA
            'SE NON LO E' GIA
            If (Not (ModuloInizio.FinestraMDIMain_global.ToolStripButtonStruttura.Checked)) Then
                ' The structure panel is opened only when its toolbar button is unchecked, so it
                ' is visible when the transfer runs.
                ModuloInizio.FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
            End If
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            ' On success, the area, sub-area, site, room and location GUIDs given to the lookup
            ' are passed on to the transfer. On failure, NomeOrganizzazioneDest is shown as the
            ' message text.
            If (ModuliComuni_internal.LeggiPosizionePostazione(NomeServer_internal, NomeDataBase_internal, TipoQuerySQL_internal, PuntatorePostazione.SIDOrganizzazione, PuntatorePostazione.SIDPostazione, SIDArea, SIDSottoArea, SIDSede, SIDLocale, SIDUbicazione, NomeOrganizzazioneDest)) Then
                PuntatoreAsset.LanciaTrasferimentoPostazione(NomeServer_internal, NomeDataBase_internal, PuntatorePostazione.SIDOrganizzazione, SIDArea, SIDSottoArea, SIDSede, SIDLocale, SIDUbicazione, PuntatorePostazione.SIDPostazione)
                'RIPORTA IL FOCUS SUL FORM
                PuntatoreAsset.Focus()
                ' Refreshes just this row by its grid index instead of reloading the whole table.
                LeggiRigaTabellaPostazioni(GrigliaDatiVB.SelectedRows(0).Index)
            Else
                MsgBox(NomeOrganizzazioneDest, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            'IMPOSTA IL CURSORE PREDEFINITO
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
            ' Leaves after the single-row path so the multi-row logic never runs for one
            ' selection. The cursor has already been reset.
            Exit Sub
        End If
        'TRASFERIMENTO  MULTIPLO POSTAZIONI
        PuntatorePostazione = SortedListPuntatoriOggettoPostazioneSorgenti("0")
        ' The first pointer's organization becomes the reference for all the others.
        SidOrganizzazioneTrasferimenti = PuntatorePostazione.SIDOrganizzazione

        ' Any pointer whose organization differs from the first sets the flag. For example,
        ' organizations A, A, B set it at k = 2 and the move is refused.
        For k = 0 To SortedListPuntatoriOggettoPostazioneSorgenti.Count - 1
            PuntatorePostazione = SortedListPuntatoriOggettoPostazioneSorgenti.Item(k.ToString)
            If Not (SidOrganizzazioneTrasferimenti = PuntatorePostazione.SIDOrganizzazione) Then
                TrasfPrincipale = True
            End If
        Next
        If (TrasfPrincipale = True) Then
            'il trasferimento multiplo è fra postazioni di una sola organizzazione
            MsgBox(My.Resources.Non_è_possibile_eseguire_trasferimenti_multipli_per_postazioni_di_più_organizzazioni_contemporaneamente_Selezionare_postazioni_di_un_unica_organizzazione_e_ripetere_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        Else
            ' The browse dialog is scoped to the shared organization and supplies the destination
            ' GUIDs.
            FormTrasferimentiMultipleSfogliaStrutturaLocale.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, TipoQuerySQL_internal, SidOrganizzazioneTrasferimenti, SIDAreaDest, SIDSottoAreaDest, SIDSedeDest, SIDLocaleDest, SIDUbicazioneDest)
            ' Only a destination location different from GUID_NULLO leads to the confirmation
            ' prompt. Otherwise nothing happens.
            If Not (SIDUbicazioneDest = GUID_NULLO) Then
                If (MsgBox(My.Resources.Confermi_il_trasferimento_delle_postazioni, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes) Then
                    ' PuntatorePostazione is the last pointer from the check loop. Its
                    ' organization equals the shared one, because a mismatch would have exited
                    ' above.
                    FormTrasferimentiPostazioniMultipleLocale.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, TipoQuerySQL_internal, VersioneDataBase_internal, SortedListPuntatoriOggettoPostazioneSorgenti, PuntatorePostazione.SIDOrganizzazione, SIDAreaDest, SIDSottoAreaDest, SIDSedeDest, SIDLocaleDest, SIDUbicazioneDest, ProgressBarCaricamentoDati)
                    ' Many rows may have changed, so the whole table is reloaded rather than
                    ' single rows.
                    CaricaTabellaPostazioniAsincrona()
                End If
            End If
        End If
    End Sub


    Private Sub MenuStripPostazioniAggiorna_Click(sender As Object, e As EventArgs) Handles MenuStripPostazioniAggiorna.Click
        CaricaTabellaPostazioniAsincrona()
    End Sub

    ''' <summary>
    ''' Only the first selected row is deleted, even if more are selected.
    ''' </summary>
    Private Sub MenuStripPostazioniElimina_Click(sender As Object, e As EventArgs) Handles MenuStripPostazioniElimina.Click
        Dim Pc_locale As PuntatoreOggettoPostazione
        Dim SIDArea As Guid
        Dim SIDSottoArea As Guid
        Dim SIDSede As Guid
        Dim SIDLocale As Guid
        Dim SIDUbicazione As Guid
        Dim NomeOrganizzazioneDest As String = ""
        Dim EliminaPostazione As Boolean


        Pc_locale = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
        If (ModuliComuni_internal.LeggiPosizionePostazione(NomeServer_internal, NomeDataBase_internal, TipoQuerySQL_internal, Pc_locale.SIDOrganizzazione, Pc_locale.SIDPostazione, SIDArea, SIDSottoArea, SIDSede, SIDLocale, SIDUbicazione, NomeOrganizzazioneDest)) Then
            'VISUALIZZA LO SFOGLIA STRUTTURA CON LA CELLA EVIDENZIATA
            'SE NON LO E' GIA
            If (Not (ModuloInizio.FinestraMDIMain_global.ToolStripButtonStruttura.Checked)) Then
                ModuloInizio.FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
            End If
            ' LanciaEliminaPostazione reports through its Boolean result whether the workstation
            ' was actually deleted.
            EliminaPostazione = PuntatoreAsset.LanciaEliminaPostazione(NomeServer_internal, NomeDataBase_internal, Pc_locale.SIDOrganizzazione, SIDArea, SIDSottoArea, SIDSede, SIDLocale, SIDUbicazione, Pc_locale.SIDPostazione)
            'RIPORTA IL FOCUS SUL FORM
            PuntatoreAsset.Focus()
            If (EliminaPostazione) Then
                ' The row is removed from the grid only after a successful delete, which avoids
                ' reloading the table.
                GrigliaDatiVB.Rows.Remove(Me.GrigliaDatiVB.SelectedRows(0))
            End If
        Else
            MsgBox(NomeOrganizzazioneDest, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        'IMPOSTA IL CURSORE PREDEFINITO
        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
    End Sub

    Private Sub MenuStripPostazioniColonneGestisci_Click(sender As Object, e As EventArgs) Handles MenuStripPostazioniColonneGestisci.Click
        Dim i As Integer
        Dim AggiornaListaCampi As Boolean

        Dim FormEleencoGestioneColonneLocale As New FormElencoGestioneColonne
        ' The dialog works directly on GrigliaDatiVB's columns and returns True when the field
        ' list must be refreshed.
        AggiornaListaCampi = FormEleencoGestioneColonneLocale.ShowDialogConDati(ConfigurazioneLanleRix_internal, TipoQuerySQL_internal, GrigliaDatiVB)
        If (AggiornaListaCampi = True) Then
            ' Copies each grid column's Visible flag into the table definition's column of the
            ' same name, so the choice survives the reload.
            For i = 0 To GrigliaDatiVB.Columns.Count() - 1
                TabellaPostazioniInterno.ColonnaPerNome(GrigliaDatiVB.Columns(i).Name).SwMostraColonna = GrigliaDatiVB.Columns(i).Visible
            Next
            ' Persists the updated show-column settings before the table is reloaded.
            TabellaPostazioniInterno.ScriviChiaveMostraColonne("")
            Me.CaricaTabellaPostazioniAsincrona()
        End If
    End Sub

    Private Sub FormElencoPostazioniEreditato302_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Captions are set on load so every menu item shows text from the current resource
        ' culture.
        GlobalizzaControlli()
    End Sub

    ''' <summary>
    ''' Assigns resource strings to the form title and each menu item. The "Save as" and "Send to"
    ''' entries get " ..." appended because they open further dialogs.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Elenco_postazioni
        Me.MenuStripPostazioniProprietà.Text = My.Resources.Proprietà
        Me.MenuStripPostazioniTrova.Text = My.Resources.Trova
        Me.MenuStripPostazioniEsporta.Text = My.Resources.Esporta
        Me.MenuStripPostazioniEsportaPostazione.Text = My.Resources.Postazione
        Me.MenuStripPostazioniEsportaPostazioneSalva.Text = My.Resources.Salva_come + " ..."
        Me.MenuStripPostazioniEsportaPostazioneInviaA.Text = My.Resources.Invia_a + " ..."
        Me.MenuStripPostazioniEsportaQuery.Text = My.Resources.Query
        Me.MenuStripPostazioniEsportaQuerySalva.Text = My.Resources.Salva_come + " ..."
        Me.MenuStripPostazioniEsportaQueryInviaA.Text = My.Resources.Invia_a + " ..."
        Me.MenuStripPostazioniTrasferisci.Text = My.Resources.Sposta
        Me.MenuStripPostazioniAggiorna.Text = My.Resources.Aggiorna
        Me.MenuStripPostazioniColonne.Text = My.Resources.Colonne
        Me.MenuStripPostazioniColonneGestisci.Text = My.Resources.Gestisci
        Me.MenuStripPostazioniLayout.Text = My.Resources.Layout
        Me.MenuStripPostazioniLayoutSalva.Text = My.Resources.Salva_come + " ..."
        Me.MenuStripPostazioniLayoutApplica.Text = My.Resources.Applica_layout
        Me.MenuStripPostazioniLayoutElimina.Text = My.Resources.Elimina_layout
        Me.MenuStripPostazioniElimina.Text = My.Resources.Elimina

    End Sub

End Class
