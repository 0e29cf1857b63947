' Drives the call-list grid's mouse events and its right-click menu. Clicking a cell selects that
' row and turns on the menu items that need a call, while clicks elsewhere turn them off. Every
' row command reads a PuntatoreOggettoTicket from the Tag of the first selected row, so it relies
' on a row being selected before the menu opens. That pointer's organization SID, reference year
' and call number are the key handed to the edit, export, email, print, assign, suspend and close
' dialogs. Column order and visibility changes are copied into the table object for the current
' list type, open or closed calls, and written through its ScriviChiave methods.
Imports LanleRix.FunzioniTabelle
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliStampa
Imports LanleRix.Forms
Imports LanleRix.Registry
Imports System.Data.SqlClient
Imports LanleRix.ImmaginiConstant

Partial Public Class FormElencoChiamateEreditato300
    Inherits FormElencoChiamateEreditatoGenerico
#Region "Variabili"

#End Region
    ''' <summary>
    ''' Opens the clicked call after the base handling. The pointer comes from SelectedRows(0)
    ''' rather than e.RowIndex, so it relies on the row having been selected already; in WinForms,
    ''' CellMouseDown runs before a double-click event.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)

        ' RowIndex is -1 for the column header row, which has no Tag pointer, so header
        ' double-clicks open nothing.
        If e.RowIndex >= 0 Then
            Dim PuntatoreOggettoChiamata As PuntatoreOggettoTicket = GrigliaDatiVB.SelectedRows(0).Tag

            MostraOggettoChiamata(PuntatoreOggettoChiamata)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the context menu in step with what was clicked. Me.Select gives the form focus first.
    ''' Then the clicked row is selected, so that the menu handlers, which all read SelectedRows(0),
    ''' act on the row under the pointer.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)

        Me.Select()
        ' A data row enables every item, including the ones that need a selected call.
        If e.RowIndex >= 0 Then
            GrigliaDatiVB.Rows(e.RowIndex).Selected = True
            MenuStripChiamateProprietà.Enabled = True
            MenuStripChiamateStampa.Enabled = True

            MenuStripChiamateEsporta.Enabled = True
            MenuStripChiamateEsportaChiamata.Enabled = True
            MenuStripChiamateEsportaChiamataSalva.Enabled = True
            MenuStripChiamateEsportaChiamataInviaA.Enabled = True

            MenuStripChiamateEsportaQuery.Enabled = True
            MenuStripChiamateEsportaQuerySalva.Enabled = True
            MenuStripChiamateEsportaQueryInviaA.Enabled = True

            MenuStripChiamateAssegna.Enabled = True
            MenuStripChiamateSospendi.Enabled = True
            MenuStripChiamateChiudi.Enabled = True
            MenuStripChiamateAggiorna.Enabled = True

            MenuStripChiamateColonne.Enabled = True

            MenuStripChiamateLayout.Enabled = True
            MenuStripChiamateLayoutSalva.Enabled = True
            MenuStripChiamateLayoutApplica.Enabled = True
            MenuStripChiamateLayoutElimina.Enabled = True
        Else
            ' RowIndex -1 means a header or the area outside the rows. Items that act on a single
            ' call are disabled.
            MenuStripChiamateProprietà.Enabled = False
            MenuStripChiamateStampa.Enabled = False

            MenuStripChiamateEsporta.Enabled = False
            MenuStripChiamateEsportaChiamata.Enabled = False
            MenuStripChiamateEsportaChiamataSalva.Enabled = False
            MenuStripChiamateEsportaChiamataInviaA.Enabled = False

            MenuStripChiamateEsportaQuery.Enabled = False
            MenuStripChiamateEsportaQuerySalva.Enabled = False
            MenuStripChiamateEsportaQueryInviaA.Enabled = False

            MenuStripChiamateAssegna.Enabled = False
            MenuStripChiamateSospendi.Enabled = False
            MenuStripChiamateChiudi.Enabled = False
            ' Refresh, column management and layout do not need a selected call, so they stay
            ' enabled in both branches.
            MenuStripChiamateAggiorna.Enabled = True

            MenuStripChiamateColonne.Enabled = True

            MenuStripChiamateLayout.Enabled = True
            MenuStripChiamateLayoutSalva.Enabled = True
            MenuStripChiamateLayoutApplica.Enabled = True
            MenuStripChiamateLayoutElimina.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Handles a press anywhere on the grid control. e.X and e.Y are grid client coordinates, used
    ''' directly as the hit point.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)
        Dim PuntoRiferimentoDatagrid As Point

        PuntoRiferimentoDatagrid.X = e.X
        PuntoRiferimentoDatagrid.Y = e.Y

        ' GetChildAtPoint looks only for child controls of the grid. When none is under the
        ' pointer, the call-specific items are disabled exactly as in the header case of
        ' CellMouseDown, and the list-level items stay enabled.
        If GrigliaDatiVB.GetChildAtPoint(PuntoRiferimentoDatagrid) Is Nothing Then
            MenuStripChiamateProprietà.Enabled = False
            MenuStripChiamateStampa.Enabled = False

            MenuStripChiamateEsporta.Enabled = False
            MenuStripChiamateEsportaChiamata.Enabled = False
            MenuStripChiamateEsportaChiamataSalva.Enabled = False
            MenuStripChiamateEsportaChiamataInviaA.Enabled = False

            MenuStripChiamateEsportaQuery.Enabled = False
            MenuStripChiamateEsportaQuerySalva.Enabled = False
            MenuStripChiamateEsportaQueryInviaA.Enabled = False

            MenuStripChiamateAssegna.Enabled = False
            MenuStripChiamateSospendi.Enabled = False
            MenuStripChiamateChiudi.Enabled = False
            MenuStripChiamateAggiorna.Enabled = True

            MenuStripChiamateColonne.Enabled = True

            MenuStripChiamateLayout.Enabled = True
            MenuStripChiamateLayoutSalva.Enabled = True
            MenuStripChiamateLayoutApplica.Enabled = True
            MenuStripChiamateLayoutElimina.Enabled = True
        End If
    End Sub


    ''' <summary>
    ''' Saves column order after a drag. Moving one column shifts the DisplayIndex of the columns
    ''' between its old and new positions. For example, moving a column from position 3 to 0 changes
    ''' four indexes. That is why every column is copied by name instead of only e.Column.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        MyBase.EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)

        Dim IndiceColonna As Integer

        ' Only open-call and closed-call lists are tracked. Any other list type changes the grid
        ' but records nothing.
        Select Case TipoElencoCorrente_internal
            Case TipoElencoChiamate.CHIAMATE_APERTE
                For IndiceColonna = 0 To GrigliaDatiVB.Columns.Count - 1
                    TabellaChiamateAperte_internal.ImpostaOrdineColonnaPerNome(GrigliaDatiVB.Columns(IndiceColonna).Name, GrigliaDatiVB.Columns(IndiceColonna).DisplayIndex)
                Next
                ' The order is written once, after all columns have been copied, so the stored
                ' order is never a partial one.
                TabellaChiamateAperte_internal.ScriviChiaveOrdineColonne("")
            Case TipoElencoChiamate.CHIAMATE_CHIUSE
                For IndiceColonna = 0 To GrigliaDatiVB.Columns.Count - 1
                    TabellaChiamateChiuse_internal.ImpostaOrdineColonnaPerNome(GrigliaDatiVB.Columns(IndiceColonna).Name, GrigliaDatiVB.Columns(IndiceColonna).DisplayIndex)
                Next
                TabellaChiamateChiuse_internal.ScriviChiaveOrdineColonne("")
        End Select
    End Sub

    ''' <summary>
    ''' Uses the same path as a double-click. The item is enabled only after CellMouseDown has
    ''' selected a data row, which gives SelectedRows(0) a row here.
    ''' </summary>
    Private Sub MenuStripChiamateProprietà_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripChiamateProprietà.Click

        Dim PuntatoreOggettoChiamata As PuntatoreOggettoTicket = GrigliaDatiVB.SelectedRows(0).Tag

        MostraOggettoChiamata(PuntatoreOggettoChiamata)
    End Sub

    Private Sub MostraOggettoChiamata(ByVal PuntatoreOggettoChiamata As PuntatoreOggettoTicket)

        Dim SwFinestraInMemoria As Boolean
        ' The wait cursor is set on the MDI main window, not on this form, and is restored only
        ' after the modal dialog returns.
        FinestraMDIMain_global.Cursor = Cursors.WaitCursor
        If VersioneDataBase_internal <= New Version(3, 0, 1) Then
            Dim FormModificaChiamata As New FormModificaChiamata300
            SwFinestraInMemoria = FormModificaChiamata.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, PuntatoreOggettoChiamata.SIDOrganizzazione, PuntatoreOggettoChiamata.AnnoRiferimento, PuntatoreOggettoChiamata.NumeroChiamata, GrigliaDatiVB, CType(Me, FormElencoChiamateEreditato300), ProgressBarCaricamentoDati_internal)
        Else
            Dim FormModificaChiamata As New FormModificaChiamata302
            SwFinestraInMemoria = FormModificaChiamata.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, PuntatoreOggettoChiamata.SIDOrganizzazione, PuntatoreOggettoChiamata.AnnoRiferimento, PuntatoreOggettoChiamata.NumeroChiamata, GrigliaDatiVB, CType(Me, FormElencoChiamateEreditato300), ProgressBarCaricamentoDati_internal)
        End If
        FinestraMDIMain_global.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Exports the selected call as XML using the call's key triple. The save itself is done by
    ''' ModuliComuni.SalvaOggettoChiamataXML250.
    ''' </summary>
    Private Sub MenuStripChiamateSalvaChiamata_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripChiamateEsportaChiamataSalva.Click
        Dim ModuliComuni As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoTicket)

        ModuliComuni.SalvaOggettoChiamataXML250(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoTicket.SIDOrganizzazione, PuntatoreOggettoTicket.AnnoRiferimento, PuntatoreOggettoTicket.NumeroChiamata)
    End Sub

    ''' <summary>
    ''' Builds an Outlook mail with the selected call attached as an XML file. The message is opened
    ''' for the user with Display and is not sent from here.
    ''' </summary>
    Private Sub MenuStripChiamateInviaChiamataA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripChiamateEsportaChiamataInviaA.Click
        Dim ModuliComuni As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        Dim ApplicazioneOutlook As Object
        Dim MessaggioOutlook As Object
        Dim NomeFileAllegato As String = ""
        Dim TitoloChiamata As String = ""
        Dim VersioneMAPI As Short

        ' The administrator check comes before any file is written, so a refused request leaves
        ' nothing behind.
        If ModuliComuni.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket = CType(GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoTicket)

        ' The XML file is written before the Try, so a failure while saving is not caught by the
        ' Outlook error message below. TitoloChiamata goes in empty and is used afterwards for the
        ' mail subject.
        NomeFileAllegato = ModuliComuni.SalvaOggettoChiamataXMLPerAllegatoMail250(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoTicket.SIDOrganizzazione, PuntatoreOggettoTicket.AnnoRiferimento, PuntatoreOggettoTicket.NumeroChiamata, TitoloChiamata)

        Try
            ' Outlook is late-bound through COM, so any error from a missing or failing Outlook
            ' install surfaces as an exception in this Try.
            ApplicazioneOutlook = CreateObject("Outlook.application")
            VersioneMAPI = Val(ApplicazioneOutlook.GetNameSpace("MAPI").Application.Version)
            ' createitem(0) asks Outlook for a mail item, and Attachments.Add with 1 attaches the
            ' file by value, as a copy.
            MessaggioOutlook = ApplicazioneOutlook.createitem(0)
            MessaggioOutlook.Subject = My.Resources.Invio_chiamata & ": " & TitoloChiamata
            MessaggioOutlook.Attachments.Add(NomeFileAllegato, 1)
            MessaggioOutlook.Display()

        Catch ex As System.Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the current list query as XML through a dialog. The selected row is re-read first.
    ''' After that, the main query and count SQL are passed together with both fallback levels and
    ''' the window title, which is used twice.
    ''' </summary>
    Private Sub MenuStripChiamateSalvaQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripChiamateEsportaQuerySalva.Click
        Dim ModuliComuni As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        LeggiRigaTabellaChiamate(CInt(GrigliaDatiVB.SelectedRows(0).Index), 0, 0)

        ModuliComuni.SalvaQueryXMLConDialog300(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, TipoQuerySQL.ELENCO_CHIAMATE, StringaQuerySQL_internal, StringaCountSQL_internal, StringaQuerySQLFallBackPrimoLivello_internal, StringaCountSQLFallBackPrimoLivello_internal, StringaQuerySQLFallBackSecondoLivello_internal, StringaCountSQLFallBackSecondoLivello_internal, "", False, False, GUID_NULLO, GUID_NULLO, TitoloFinestra_internal, TitoloFinestra_internal)
    End Sub

    ''' <summary>
    ''' Lets the user choose a print module for the call's organization, then opens a print preview
    ''' of the selected call with it.
    ''' </summary>
    Private Sub MenuStripChiamateStampa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripChiamateStampa.Click
        Dim FormSceltaModuloStampa As New FormSceltaModuloStampa250
        Dim SIDModuloStampa As Guid
        Dim NomeModuloStampa As String = ""
        Dim LarghezzaModuloStampa As Integer = 0
        Dim AltezzaModuloStampa As Integer = 0
        Dim NumeroPagineModuloStampa As Integer = 0
        Dim TipoModuloStampa As TipoModulo

        Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket = CType(Me.GrigliaDatiVB.SelectedRows(0).Tag, PuntatoreOggettoTicket)
        SIDModuloStampa = FormSceltaModuloStampa.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoTicket.SIDOrganizzazione, TipoModuloStampa, NomeModuloStampa, LarghezzaModuloStampa, AltezzaModuloStampa)

        ' GUID_NULLO from the chooser means no module was picked, and the command ends silently.
        If SIDModuloStampa <> GUID_NULLO Then
            ' Nothing is shown if the module data cannot be read, that is, when
            ' LeggiDatiModuloStampa returns False. A module that is read but has zero pages gets a
            ' warning instead of an empty preview.
            If FunzioniTabelle.LeggiDatiModuloStampa(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, PuntatoreOggettoTicket.SIDOrganizzazione, SIDModuloStampa, NomeModuloStampa, TipoModuloStampa, LarghezzaModuloStampa, AltezzaModuloStampa, NumeroPagineModuloStampa) Then
                If NumeroPagineModuloStampa > 0 Then
                    Dim AnteprimaDiStampa As New FormAnteprimaDiStampa
                    AnteprimaDiStampa.ShowDialogConDatiPerModuloChiamata(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, GUID_NULLO, SIDModuloStampa, NomeModuloStampa, PuntatoreOggettoTicket.SIDOrganizzazione, GUID_NULLO, PuntatoreOggettoTicket.AnnoRiferimento, PuntatoreOggettoTicket.NumeroChiamata, TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO)
                Else
                    MsgBox(My.Resources.Impossibile_visualizzare_l_anteprima_di_stampa & ". " & My.Resources.Il_modulo_selezionato_non_contiene_pagine, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Emails the current list query as an XML attachment. It follows the same Outlook steps as
    ''' sending a call. Unlike the save command, it passes only the main query and count SQL,
    ''' without the fallback strings.
    ''' </summary>
    Private Sub MenuStripChiamateInviaQueryA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripChiamateEsportaQueryInviaA.Click
        Dim ModuliComuni As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        Dim ApplicazioneOutlook As Object
        Dim MessaggioOutlook As Object
        Dim NomeFileAllegato As String = ""
        Dim VersioneMAPI As Short

        If ModuliComuni.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        ' The selected row is re-read before the query file is built, as in the save-query
        ' command.
        LeggiRigaTabellaChiamate(CInt(GrigliaDatiVB.SelectedRows(0).Index), 0, 0)

        NomeFileAllegato = ModuliComuni.SalvaQueryXMLPerAllegatoMail300(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, TipoQuerySQL.ELENCO_CHIAMATE, StringaQuerySQL_internal, StringaCountSQL_internal, "", False, False, GUID_NULLO, GUID_NULLO, TitoloFinestra_internal, TitoloFinestra_internal)

        Try
            ApplicazioneOutlook = CreateObject("Outlook.application")
            VersioneMAPI = Val(ApplicazioneOutlook.GetNameSpace("MAPI").Application.Version)
            MessaggioOutlook = ApplicazioneOutlook.createitem(0)
            MessaggioOutlook.Subject = My.Resources.Invio_query & ": " & TitoloFinestra_internal
            MessaggioOutlook.Attachments.Add(NomeFileAllegato, 1)
            MessaggioOutlook.Display()

        Catch ex As System.Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try


    End Sub

    ''' <summary>
    ''' Opens the assignment dialog for the selected call. The key is taken from the row's Tag
    ''' before any refresh, so the dialog gets the row as it was selected.
    ''' </summary>
    Private Sub MenuStripChiamateAssegna_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripChiamateAssegna.Click
        Dim FormAssegnazioneChiamata As New FormAssegnazioneChiamata250
        Dim VersioneMinimaRicerca As New Version(3, 0, 0)
        Dim PuntatoreOggettoChiamata As PuntatoreOggettoTicket = CType(GrigliaDatiVB.Rows(GrigliaDatiVB.SelectedRows(0).Index).Tag, PuntatoreOggettoTicket)

        ' In the open-call list, the row is refreshed before the dialog is shown and again after a
        ' successful assignment. Closed-call rows are never re-read here.
        If TipoElencoCorrente_internal = TipoElencoChiamate.CHIAMATE_APERTE Then
            LeggiRigaTabellaChiamate(CInt(GrigliaDatiVB.SelectedRows(0).Index), 0, 0)
        End If
        If FormAssegnazioneChiamata.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, PuntatoreOggettoChiamata.SIDOrganizzazione, PuntatoreOggettoChiamata.AnnoRiferimento, PuntatoreOggettoChiamata.NumeroChiamata) Then
            If TipoElencoCorrente_internal = TipoElencoChiamate.CHIAMATE_APERTE Then
                LeggiRigaTabellaChiamate(CInt(GrigliaDatiVB.SelectedRows(0).Index), 0, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the suspension dialog with the long date-time format from the registry settings. Only
    ''' the open-call list refreshes the row, and only when the dialog returns True.
    ''' </summary>
    Private Sub MenuStripChiamateSospendi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripChiamateSospendi.Click
        Dim FormSospensioneChiamata As New FormSospensioneChiamata250
        Dim VersioneMinimaRicerca As New Version(3, 0, 0)
        Dim PuntatoreOggettoChiamata As PuntatoreOggettoTicket = CType(GrigliaDatiVB.Rows(GrigliaDatiVB.SelectedRows(0).Index).Tag, PuntatoreOggettoTicket)

        If FormSospensioneChiamata.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, PuntatoreOggettoChiamata.SIDOrganizzazione, PuntatoreOggettoChiamata.AnnoRiferimento, PuntatoreOggettoChiamata.NumeroChiamata, ChiaviRegistro_public.FormatoDataOraLunga) Then
            If TipoElencoCorrente_internal = TipoElencoChiamate.CHIAMATE_APERTE Then
                LeggiRigaTabellaChiamate(CInt(GrigliaDatiVB.SelectedRows(0).Index), 0, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the close dialog for the selected call. As with suspend, only a True result in the
    ''' open-call list re-reads the grid row.
    ''' </summary>
    Private Sub MenuStripChiamateChiudi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripChiamateChiudi.Click
        Dim FormChiusuraChiamata As New FormChiusuraChiamata250
        Dim VersioneMinimaRicerca As New Version(3, 0, 0)
        Dim PuntatoreOggettoChiamata As PuntatoreOggettoTicket = CType(GrigliaDatiVB.Rows(GrigliaDatiVB.SelectedRows(0).Index).Tag, PuntatoreOggettoTicket)

        If FormChiusuraChiamata.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, PuntatoreOggettoChiamata.SIDOrganizzazione, PuntatoreOggettoChiamata.AnnoRiferimento, PuntatoreOggettoChiamata.NumeroChiamata) Then
            If TipoElencoCorrente_internal = TipoElencoChiamate.CHIAMATE_APERTE Then
                LeggiRigaTabellaChiamate(CInt(GrigliaDatiVB.SelectedRows(0).Index), 0, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the whole call list asynchronously, with or without a selected row.
    ''' </summary>
    Private Sub MenuStripChiamateAggiorna_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripChiamateAggiorna.Click
        CaricaTabellaStoricoChiamateAsincrona()
    End Sub

    ''' <summary>
    ''' Applies localized captions when the form loads, before the menu is first shown.
    ''' </summary>
    Private Sub FormElencoChiamateEreditato_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub

    ''' <summary>
    ''' Sets the form title and every context-menu caption from resources. The Save as and Send to
    ''' items get a trailing " ..." because they open a further dialog.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Elenco_ticket

        Me.MenuStripChiamateProprietà.Text = My.Resources.Proprietà
        Me.MenuStripChiamateEsporta.Text = My.Resources.Esporta
        Me.MenuStripChiamateEsportaChiamata.Text = My.Resources.Ticket
        Me.MenuStripChiamateEsportaQuery.Text = My.Resources.Query
        Me.MenuStripChiamateEsportaChiamataSalva.Text = My.Resources.Salva_come & " ..."
        Me.MenuStripChiamateEsportaChiamataInviaA.Text = My.Resources.Invia_a & " ..."
        Me.MenuStripChiamateEsportaQuerySalva.Text = My.Resources.Salva_come & " ..."
        Me.MenuStripChiamateEsportaQueryInviaA.Text = My.Resources.Invia_a & " ..."
        Me.MenuStripChiamateStampa.Text = My.Resources.Stampa
        Me.MenuStripChiamateAssegna.Text = My.Resources.Assegna
        Me.MenuStripChiamateSospendi.Text = My.Resources.Sospendi
        Me.MenuStripChiamateChiudi.Text = My.Resources.Chiudi
        Me.MenuStripChiamateAggiorna.Text = My.Resources.Aggiorna
        Me.MenuStripChiamateColonne.Text = My.Resources.Colonne
        Me.MenuStripChiamateColonneGestisci.Text = My.Resources.Gestisci
        Me.MenuStripChiamateLayout.Text = My.Resources.Layout
        Me.MenuStripChiamateLayoutSalva.Text = My.Resources.Salva_come & " ..."
        Me.MenuStripChiamateLayoutApplica.Text = My.Resources.Applica_layout
        Me.MenuStripChiamateLayoutElimina.Text = My.Resources.Elimina_layout
    End Sub

    ''' <summary>
    ''' Shows the column manager on the grid. If it returns True, each column's Visible flag is
    ''' copied by name into the current list's table object, written, and the list is reloaded. The
    ''' loop expects every grid column name to have a matching entry from ColonnaPerNome.
    ''' </summary>
    Private Sub MenuStripChiamateColonneGestisci_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripChiamateColonneGestisci.Click
        Dim FormElencoGestioneColonne As New FormElencoGestioneColonne
        Dim IndiceColonna As Integer

        If FormElencoGestioneColonne.ShowDialogConDati(ConfigurazioneLanleRix_internal, TipoQuerySQL_internal, GrigliaDatiVB) Then
            Select Case TipoElencoCorrente_internal
                Case TipoElencoChiamate.CHIAMATE_APERTE
                    For IndiceColonna = 0 To GrigliaDatiVB.Columns.Count - 1
                        TabellaChiamateAperte_internal.ColonnaPerNome(GrigliaDatiVB.Columns(IndiceColonna).Name).SwMostraColonna = GrigliaDatiVB.Columns(IndiceColonna).Visible
                    Next
                    TabellaChiamateAperte_internal.ScriviChiaveMostraColonne("")

                Case TipoElencoChiamate.CHIAMATE_CHIUSE
                    For IndiceColonna = 0 To GrigliaDatiVB.Columns.Count - 1
                        TabellaChiamateChiuse_internal.ColonnaPerNome(GrigliaDatiVB.Columns(IndiceColonna).Name).SwMostraColonna = GrigliaDatiVB.Columns(IndiceColonna).Visible
                    Next
                    TabellaChiamateChiuse_internal.ScriviChiaveMostraColonne("")

            End Select
            ' The reload happens only after the visibility flags have been written, so the new
            ' load sees the updated column set.
            CaricaTabellaStoricoChiamateAsincrona()
        End If
    End Sub

    ''' <summary>
    ''' Has the same body as the Gestisci handler: it shows the column manager, copies Visible into
    ''' SwMostraColonna for the current list type, writes the flags and reloads asynchronously.
    ''' </summary>
    Private Sub MenuStripChiamateColonneNascondi_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim FormElencoGestioneColonne As New FormElencoGestioneColonne
        Dim IndiceColonna As Integer

        If FormElencoGestioneColonne.ShowDialogConDati(ConfigurazioneLanleRix_internal, TipoQuerySQL_internal, GrigliaDatiVB) Then
            Select Case TipoElencoCorrente_internal
                Case TipoElencoChiamate.CHIAMATE_APERTE
                    For IndiceColonna = 0 To GrigliaDatiVB.Columns.Count - 1
                        TabellaChiamateAperte_internal.ColonnaPerNome(GrigliaDatiVB.Columns(IndiceColonna).Name).SwMostraColonna = GrigliaDatiVB.Columns(IndiceColonna).Visible
                    Next
                    TabellaChiamateAperte_internal.ScriviChiaveMostraColonne("")

                Case TipoElencoChiamate.CHIAMATE_CHIUSE
                    For IndiceColonna = 0 To GrigliaDatiVB.Columns.Count - 1
                        TabellaChiamateChiuse_internal.ColonnaPerNome(GrigliaDatiVB.Columns(IndiceColonna).Name).SwMostraColonna = GrigliaDatiVB.Columns(IndiceColonna).Visible
                    Next
                    TabellaChiamateChiuse_internal.ScriviChiaveMostraColonne("")

            End Select
            CaricaTabellaStoricoChiamateAsincrona()
        End If
    End Sub

End Class
