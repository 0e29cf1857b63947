' Drives the grid and right-click menu of a ticket list form. Mouse events on the grid select the
' clicked row and switch the row-specific menu items on or off, while refresh, column and layout
' items stay on. The menu handlers read the selected row's Tag as a PuntatoreOggettoTicket and
' copy its organization, year and number into the form-level fields SIDOrganizzazione,
' AnnoRiferimento and NumeroChiamata. They then open edit, assign, suspend, close or print-preview
' dialogs, or export the ticket or the current query as XML to a file or to an Outlook mail.
' Column order and visibility changes are copied into the table object for the current list type
' (open or closed tickets) and persisted there.
Imports LanleRix.ModuliComuni
Imports LanleRix.Forms
Imports LanleRix.Forms.ModuloInizio
Imports LanleRix.ModuliStampa
Imports LanleRix.StoredProcedures

Partial Public Class FormElencoChiamateEreditato250
    Inherits FormElencoChiamateEreditatoGenerico

    ''' <summary>
    ''' Runs the base handler first, then opens the edit dialog for the ticket in the selected row.
    ''' RowIndex is -1 for a header click, so header double-clicks open nothing even though the
    ''' dialog object is created above.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)
        Dim PuntatoreChiamata As PuntatoreOggettoTicket
        Dim FormModificaChiamata As FormModificaChiamata250 = New FormModificaChiamata250

        If e.RowIndex >= 0 Then
            ' Takes SelectedRows(0) rather than e.RowIndex, so it relies on
            ' EseguiGrigliaDatiVBCellMouseDown having already selected the clicked row. The Tag
            ' must hold a PuntatoreOggettoTicket for the field reads below to work.
            PuntatoreChiamata = GrigliaDatiVB.SelectedRows(0).Tag
            SIDOrganizzazione = PuntatoreChiamata.SIDOrganizzazione
            AnnoRiferimento = PuntatoreChiamata.AnnoRiferimento
            NumeroChiamata = PuntatoreChiamata.NumeroChiamata
            ' Passes the grid, this form and the progress bar so the dialog can work with the list
            ' it was opened from.
            FormModificaChiamata.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, GrigliaDatiVB, Me, ProgressBarCaricamentoDati)
        End If
    End Sub

    ''' <summary>
    ''' Selects the row under the pointer on any mouse button, so a right-click menu action that
    ''' reads SelectedRows(0) acts on the row that was clicked. MyBase.Select() activates the form
    ''' before the menu opens.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)
        MyBase.Select()
        ' A data row enables every row and list item. A header cell (RowIndex -1) disables the
        ' per-ticket items (properties, export, assign, suspend, close) but keeps refresh, columns
        ' and layout usable. MenuStripChiamateStampa is set by neither branch.
        If e.RowIndex >= 0 Then
            GrigliaDatiVB.Rows(e.RowIndex).Selected = True
            MenuStripChiamateProprietà.Enabled = True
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
            MenuStripChiamateProprietà.Enabled = False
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
    ''' Covers clicks on the grid that do not land on a cell. e.X and e.Y are grid-client
    ''' coordinates, which is what GetChildAtPoint expects. When no child control of the grid lies
    ''' under that point, the same per-ticket items as for a header click are disabled.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(sender As Object, e As MouseEventArgs)
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)
        Dim Punto As Point

        Punto.X = e.X
        Punto.Y = e.Y

        If GrigliaDatiVB.GetChildAtPoint(Punto) Is Nothing Then
            MenuStripChiamateProprietà.Enabled = False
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
    ''' After the user drags a column, stores every grid column's DisplayIndex under its column name
    ''' in the table object for the current list type, then writes the order key. List types other
    ''' than open and closed tickets store nothing. Each grid column name must be known to
    ''' ImpostaOrdineColonnaPerNome.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender As Object, e As DataGridViewColumnEventArgs)
        MyBase.EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)
        Dim intCont As Integer

        Select Case TipoElencoCorrente_internal
            Case TipoElencoChiamate.CHIAMATE_APERTE
                For intCont = 0 To GrigliaDatiVB.Columns.Count - 1
                    TabellaChiamateAperteInterno.ImpostaOrdineColonnaPerNome(GrigliaDatiVB.Columns(intCont).Name, GrigliaDatiVB.Columns(intCont).DisplayIndex)
                Next
                TabellaChiamateAperteInterno.ScriviChiaveOrdineColonne("")
            Case TipoElencoChiamate.CHIAMATE_CHIUSE
                For intCont = 0 To GrigliaDatiVB.Columns.Count - 1
                    TabellaChiamateChiuseInterno.ImpostaOrdineColonnaPerNome(GrigliaDatiVB.Columns(intCont).Name, GrigliaDatiVB.Columns(intCont).DisplayIndex)
                Next
                TabellaChiamateChiuseInterno.ScriviChiaveOrdineColonne("")
        End Select
    End Sub

    ''' <summary>
    ''' Same flow as the double-click handler, but with no RowIndex check. It relies on a selected
    ''' row existing, which the menu state set by the cell mouse-down handler keeps in step.
    ''' </summary>
    Private Sub MenuStripChiamateProprietà_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateProprietà.Click
        Dim PuntatoreChiamata As PuntatoreOggettoTicket
        Dim FormModificaChiamata As FormModificaChiamata250 = New FormModificaChiamata250

        PuntatoreChiamata = GrigliaDatiVB.SelectedRows(0).Tag
        SIDOrganizzazione = PuntatoreChiamata.SIDOrganizzazione
        AnnoRiferimento = PuntatoreChiamata.AnnoRiferimento
        NumeroChiamata = PuntatoreChiamata.NumeroChiamata
        FormModificaChiamata.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, GrigliaDatiVB, Me, ProgressBarCaricamentoDati)
    End Sub

    ''' <summary>
    ''' Reads the selected row first and then exports using the form-level SIDOrganizzazione,
    ''' AnnoRiferimento and NumeroChiamata. This handler does not read the row's Tag itself, so
    ''' those fields carry the ticket identity as they stand after LeggiRigaTabellaChiamate.
    ''' </summary>
    Private Sub MenuStripChiamateSalvaChiamata_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateEsportaChiamataSalva.Click
        Dim ModuliComuni As ModuliComuni.ModuliComuni = New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(0).Index)
        ModuliComuni.SalvaOggettoChiamataXML250(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata)
    End Sub

    ''' <summary>
    ''' Exports the selected ticket to a temporary XML file and opens a new Outlook mail with it
    ''' attached. If the process runs with administrator rights, it shows a warning and stops before
    ''' any file is written.
    ''' </summary>
    Private Sub MenuStripChiamateInviaChiamataA_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateEsportaChiamataInviaA.Click
        Dim ModuliComuni As ModuliComuni.ModuliComuni = New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        Dim Mail As Object
        Dim PathFileTemp As String = ""
        Dim TitoloTicket As String = ""

        If ModuliComuni.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            Exit Sub
        End If

        LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(0).Index)

        ' Builds the ticket title as the localized word, a space, then number-year. For example,
        ' NumeroChiamata 42 and AnnoRiferimento 7 give "<Ticket> 42-7". The same title goes into
        ' the file export and the mail subject.
        TitoloTicket = My.Resources.Ticket + " " & NumeroChiamata & "-" & AnnoRiferimento
        ' The attachment file is written before Outlook is tried, so it exists even when the mail
        ' step below fails.
        PathFileTemp = ModuliComuni.SalvaOggettoChiamataXMLPerAllegatoMail250(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, TitoloTicket)

        Try
            Dim Outlook As Object

            ' Outlook is reached by late-bound COM automation. A missing Outlook, a refused
            ' automation call or any later member failure ends in the Catch, which shows the
            ' system message.
            Outlook = CreateObject("Outlook.application")
            Dim VersioneDaEstrarre = CShort(Val(Outlook.GetNameSpace("MAPI").Application.Version))

            ' In the Outlook object model, 0 in CreateItem is a mail item and 1 in Attachments.Add
            ' attaches by value. Display only opens the draft; the user sends it.
            Mail = Outlook.createitem(0)
            ' Piazzo una stringa nell'oggetto e l'allegato
            With Mail
                .Subject = My.Resources.Invio_chiamata & " " & TitoloTicket
                .Attachments.Add(PathFileTemp, 1)
                .Display()
            End With
        Catch EwSendMail As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & EwSendMail.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a target file and saves the current list query, its count query and both fallback
    ''' levels. The window title is passed twice. The selected row is reread first, as in the other
    ''' export handlers.
    ''' </summary>
    Private Sub MenuStripChiamateSalvaQuery_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateEsportaQuerySalva.Click
        Dim ModuliComuni As ModuliComuni.ModuliComuni = New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(0).Index)
        ModuliComuni.SalvaQueryXMLConDialog250(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, TipoQuerySQL.ELENCO_CHIAMATE, StringaQuerySQL_internal, StringaCountSQL_internal, StringaQuerySQLFallBackPrimoLivello_internal, StringaCountSQLFallBackPrimoLivello_internal, StringaQuerySQLFallBackSecondoLivello_internal, StringaCountSQLFallBackSecondoLivello_internal, "", False, False, ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, TitoloFinestra_internal, TitoloFinestra_internal)
    End Sub

    ''' <summary>
    ''' Mail counterpart of the query export. Only the main query and count strings go into the
    ''' attachment, not the fallback levels, and the subject uses the window title instead of a
    ''' ticket number. The administrator guard and the Outlook flow match the ticket mail handler.
    ''' </summary>
    Private Sub MenuStripChiamateInviaQueryA_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateEsportaQueryInviaA.Click
        Dim ModuliComuni As ModuliComuni.ModuliComuni = New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        Dim Mail As Object
        Dim PathFileTemp As String = ""

        If ModuliComuni.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            Exit Sub
        End If

        LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(0).Index)
        PathFileTemp = ModuliComuni.SalvaQueryXMLPerAllegatoMail250(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, TipoQuerySQL.ELENCO_CHIAMATE, StringaQuerySQL_internal, StringaCountSQL_internal, "", False, False, ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, TitoloFinestra_internal, TitoloFinestra_internal)

        Try
            Dim Outlook As Object

            Outlook = CreateObject("Outlook.application")
            Dim VersioneDaEstrarre = CShort(Val(Outlook.GetNameSpace("MAPI").Application.Version))

            Mail = Outlook.createitem(0)
            ' Piazzo una stringa nell'oggetto e l'allegato
            With Mail
                .Subject = My.Resources.Invio_query & ": " & TitoloFinestra_internal
                .Attachments.Add(PathFileTemp, 1)
                .Display()
            End With
        Catch EwSendMail As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & EwSendMail.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' The locals SIDOrganizzazione, AnnoRiferimento and NumeroChiamata shadow the form-level
    ''' fields, so printing never changes the ticket identity the other handlers use. It exits
    ''' quietly when no row is selected.
    ''' </summary>
    Private Sub MenuStripChiamateStampa_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateStampa.Click
        Dim PuntatoreChiamata As PuntatoreOggettoTicket
        Dim FormSceltaModuloStampa As FormSceltaModuloStampa250 = New FormSceltaModuloStampa250
        Dim SIDOrganizzazione As Guid
        Dim SIDModuloStampa As Guid
        Dim TitoloStampa As String = ""
        ' Nothing assigned to an Integer gives 0, so these start at zero until the dialog or
        ' LeggiDatiModuloStampa fill them.
        Dim CodiceOrganizzazione As Integer = Nothing
        Dim CodiceModulo As Integer = Nothing
        Dim NumeroPagine As Integer = Nothing
        Dim AnnoRiferimento As Short
        Dim NumeroChiamata As Integer
        Dim TipoModulo As TipoModulo

        If GrigliaDatiVB.SelectedRows.Count = 0 Then Exit Sub
        PuntatoreChiamata = GrigliaDatiVB.SelectedRows(0).Tag
        SIDOrganizzazione = PuntatoreChiamata.SIDOrganizzazione
        AnnoRiferimento = PuntatoreChiamata.AnnoRiferimento
        NumeroChiamata = PuntatoreChiamata.NumeroChiamata

        ' "Selezione modulo stampa"
        SIDModuloStampa = FormSceltaModuloStampa.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, TipoModulo, TitoloStampa, CodiceOrganizzazione, CodiceModulo)
        ' A GUID_NULLO result means no print module was chosen, so nothing happens. If
        ' LeggiDatiModuloStampa returns False, nothing is shown either.
        If SIDModuloStampa <> GUID_NULLO Then
            If FunzioniTabelle.LeggiDatiModuloStampa(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione, SIDModuloStampa, TitoloStampa, TipoModulo, CodiceOrganizzazione, CodiceModulo, NumeroPagine) Then
                ' A module with zero pages cannot be previewed, so the user gets a warning instead
                ' of an empty preview.
                If NumeroPagine > 0 Then
                    Dim FormAnteprimaStampa As FormAnteprimaDiStampa = New FormAnteprimaDiStampa

                    FormAnteprimaStampa.ShowDialogConDatiPerModuloChiamata(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, GUID_NULLO, SIDModuloStampa, TitoloStampa, SIDOrganizzazione, GUID_NULLO, AnnoRiferimento, NumeroChiamata, TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO)
                Else
                    MsgBox(My.Resources.Impossibile_visualizzare_l_anteprima_di_stampa & ". " & My.Resources.Il_modulo_selezionato_non_contiene_pagine, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the assignment dialog for the selected ticket. Rows(SelectedRows(0).Index) is the same
    ''' row as SelectedRows(0). On the open-tickets list the row is reread before the dialog and
    ''' again only when the dialog returns True, so the grid shows the new assignment. On the closed
    ''' list no reread takes place.
    ''' </summary>
    Private Sub MenuStripChiamateAssegna_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateAssegna.Click
        Dim PuntatoreChiamata As PuntatoreOggettoTicket
        Dim FormAssegnazioneChiamata As FormAssegnazioneChiamata250 = New FormAssegnazioneChiamata250
        Dim VersioneMenu As Version = New Version(2, 5, 9)

        PuntatoreChiamata = GrigliaDatiVB.Rows(GrigliaDatiVB.SelectedRows(0).Index).Tag
        SIDOrganizzazione = PuntatoreChiamata.SIDOrganizzazione
        AnnoRiferimento = PuntatoreChiamata.AnnoRiferimento
        NumeroChiamata = PuntatoreChiamata.NumeroChiamata

        If TipoElencoCorrente_internal = TipoElencoChiamate.CHIAMATE_APERTE Then
            LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(0).Index)
        End If
        If FormAssegnazioneChiamata.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata) Then
            If TipoElencoCorrente_internal = TipoElencoChiamate.CHIAMATE_APERTE Then
                LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(0).Index)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as assignment, but the row is reread only after a successful suspension and
    ''' only on the open-tickets list. The long date-time format from the registry settings is
    ''' passed to the dialog for its date fields.
    ''' </summary>
    Private Sub MenuStripChiamateSospendi_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateSospendi.Click
        Dim PuntatoreChiamata As PuntatoreOggettoTicket
        Dim FormSospensioneChiamata As FormSospensioneChiamata250 = New FormSospensioneChiamata250
        Dim VersioneMenu As Version = New Version(2, 5, 9)

        PuntatoreChiamata = GrigliaDatiVB.Rows(GrigliaDatiVB.SelectedRows(0).Index).Tag
        SIDOrganizzazione = PuntatoreChiamata.SIDOrganizzazione
        AnnoRiferimento = PuntatoreChiamata.AnnoRiferimento
        NumeroChiamata = PuntatoreChiamata.NumeroChiamata

        If FormSospensioneChiamata.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, ChiaviRegistro_public.FormatoDataOraLunga) Then
            If TipoElencoCorrente_internal = TipoElencoChiamate.CHIAMATE_APERTE Then
                LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(0).Index)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes the selected ticket through its dialog. On success, only the open-tickets list
    ''' rereads the row, and the row stays in the grid until the next full reload.
    ''' </summary>
    Private Sub MenuStripChiamateChiudi_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateChiudi.Click
        Dim PuntatoreChiamata As PuntatoreOggettoTicket
        Dim FormChiusuraChiamata As FormChiusuraChiamata250 = New FormChiusuraChiamata250
        Dim VersioneMenu As Version = New Version(2, 5, 9)

        PuntatoreChiamata = GrigliaDatiVB.Rows(GrigliaDatiVB.SelectedRows(0).Index).Tag
        SIDOrganizzazione = PuntatoreChiamata.SIDOrganizzazione
        AnnoRiferimento = PuntatoreChiamata.AnnoRiferimento
        NumeroChiamata = PuntatoreChiamata.NumeroChiamata

        If FormChiusuraChiamata.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata) Then
            If TipoElencoCorrente_internal = TipoElencoChiamate.CHIAMATE_APERTE Then
                LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(0).Index)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the whole list asynchronously instead of rereading a single row.
    ''' </summary>
    Private Sub MenuStripChiamateAggiorna_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateAggiorna.Click
        CaricaTabellaStoricoChiamateAsincrona()
    End Sub

    ''' <summary>
    ''' Applies localized texts every time the form loads.
    ''' </summary>
    Private Sub FormElencoChiamateEreditato_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub

    ''' <summary>
    ''' Sets the form caption and every context-menu caption from the resources. Items that open a
    ''' further dialog get a trailing " ..." after the localized text.
    ''' </summary>
    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Elenco_ticket

        MenuStripChiamateProprietà.Text = My.Resources.Proprietà
        MenuStripChiamateEsporta.Text = My.Resources.Esporta
        MenuStripChiamateEsportaChiamata.Text = My.Resources.Ticket
        MenuStripChiamateEsportaQuery.Text = My.Resources.Query
        MenuStripChiamateEsportaChiamataSalva.Text = My.Resources.Salva_come & " ..."
        MenuStripChiamateEsportaChiamataInviaA.Text = My.Resources.Invia_a & " ..."
        MenuStripChiamateEsportaQuerySalva.Text = My.Resources.Salva_come & " ..."
        MenuStripChiamateEsportaQueryInviaA.Text = My.Resources.Invia_a & " ..."
        MenuStripChiamateStampa.Text = My.Resources.Stampa
        MenuStripChiamateAssegna.Text = My.Resources.Assegna
        MenuStripChiamateSospendi.Text = My.Resources.Sospendi
        MenuStripChiamateChiudi.Text = My.Resources.Chiudi
        MenuStripChiamateAggiorna.Text = My.Resources.Aggiorna

        MenuStripChiamateColonne.Text = My.Resources.Colonne
        MenuStripChiamateColonneGestisci.Text = My.Resources.Gestisci

        MenuStripChiamateLayout.Text = My.Resources.Layout
        MenuStripChiamateLayoutSalva.Text = My.Resources.Salva_come & " ..."
        MenuStripChiamateLayoutApplica.Text = My.Resources.Applica_layout
        MenuStripChiamateLayoutElimina.Text = My.Resources.Elimina_layout
    End Sub

    ''' <summary>
    ''' When the column dialog returns True, copies each grid column's Visible flag into
    ''' SwMostraColonna of the same-named column in the current list's table object, persists it,
    ''' then reloads the list. Nothing is stored or reloaded on cancel. ColonnaPerNome must find
    ''' every grid column name.
    ''' </summary>
    Private Sub MenuStripChiamateColonneGestisci_Click(sender As Object, e As EventArgs) Handles MenuStripChiamateColonneGestisci.Click
        Dim FormGestioneColonne As FormElencoGestioneColonne = New FormElencoGestioneColonne
        Dim intCont As Integer

        If FormGestioneColonne.ShowDialogConDati(ConfigurazioneLanleRix_internal, TipoQuerySQL_internal, GrigliaDatiVB) Then
            Select Case TipoElencoCorrente_internal
                Case TipoElencoChiamate.CHIAMATE_APERTE
                    For intCont = 0 To GrigliaDatiVB.Columns.Count - 1
                        TabellaChiamateAperteInterno.ColonnaPerNome(GrigliaDatiVB.Columns(intCont).Name).SwMostraColonna = GrigliaDatiVB.Columns(intCont).Visible
                    Next
                    TabellaChiamateAperteInterno.ScriviChiaveMostraColonne("")
                Case TipoElencoChiamate.CHIAMATE_CHIUSE
                    For intCont = 0 To GrigliaDatiVB.Columns.Count - 1
                        TabellaChiamateChiuseInterno.ColonnaPerNome(GrigliaDatiVB.Columns(intCont).Name).SwMostraColonna = GrigliaDatiVB.Columns(intCont).Visible
                    Next
                    TabellaChiamateChiuseInterno.ScriviChiaveMostraColonne("")
            End Select
            CaricaTabellaStoricoChiamateAsincrona()
        End If
    End Sub

    ''' <summary>
    ''' Repeats the column-management flow of MenuStripChiamateColonneGestisci_Click step for step.
    ''' Any change to how visibility is stored should be made in both places to keep them alike.
    ''' </summary>
    Private Sub MenuStripChiamateColonneNascondi_Click(sender As Object, e As EventArgs)
        Dim FormGestioneColonne As FormElencoGestioneColonne = New FormElencoGestioneColonne
        Dim intCont As Integer

        If FormGestioneColonne.ShowDialogConDati(ConfigurazioneLanleRix_internal, TipoQuerySQL_internal, GrigliaDatiVB) Then
            Select Case TipoElencoCorrente_internal
                Case TipoElencoChiamate.CHIAMATE_APERTE
                    For intCont = 0 To GrigliaDatiVB.Columns.Count - 1
                        TabellaChiamateAperteInterno.ColonnaPerNome(GrigliaDatiVB.Columns(intCont).Name).SwMostraColonna = GrigliaDatiVB.Columns(intCont).Visible
                    Next
                    TabellaChiamateAperteInterno.ScriviChiaveMostraColonne("")
                Case TipoElencoChiamate.CHIAMATE_CHIUSE
                    For intCont = 0 To GrigliaDatiVB.Columns.Count - 1
                        TabellaChiamateChiuseInterno.ColonnaPerNome(GrigliaDatiVB.Columns(intCont).Name).SwMostraColonna = GrigliaDatiVB.Columns(intCont).Visible
                    Next
                    TabellaChiamateChiuseInterno.ScriviChiaveMostraColonne("")
            End Select
            CaricaTabellaStoricoChiamateAsincrona()
        End If
    End Sub

End Class
