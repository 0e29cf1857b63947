' Implements the ticket list's context-menu actions for opening, exporting, mailing, printing,
' assigning and approving tickets. Every action starts from the grid's selected rows, whose Tag
' holds the ticket's organization, type, year and number. Those keys go, with the form's server,
' database and timeout fields, to helper objects, dialogs or stored-procedure wrappers.
' Single-ticket actions read only the row at index 0 of SelectedRows. The assignment and approval
' actions collect every selected ticket into a sorted list, confirm with the user, pass the list
' and an operation kind to a multi-ticket log dialog, and then call LeggiRigaTabellaChiamate on
' each selected row. The two mail actions first write an XML file, then attach it to a new Outlook
' message shown through late-bound COM.
Imports LanleRix.ModuloInizio
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.ModuliComuni.ModuliComuni

Partial Public Class FormElencoChiamateEreditato351
    Inherits FormElencoChiamateEreditatoGenerico

    ''' <summary>
    ''' Opens the modal edit dialog for one ticket, identified by organization, type, year and
    ''' number, and passes the grid and this window along. Each call creates a new dialog and
    ''' replaces the field. The wait cursor on the MDI main window is set back when the dialog
    ''' returns or fails.
    ''' </summary>
    Sub MostraOggettoTicket(ByVal PuntatoreOggettoTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket)
        With Me
            ' The cursor is changed on the global MDI main window rather than on this form, so the
            ' wait cursor covers the whole application while the modal dialog loads.
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
            Try
            FinestraModificaChiamata351_internal = New FormModificaChiamata351
            FinestraModificaChiamata351_internal.ShowDialogConDati(.NomeServer_internal, .NomeDataBase_internal, .ConnectionTimeOut_internal, PuntatoreOggettoTicket.SIDOrganizzazione, PuntatoreOggettoTicket.SIDTipoChiamata, PuntatoreOggettoTicket.AnnoRiferimento, PuntatoreOggettoTicket.NumeroChiamata, .GrigliaDatiVB, Me)
            Finally
                ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Opens the properties dialog for one ticket. Only the row at index 0 of SelectedRows is used,
    ''' so selecting several rows still opens a single ticket.
    ''' </summary>
    Private Sub MenuStripChiamateProprietà_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripChiamateProprietà.Click
        With Me
            Dim PuntatoreOggettoTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket

            ' Each grid row's Tag carries the ticket key object. Its four fields (organization
            ' SID, call type SID, reference year, call number) identify a ticket in every handler
            ' of this class.
            PuntatoreOggettoTicket = .GrigliaDatiVB.SelectedRows(0).Tag
            .MostraOggettoTicket(PuntatoreOggettoTicket)
        End With
    End Sub

    ''' <summary>
    ''' Exports the single ticket at SelectedRows(0) as XML through SalvaOggettoChiamataXML350.
    ''' Unlike the dialog call, no connection timeout is passed, only server and database names.
    ''' </summary>
    Private Sub MenuStripChiamateSalvaChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripChiamateEsportaChiamataSalva.Click
        With Me
            Dim PuntatoreOggettoTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket

            PuntatoreOggettoTicket = .GrigliaDatiVB.SelectedRows(0).Tag
            .ModuliComuni_internal.SalvaOggettoChiamataXML350(.NomeServer_internal, .NomeDataBase_internal, PuntatoreOggettoTicket.SIDOrganizzazione, PuntatoreOggettoTicket.SIDTipoChiamata, PuntatoreOggettoTicket.AnnoRiferimento, PuntatoreOggettoTicket.NumeroChiamata)
        End With
    End Sub

    ''' <summary>
    ''' Builds an XML report of one ticket, then opens a new Outlook mail with that file attached
    ''' and a subject naming the ticket. The message is displayed for the user to complete, not
    ''' sent.
    ''' </summary>
    Private Sub MenuStripChiamateInviaChiamataA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripChiamateEsportaChiamataInviaA.Click
        With Me
            Dim OutlApp
            Dim NuovoMessaggio
            Dim VersioneOutlook As Short
            Dim NomeFileResocontoChiamata As String
            Dim DescrizioneAllegato As String
            Dim CodiceTipoChiamata As String
            Dim PuntatoreOggettoTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket

            NomeFileResocontoChiamata = ""
            DescrizioneAllegato = ""
            CodiceTipoChiamata = ""

            ' The check runs before any database read or file write, so an elevated process exits
            ' with only a warning and leaves no attachment file behind.
            If .ModuliComuni_internal.IsAdministrator() Then
                MsgBox(My.Resources.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, vbExclamation, My.Resources.Resources.Attenzione)
                Exit Sub
            End If

            PuntatoreOggettoTicket = .GrigliaDatiVB.SelectedRows(0).Tag
            ' The call-type code becomes the readable prefix of the ticket label, replacing the
            ' type GUID.
            CodiceTipoChiamata = .ModuliComuni_internal.LeggiCodiceTipoChiamata(.NomeServer_internal, .NomeDataBase_internal, PuntatoreOggettoTicket.SIDOrganizzazione, PuntatoreOggettoTicket.SIDTipoChiamata)
            ' The label is the Ticket resource, a space, then code-number-year. For code "HD",
            ' number 57 and year 2020 it ends in "HD-57-2020". The bulk handlers below put the
            ' year before the number instead. CInt turns the Short year into an Integer before
            ' concatenation.
            DescrizioneAllegato = My.Resources.Resources.Ticket & " " & CodiceTipoChiamata & "-" & PuntatoreOggettoTicket.NumeroChiamata & "-" & CInt(PuntatoreOggettoTicket.AnnoRiferimento)

            ' The helper writes the ticket XML using the label as description and returns the file
            ' path. That path is the only link between the saved file and the attachment added
            ' below.
            NomeFileResocontoChiamata = .ModuliComuni_internal.SalvaOggettoChiamataXMLPerAllegatoMail350(.NomeServer_internal, .NomeDataBase_internal, PuntatoreOggettoTicket.SIDOrganizzazione, PuntatoreOggettoTicket.SIDTipoChiamata, PuntatoreOggettoTicket.AnnoRiferimento, PuntatoreOggettoTicket.NumeroChiamata, DescrizioneAllegato)

            Try
                ' CreateObject binds to Outlook at run time through COM, so every member used
                ' below is resolved late. A missing or failing Outlook shows up as an exception
                ' caught below.
                OutlApp = CreateObject("Outlook.application")
                ' Val reads the leading numeric part of the version string. For "16.0.5000.1000"
                ' it stops at the second period, giving 16, which is stored in the Short.
                VersioneOutlook = Val(OutlApp.GetNameSpace("MAPI").Application.Version)
                ' Item type 0 in Outlook's object model is a mail item.
                NuovoMessaggio = OutlApp.createitem(0)
                NuovoMessaggio.Subject = My.Resources.Resources.Ticket + ": " & DescrizioneAllegato
                ' Attachment type 1 in Outlook's object model attaches a copy of the file by
                ' value, so later changes to the file do not affect the message.
                NuovoMessaggio.Attachments.Add(NomeFileResocontoChiamata, 1)
                NuovoMessaggio.Display
            Catch Err As Exception
                MsgBox(My.Resources.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio + " " & Err.Message, vbCritical, My.Resources.Resources.Attenzione)
            End Try
        End With
    End Sub

    ''' <summary>
    ''' LeggiRigaTabellaChiamate runs on the first selected row with GUID_NULLO and two zeros before
    ''' the query fields are read. The export then passes the main FROM/JOIN/WHERE strings and both
    ''' fallback levels. Blank strings, False flags and null GUIDs fill the remaining parameters,
    ''' and the window title is given twice.
    ''' </summary>
    Private Sub MenuStripChiamateSalvaQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripChiamateEsportaQuerySalva.Click
        With Me
            .LeggiRigaTabellaChiamate(.GrigliaDatiVB.SelectedRows(0).Index, GUID_NULLO, 0, 0)
            .ModuliComuni_internal.SalvaQueryXMLConDialog350(.NomeServer_internal, .NomeDataBase_internal, .VersioneDataBase_internal, LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_CHIAMATE, .SwSelectWithDistinct_internal, .StringaFromSQL_internal, .StringaJoinSQL_internal, .StringaWhereSQL_internal, .StringaFromSQLFallBackPrimoLivello_internal, .StringaJoinSQLFallBackPrimoLivello_internal, .StringaWhereSQLFallBackPrimoLivello_internal, .StringaFromSQLFallBackSecondoLivello_internal, .StringaJoinSQLFallBackSecondoLivello_internal, .StringaWhereSQLFallBackSecondoLivello_internal, "", "", "", False, False, GUID_NULLO, GUID_NULLO, .TitoloFinestra_internal, .TitoloFinestra_internal)
        End With
    End Sub

    ''' <summary>
    ''' Same flow as the ticket mail action, but the attachment is the current list query saved as
    ''' XML, and the subject uses the window title instead of a ticket label.
    ''' </summary>
    Private Sub MenuStripChiamateInviaQueryA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripChiamateEsportaQueryInviaA.Click
        With Me
            Dim OutlApp
            Dim NuovoMessaggio
            Dim VersioneOutlook As Short
            Dim NomeFileResocontoChiamata As String

            NomeFileResocontoChiamata = ""

            If .ModuliComuni_internal.IsAdministrator() Then
                MsgBox(My.Resources.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, vbExclamation, My.Resources.Resources.Attenzione)
                Exit Sub
            End If

            ' This runs before the query strings are read, matching the order used by the query
            ' save action.
            .LeggiRigaTabellaChiamate(.GrigliaDatiVB.SelectedRows(0).Index, GUID_NULLO, 0, 0)
            ' The returned path is attached below. The argument list matches the save-with-dialog
            ' call, so both exports carry the same query definition.
            NomeFileResocontoChiamata = .ModuliComuni_internal.SalvaQueryXMLPerAllegatoMail350(.NomeServer_internal, .NomeDataBase_internal, .VersioneDataBase_internal, LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_CHIAMATE, .SwSelectWithDistinct_internal, .StringaFromSQL_internal, .StringaJoinSQL_internal, .StringaWhereSQL_internal, .StringaFromSQLFallBackPrimoLivello_internal, .StringaJoinSQLFallBackPrimoLivello_internal, .StringaWhereSQLFallBackPrimoLivello_internal, .StringaFromSQLFallBackSecondoLivello_internal, .StringaJoinSQLFallBackSecondoLivello_internal, .StringaWhereSQLFallBackSecondoLivello_internal, "", "", "", False, False, GUID_NULLO, GUID_NULLO, .TitoloFinestra_internal, .TitoloFinestra_internal)
            Try
                OutlApp = CreateObject("Outlook.application")
                VersioneOutlook = Val(OutlApp.GetNameSpace("MAPI").Application.Version)
                NuovoMessaggio = OutlApp.createitem(0)
                NuovoMessaggio.Subject = My.Resources.Resources.Invio_query + ": " & .TitoloFinestra_internal
                NuovoMessaggio.Attachments.Add(NomeFileResocontoChiamata, 1)
                NuovoMessaggio.Display
            Catch Err As Exception
                MsgBox(My.Resources.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio + " " & Err.Message, vbCritical, My.Resources.Resources.Attenzione)
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Prints one ticket through a user-chosen print module. The ticket's object kind picks the
    ''' module family. A module chooser dialog, a module data read and a page-count check must all
    ''' succeed before the preview opens, and any earlier failure ends silently except for an empty
    ''' module.
    ''' </summary>
    Private Sub MenuStripChiamateStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripChiamateStampa.Click
        With Me
            Dim ModuloChiamataPrimoLivello As LanleRix.ModuliStampa.TipoModulo
            Dim SIDOrganizzazione As Guid
            Dim SIDTipoChiamata As Guid
            Dim AnnoRiferimento As Short
            Dim NumeroChiamata As Integer

            Dim FinestraSceltaModuloDiStampaPrimoLivello As New LanleRix.Forms.FormSceltaModuloStampa350
            ' Starts null so that, after the chooser dialog, a still-null value shows that no
            ' module was picked.
            Dim SIDOrganizzazioneModuloPrimoLivello As Guid = GUID_NULLO
            Dim SIDModuloPrimoLivello As Guid = GUID_NULLO
            Dim NomeModuloPrimoLivello As String = ""
            Dim VersioneModuloPrimoLivello As Integer = 0
            Dim NumeroPagineDiStampaPerModuloPrimoLivello As Integer = 0
            Dim NumeroPagineDiStampaComplessivo As Integer = 0
            Dim PuntatoreOggettoTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket

            PuntatoreOggettoTicket = .GrigliaDatiVB.SelectedRows(0).Tag

            SIDOrganizzazione = PuntatoreOggettoTicket.SIDOrganizzazione
            SIDTipoChiamata = PuntatoreOggettoTicket.SIDTipoChiamata
            AnnoRiferimento = PuntatoreOggettoTicket.AnnoRiferimento
            NumeroChiamata = PuntatoreOggettoTicket.NumeroChiamata
            ' The module search starts in the ticket's own organization, and this variable is
            ' handed to the chooser and later to LeggiDatiModuloStampa.
            SIDOrganizzazioneModuloPrimoLivello = SIDOrganizzazione

            Dim TipologiaChiamata As LanleRix.StoredProcedures.TipoOggettoChiamata

            ' The object kind is read from the database rather than from the grid row. It is used
            ' here to pick the module family and is passed again to the preview.
            TipologiaChiamata = LeggiTipoOggettoChiamata350(.NomeServer_internal, .NomeDataBase_internal, .ConnectionTimeOut_internal, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)

            ' The kind of object the ticket is about selects the ticket form type (009's TipoModulo).
            Select Case TipologiaChiamata
                Case LanleRix.StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE
                    ModuloChiamataPrimoLivello = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE
                Case LanleRix.StoredProcedures.TipoOggettoChiamata.POSTAZIONE
                    ModuloChiamataPrimoLivello = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE
                Case LanleRix.StoredProcedures.TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                    ModuloChiamataPrimoLivello = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE
                Case Else
                    ' Any other object kind, including values added later to the enum, falls back
                    ' to the generic ticket module.
                    ModuloChiamataPrimoLivello = LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO
            End Select

            ' The dialog returns True only on confirmation. The module SID and name it may set are
            ' read from the variables passed to it.
            If FinestraSceltaModuloDiStampaPrimoLivello.ShowDialogConDati(.NomeServer_internal, .NomeDataBase_internal, .ConnectionTimeOut_internal, SIDOrganizzazioneModuloPrimoLivello, SIDModuloPrimoLivello, NomeModuloPrimoLivello, ModuloChiamataPrimoLivello) Then
                ' Guards against a confirmed dialog that left no module chosen.
                If SIDModuloPrimoLivello <> GUID_NULLO Then
                    ' Returns False when module data cannot be read. It also supplies the module
                    ' version and per-module and total page counts.
                    If LeggiDatiModuloStampa(.NomeServer_internal, .NomeDataBase_internal, .ConnectionTimeOut_internal, .VersioneDataBase_internal, SIDOrganizzazioneModuloPrimoLivello, SIDModuloPrimoLivello, NomeModuloPrimoLivello, ModuloChiamataPrimoLivello, VersioneModuloPrimoLivello, NumeroPagineDiStampaPerModuloPrimoLivello, NumeroPagineDiStampaComplessivo) Then
                        ' A module with zero pages cannot be previewed, so the user gets a warning
                        ' instead. For example, a total of 0 takes the Else branch even when the
                        ' read succeeded.
                        If NumeroPagineDiStampaComplessivo > 0 Then
                            Dim FinestraAnteprimaDiStampa As New LanleRix.ModuliStampa.FormAnteprimaDiStampa
                            FinestraAnteprimaDiStampa.ShowDialogConDatiPerModuloChiamata(.NomeServer_internal, .NomeDataBase_internal, .ConnectionTimeOut_internal, .VersioneDataBase_internal, SIDOrganizzazioneModuloPrimoLivello, SIDModuloPrimoLivello, NomeModuloPrimoLivello, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TipologiaChiamata)
                        Else
                            MsgBox(My.Resources.Resources.Impossibile_visualizzare_l_anteprima_di_stampa & ". " & My.Resources.Resources.Il_modulo_selezionato_non_contiene_pagine, vbExclamation, My.Resources.Resources.Attenzione)
                        End If
                    End If
                End If
            End If
        End With
    End Sub


    ''' <summary>
    ''' Takes charge of every selected ticket. It builds a keyed list of the selected tickets, asks
    ''' for one confirmation, and hands the list to the multi-ticket log dialog with
    ''' LOG_PRESA_IN_CARICO.
    ''' </summary>
    Private Sub MenuStripChiamateAssegnazionePrendiInCarico_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripChiamateAssegnazionePrendiInCarico.Click
        Dim PuntatoreOggettoTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket

        ' A new log dialog is created on every click, so no state carries over between runs.
        Dim FinestraElaborazioneMultiplaTicket As New FormTicketElaborazioneMultiplaLog350
        Dim FinestraInserimentoWorkInfo As New FormInserimentoWorkinfo350
        Dim RisposteSiNo As DialogResult
        Dim NumeroOggetti, IndiceOggetti As Integer
        Dim ElencoChiamateChiusura As New SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoTicket)
        Dim ChiaveOggettoChiamata As String

        ' The count is taken once and drives both the key-building loop and the zero check below.
        NumeroOggetti = GrigliaDatiVB.SelectedRows.Count
        ElencoChiamateChiusura.Clear()

        ' With zero selected rows this loop does not run, so the list stays empty and the check
        ' below exits.
        For IndiceOggetti = 0 To NumeroOggetti - 1
            PuntatoreOggettoTicket = GrigliaDatiVB.SelectedRows(IndiceOggetti).Tag
            ChiaveOggettoChiamata = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoTicket.SIDOrganizzazione, PuntatoreOggettoTicket.SIDTipoChiamata)
            ' Key format is code-year-number. Code "HD", year 2020, number 57 gives "HD-2020-57".
            ChiaveOggettoChiamata = ChiaveOggettoChiamata & "-" & CInt(PuntatoreOggettoTicket.AnnoRiferimento)
            ChiaveOggettoChiamata = ChiaveOggettoChiamata & "-" & PuntatoreOggettoTicket.NumeroChiamata
            ' SortedList keeps the tickets ordered by key string, so the dialog handles them in
            ' alphabetical key order, not grid order. Add throws if two rows produce the same key.
            ElencoChiamateChiusura.Add(ChiaveOggettoChiamata, PuntatoreOggettoTicket)
        Next

        If NumeroOggetti = 0 Then
            MsgBox(My.Resources.Resources.Nessun_oggetto_selezionato, vbCritical, My.Resources.Resources.Attenzione)
            Return
        End If

        ' The prompt text changes between one ticket and several, but the action taken afterwards
        ' is identical.
        If NumeroOggetti = 1 Then
            RisposteSiNo = MsgBox(My.Resources.Resources.Il_ticket_selezionato_ti_sarà_assegnato & ". " & My.Resources.Resources.Confermi_l_esecuzione, vbYesNo + vbQuestion, My.Resources.Resources.Attenzione)
        Else
            RisposteSiNo = MsgBox(My.Resources.Resources.Tutti_i_ticket_selezionati_ti_saranno_assegnati & ". " & My.Resources.Resources.Confermi_l_esecuzione, vbYesNo + vbQuestion, My.Resources.Resources.Attenzione)
        End If

        If RisposteSiNo = DialogResult.Yes Then
            ' The log dialog performs the operation named by the log kind on every ticket in the
            ' list.
            FinestraElaborazioneMultiplaTicket.ShowDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, TipoLogElaborazioneMultiplaTicket.LOG_PRESA_IN_CARICO, ElencoChiamateChiusura)
            ' SelectedRows.Count is read again here, and each row is addressed by its grid Index,
            ' so LeggiRigaTabellaChiamate is called for every row still selected after the dialog
            ' closes.
            For IndiceOggetti = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                Me.LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(IndiceOggetti).Index, GUID_NULLO, 0, 0)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same flow as taking charge, but asks for assignment to an operator and passes
    ''' LOG_ASSEGNAZIONE. Any operator choice happens inside the log dialog, since nothing here
    ''' names one.
    ''' </summary>
    Private Sub MenuStripChiamateAssegnazioneAssegnaAUnOperatore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripChiamateAssegnazioneAssegnaAUnOperatore.Click
        Dim PuntatoreOggettoTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket

        Dim FinestraElaborazioneMultiplaTicket As New FormTicketElaborazioneMultiplaLog350
        Dim FinestraInserimentoWorkInfo As New FormInserimentoWorkinfo350
        Dim RisposteSiNo As DialogResult
        Dim NumeroOggetti, IndiceOggetti As Integer
        Dim ElencoChiamateChiusura As New SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoTicket)
        Dim ChiaveOggettoChiamata As String

        NumeroOggetti = GrigliaDatiVB.SelectedRows.Count
        ElencoChiamateChiusura.Clear()

        ' Builds the same code-year-number keys as the other bulk actions, so the list is ordered
        ' identically.
        For IndiceOggetti = 0 To NumeroOggetti - 1
            PuntatoreOggettoTicket = GrigliaDatiVB.SelectedRows(IndiceOggetti).Tag
            ChiaveOggettoChiamata = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoTicket.SIDOrganizzazione, PuntatoreOggettoTicket.SIDTipoChiamata)
            ChiaveOggettoChiamata = ChiaveOggettoChiamata & "-" & CInt(PuntatoreOggettoTicket.AnnoRiferimento)
            ChiaveOggettoChiamata = ChiaveOggettoChiamata & "-" & PuntatoreOggettoTicket.NumeroChiamata
            ElencoChiamateChiusura.Add(ChiaveOggettoChiamata, PuntatoreOggettoTicket)
        Next

        If NumeroOggetti = 0 Then
            MsgBox(My.Resources.Resources.Nessun_oggetto_selezionato, vbCritical, My.Resources.Resources.Attenzione)
            Return
        End If

        If NumeroOggetti = 1 Then
            RisposteSiNo = MsgBox(My.Resources.Resources.Il_ticket_selezionato_sarà_assegnato_a_un_operatore & ". " & My.Resources.Resources.Confermi_l_esecuzione, vbYesNo + vbQuestion, My.Resources.Resources.Attenzione)
        Else
            RisposteSiNo = MsgBox(My.Resources.Resources.Tutti_i_ticket_selezionati_saranno_assegnati_a_un_operatore & ". " & My.Resources.Resources.Confermi_l_esecuzione, vbYesNo + vbQuestion, My.Resources.Resources.Attenzione)
        End If

        If RisposteSiNo = DialogResult.Yes Then
            ' Only the log kind differs from the other bulk actions. The sorted list and
            ' connection fields are passed unchanged.
            FinestraElaborazioneMultiplaTicket.ShowDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, TipoLogElaborazioneMultiplaTicket.LOG_ASSEGNAZIONE, ElencoChiamateChiusura)
            For IndiceOggetti = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                Me.LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(IndiceOggetti).Index, GUID_NULLO, 0, 0)
            Next
        End If
    End Sub


    ''' <summary>
    ''' Reassigns the selected tickets to a support group through the log dialog with
    ''' LOG_RIASSEGNAZIONE, after the usual count check and singular or plural confirmation.
    ''' </summary>
    Private Sub MenuStripChiamateAssegnazioneRiassegnaAUnGruppoDiSupporto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripChiamateAssegnazioneRiassegnaAUnGruppoDiSupporto.Click
        Dim PuntatoreOggettoTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket

        Dim FinestraElaborazioneMultiplaTicket As New FormTicketElaborazioneMultiplaLog350
        Dim FinestraInserimentoWorkInfo As New FormInserimentoWorkinfo350
        Dim RisposteSiNo As DialogResult
        Dim NumeroOggetti, IndiceOggetti As Integer
        Dim ElencoChiamateChiusura As New SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoTicket)
        Dim ChiaveOggettoChiamata As String

        NumeroOggetti = GrigliaDatiVB.SelectedRows.Count
        ElencoChiamateChiusura.Clear()

        For IndiceOggetti = 0 To NumeroOggetti - 1
            PuntatoreOggettoTicket = GrigliaDatiVB.SelectedRows(IndiceOggetti).Tag
            ChiaveOggettoChiamata = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoTicket.SIDOrganizzazione, PuntatoreOggettoTicket.SIDTipoChiamata)
            ChiaveOggettoChiamata = ChiaveOggettoChiamata & "-" & CInt(PuntatoreOggettoTicket.AnnoRiferimento)
            ChiaveOggettoChiamata = ChiaveOggettoChiamata & "-" & PuntatoreOggettoTicket.NumeroChiamata
            ElencoChiamateChiusura.Add(ChiaveOggettoChiamata, PuntatoreOggettoTicket)
        Next

        ' Zero selected rows stops here with a critical message, before any prompt is shown.
        If NumeroOggetti = 0 Then
            MsgBox(My.Resources.Resources.Nessun_oggetto_selezionato, vbCritical, My.Resources.Resources.Attenzione)
            Return
        End If

        If NumeroOggetti = 1 Then
            RisposteSiNo = MsgBox(My.Resources.Resources.Il_ticket_selezionato_sarà_riassegnato_a_un_gruppo_di_supporto & ". " & My.Resources.Resources.Confermi_l_esecuzione, vbYesNo + vbQuestion, My.Resources.Resources.Attenzione)
        Else
            RisposteSiNo = MsgBox(My.Resources.Resources.Tutti_i_ticket_selezionati_saranno_riassegnati_a_un_gruppo_di_supporto & ". " & My.Resources.Resources.Confermi_l_esecuzione, vbYesNo + vbQuestion, My.Resources.Resources.Attenzione)
        End If

        If RisposteSiNo = DialogResult.Yes Then
            ' After the user confirms, the dialog receives the complete sorted list. Tickets are
            ' not sent one at a time.
            FinestraElaborazioneMultiplaTicket.ShowDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, TipoLogElaborazioneMultiplaTicket.LOG_RIASSEGNAZIONE, ElencoChiamateChiusura)
            For IndiceOggetti = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                Me.LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(IndiceOggetti).Index, GUID_NULLO, 0, 0)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Approves all selected tickets by passing the sorted key list to the log dialog with
    ''' LOG_APPROVAZIONE.
    ''' </summary>
    Private Sub MenuStripChiamateApprovazioneApprova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripChiamateApprovazioneApprova.Click
        Dim PuntatoreOggettoTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket

        Dim FinestraElaborazioneMultiplaTicket As New FormTicketElaborazioneMultiplaLog350
        Dim FinestraInserimentoWorkInfo As New FormInserimentoWorkinfo350
        Dim RisposteSiNo As DialogResult
        Dim NumeroOggetti, IndiceOggetti As Integer
        Dim ElencoChiamateChiusura As New SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoTicket)
        Dim ChiaveOggettoChiamata As String

        NumeroOggetti = GrigliaDatiVB.SelectedRows.Count
        ElencoChiamateChiusura.Clear()

        For IndiceOggetti = 0 To NumeroOggetti - 1
            PuntatoreOggettoTicket = GrigliaDatiVB.SelectedRows(IndiceOggetti).Tag
            ChiaveOggettoChiamata = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoTicket.SIDOrganizzazione, PuntatoreOggettoTicket.SIDTipoChiamata)
            ChiaveOggettoChiamata = ChiaveOggettoChiamata & "-" & CInt(PuntatoreOggettoTicket.AnnoRiferimento)
            ChiaveOggettoChiamata = ChiaveOggettoChiamata & "-" & PuntatoreOggettoTicket.NumeroChiamata
            ElencoChiamateChiusura.Add(ChiaveOggettoChiamata, PuntatoreOggettoTicket)
        Next

        If NumeroOggetti = 0 Then
            MsgBox(My.Resources.Resources.Nessun_oggetto_selezionato, vbCritical, My.Resources.Resources.Attenzione)
            Return
        End If

        If NumeroOggetti = 1 Then
            RisposteSiNo = MsgBox(My.Resources.Resources.Il_ticket_selezionato_sarà_approvato & ". " & My.Resources.Resources.Confermi_l_esecuzione, vbYesNo + vbQuestion, My.Resources.Resources.Attenzione)
        Else
            RisposteSiNo = MsgBox(My.Resources.Resources.Tutti_i_ticket_selezionati_saranno_approvati & ". " & My.Resources.Resources.Confermi_l_esecuzione, vbYesNo + vbQuestion, My.Resources.Resources.Attenzione)
        End If

        ' Any answer other than Yes leaves the tickets and the grid untouched.
        If RisposteSiNo = DialogResult.Yes Then
            FinestraElaborazioneMultiplaTicket.ShowDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, TipoLogElaborazioneMultiplaTicket.LOG_APPROVAZIONE, ElencoChiamateChiusura)
            For IndiceOggetti = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                Me.LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(IndiceOggetti).Index, GUID_NULLO, 0, 0)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Removes approval from all selected tickets using LOG_APPROVAZIONE_RIMUOVI. The structure and
    ''' key format match the approve action, so the two operations see tickets in the same order.
    ''' </summary>
    Private Sub MenuStripChiamateApprovazioneRimuoviApprovazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripChiamateApprovazioneRimuoviApprovazione.Click
        Dim PuntatoreOggettoTicket As LanleRix.StoredProcedures.PuntatoreOggettoTicket

        Dim FinestraElaborazioneMultiplaTicket As New FormTicketElaborazioneMultiplaLog350
        Dim FinestraInserimentoWorkInfo As New FormInserimentoWorkinfo350
        Dim RisposteSiNo As DialogResult
        Dim NumeroOggetti, IndiceOggetti As Integer
        Dim ElencoChiamateChiusura As New SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoTicket)
        Dim ChiaveOggettoChiamata As String

        NumeroOggetti = GrigliaDatiVB.SelectedRows.Count
        ElencoChiamateChiusura.Clear()

        For IndiceOggetti = 0 To NumeroOggetti - 1
            PuntatoreOggettoTicket = GrigliaDatiVB.SelectedRows(IndiceOggetti).Tag
            ChiaveOggettoChiamata = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoTicket.SIDOrganizzazione, PuntatoreOggettoTicket.SIDTipoChiamata)
            ChiaveOggettoChiamata = ChiaveOggettoChiamata & "-" & CInt(PuntatoreOggettoTicket.AnnoRiferimento)
            ChiaveOggettoChiamata = ChiaveOggettoChiamata & "-" & PuntatoreOggettoTicket.NumeroChiamata
            ElencoChiamateChiusura.Add(ChiaveOggettoChiamata, PuntatoreOggettoTicket)
        Next

        If NumeroOggetti = 0 Then
            MsgBox(My.Resources.Resources.Nessun_oggetto_selezionato, vbCritical, My.Resources.Resources.Attenzione)
            Return
        End If

        If NumeroOggetti = 1 Then
            RisposteSiNo = MsgBox(My.Resources.Resources.L_approvazione_del_ticket_sarà_rimossa & ". " & My.Resources.Resources.Confermi_l_esecuzione, vbYesNo + vbQuestion, My.Resources.Resources.Attenzione)
        Else
            RisposteSiNo = MsgBox(My.Resources.Resources.L_approvazione_sarà_rimossa_a_tutti_i_ticket_selezionati & ". " & My.Resources.Resources.Confermi_l_esecuzione, vbYesNo + vbQuestion, My.Resources.Resources.Attenzione)
        End If

        If RisposteSiNo = DialogResult.Yes Then
            ' The row re-reads below run only after this modal dialog has closed.
            FinestraElaborazioneMultiplaTicket.ShowDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, TipoLogElaborazioneMultiplaTicket.LOG_APPROVAZIONE_RIMUOVI, ElencoChiamateChiusura)
            For IndiceOggetti = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                Me.LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(IndiceOggetti).Index, GUID_NULLO, 0, 0)
            Next
        End If
    End Sub

End Class
