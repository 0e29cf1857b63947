#Region "Imports"

Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.ConfigurazioneConnettore
Imports LanleRix.Struttura
Imports LanleRix.ModuliStampa
Imports LanleRix.DBM
Imports LanleRix.My.Resources

#End Region

Partial Public Class FormElencoChiamateEreditato350

#Region "Variabili locali rentador"

    Inherits FormElencoChiamateEreditatoGenerico

#End Region

#Region "Menu Contestuale"

    ''' <summary>
    ''' Opens the ticket named by the pointer's organisation, call type, year and number. The wait
    ''' cursor on the main MDI window is set before the editor is built and is reset once
    ''' ShowDialogConDati returns or fails.
    ''' </summary>
    Public Sub MostraOggettoTicket(ByVal PuntatoreOggettoTicket As PuntatoreOggettoTicket)

        'Creo e mostro una nuova finestra per la modifica 
        'della chiamata selezionata

        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor

        Try

        ' A new editor is created on every call; the field keeps only the latest one.
        FinestraModificaChiamata350_internal = New FormModificaChiamata350


        ' The grid and this form are passed along with the four ticket keys.
        FinestraModificaChiamata350_internal.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, _
                                                      ConnectionTimeOut_internal, _
                                                      PuntatoreOggettoTicket.SIDOrganizzazione, _
                                                      PuntatoreOggettoTicket.SIDTipoChiamata, _
                                                      PuntatoreOggettoTicket.AnnoRiferimento, PuntatoreOggettoTicket.NumeroChiamata, _
                                                      GrigliaDatiVB, Me)

        Finally
            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Only the first entry of SelectedRows is opened, even when several rows are selected. The
    ''' handler needs at least one selected row, and each row's Tag must hold a
    ''' PuntatoreOggettoTicket.
    ''' </summary>
    Private Sub MenuStripChiamateProprietà_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripChiamateProprietà.Click

        'Variabili locali

        Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket

        '------------------------------------------------------------------------------------------
        'Leggo il puntatore all'oggetto selezionato

        PuntatoreOggettoTicket = GrigliaDatiVB.SelectedRows(0).Tag

        '------------------------------------------------------------------------------------------
        'Mostro l'oggetto

        MostraOggettoTicket(PuntatoreOggettoTicket)

    End Sub

    ''' <summary>
    ''' Saves only the ticket on the first selected row, identified by organisation, call type, year
    ''' and number.
    ''' </summary>
    Private Sub MenuStripChiamateSalvaChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripChiamateEsportaChiamataSalva.Click

        'Variabili locali

        Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket

        '------------------------------------------------------------------------------------------
        'Leggo il puntatore all'oggetto selezionato

        PuntatoreOggettoTicket = GrigliaDatiVB.SelectedRows(0).Tag
        ModuliComuni_internal.SalvaOggettoChiamataXML350(NomeServer_internal, NomeDataBase_internal, _
                                                         PuntatoreOggettoTicket.SIDOrganizzazione, _
                                                         PuntatoreOggettoTicket.SIDTipoChiamata, _
                                                         PuntatoreOggettoTicket.AnnoRiferimento, _
                                                         PuntatoreOggettoTicket.NumeroChiamata)

    End Sub

    Private Sub MenuStripChiamateInviaChiamataA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripChiamateEsportaChiamataInviaA.Click

        'Variabili locali

        Dim NomeFileCompleto As String = ""
        Dim NomeFileSenzaEstensione As String = ""
        Dim CodiceTipoChiamata As String = ""
        ' Outlook and the mail item are late bound as Object, so member names are resolved only at
        ' run time; a wrong member name or an Outlook that cannot be started raises an exception,
        ' which the Catch below turns into a message.
        Dim Outlook As Object
        Dim ItemMail As Object
        Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket

        '------------------------------------------------------------------------------------------
        'Se il contesto e' quello di amministratore (non si puo mandare le mail a outlook se si sono 
        'le capacita amministrative (ritorna eccezione) 

        If ModuliComuni_internal.IsAdministrator Then
            ' The check runs before the ticket file is written, so no attachment is produced when
            ' Outlook cannot be opened.
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, _
                   MsgBoxStyle.Exclamation, Attenzione)
            Exit Sub
        End If

        '------------------------------------------------------------------------------------------
        'Leggo il puntatore all'oggetto selezionato

        PuntatoreOggettoTicket = GrigliaDatiVB.SelectedRows(0).Tag
        CodiceTipoChiamata = ModuliComuni_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoTicket.SIDOrganizzazione, _
                                                                           PuntatoreOggettoTicket.SIDTipoChiamata)


        ' The file name puts the number before the year, the reverse of the key built by the
        ' assignment and approval handlers: the Ticket resource text, a space, code "HD" and
        ' number 42 give "<Ticket> HD-42-<year>". The same text is reused in the mail subject
        ' after "<Ticket>: ".
        NomeFileSenzaEstensione = My.Resources.Ticket & " " & CodiceTipoChiamata & "-" & _
                                                     PuntatoreOggettoTicket.NumeroChiamata & "-" & _
                                                     PuntatoreOggettoTicket.AnnoRiferimento

        ' The routine receives the name without extension and returns the full path of the file it
        ' wrote; that path is what gets attached below.
        NomeFileCompleto = ModuliComuni_internal.SalvaOggettoChiamataXMLPerAllegatoMail350(NomeServer_internal, NomeDataBase_internal, _
                                                                                           PuntatoreOggettoTicket.SIDOrganizzazione, _
                                                                                           PuntatoreOggettoTicket.SIDTipoChiamata, _
                                                                                           PuntatoreOggettoTicket.AnnoRiferimento, _
                                                                                           PuntatoreOggettoTicket.NumeroChiamata, _
                                                                                           NomeFileSenzaEstensione)

        '------------------------------------------------------------------------------------------
        'Creazione oggetto mail

        Try

            'Creo l'oggetto di posta

            Outlook = CreateObject("Outlook.application")
            ' Reaching the MAPI namespace sits inside the Try, so a failure here is reported by
            ' the same message box as a failure to create the mail.
            Dim VersioneOutlook As Short = Val(Outlook.GetNameSpace("MAPI").Application.Version)

            'Apro il messaggio

            ItemMail = Outlook.createitem(0)

            'Assegno l'oggetto del messaggio

            ItemMail.Subject = My.Resources.Ticket & ": " & NomeFileSenzaEstensione

            'Assegno l'allegato

            ItemMail.Attachments.Add(NomeFileCompleto, 1)

            'Visualizzo la mail

            ItemMail.Display()

        Catch ex As Exception

            'Gestione dell'errore

            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, Attenzione)

        End Try


    End Sub

    ''' <summary>
    ''' The selected row is reread before the query fragments are passed, so this handler also needs
    ''' at least one selected row. The window title is passed as both of the last two arguments.
    ''' </summary>
    Private Sub MenuStripChiamateSalvaQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripChiamateEsportaQuerySalva.Click

        'Faccio il dialog di salvataggio

        LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(0).Index, ModuloInizio.GUID_NULLO, 0, 0)
        ModuliComuni_internal.SalvaQueryXMLConDialog350(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, TipoQuerySQL.ELENCO_CHIAMATE, _
                                           SwSelectWithDistinct_internal, _
                                           StringaFromSQL_internal, StringaJoinSQL_internal, _
                                           StringaWhereSQL_internal, StringaFromSQLFallBackPrimoLivello_internal, _
                                           StringaJoinSQLFallBackPrimoLivello_internal, StringaWhereSQLFallBackPrimoLivello_internal, _
                                           StringaFromSQLFallBackSecondoLivello_internal, StringaJoinSQLFallBackSecondoLivello_internal, _
                                           StringaWhereSQLFallBackSecondoLivello_internal, _
                                           "", "", "", _
                                           False, False, ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, TitoloFinestra_internal, TitoloFinestra_internal)

    End Sub

    ''' <summary>
    ''' Same steps as sending a ticket, but the attachment is the current query and the subject is
    ''' the Invio_query text followed by the window title.
    ''' </summary>
    Private Sub MenuStripChiamateInviaQueryA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripChiamateEsportaQueryInviaA.Click

        'Variabili locali

        Dim NomeFileCompletoQuery As String = ""
        Dim Outlook As Object
        Dim ItemMail As Object

        '------------------------------------------------------------------------------------------
        'Se il contesto e' quello di amministratore (non si puo mandare le mail a outlook se si sono 
        'le capacita amministrative (ritorna eccezione) 

        If ModuliComuni_internal.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, _
                   MsgBoxStyle.Exclamation, Attenzione)
            Exit Sub
        End If

        ' Same order as when saving the query: the selected row is reread before the query file is
        ' written.
        LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(0).Index, ModuloInizio.GUID_NULLO, 0, 0)
        NomeFileCompletoQuery = ModuliComuni_internal.SalvaQueryXMLPerAllegatoMail350(NomeServer_internal, NomeDataBase_internal, _
                                                                                    VersioneDataBase_internal, TipoQuerySQL.ELENCO_CHIAMATE, _
                                                                                    SwSelectWithDistinct_internal, _
                                                                                    StringaFromSQL_internal, StringaJoinSQL_internal, _
                                                                                    StringaWhereSQL_internal, StringaFromSQLFallBackPrimoLivello_internal, _
                                                                                    StringaJoinSQLFallBackPrimoLivello_internal, StringaWhereSQLFallBackPrimoLivello_internal, _
                                                                                    StringaFromSQLFallBackSecondoLivello_internal, StringaJoinSQLFallBackSecondoLivello_internal, _
                                                                                    StringaWhereSQLFallBackSecondoLivello_internal, _
                                                                                    "", "", "", _
                                                                                    False, False, ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, TitoloFinestra_internal, TitoloFinestra_internal)

        '------------------------------------------------------------------------------------------
        'Creazione oggetto mail

        Try

            'Creo l'oggetto di posta

            Outlook = CreateObject("Outlook.application")
            Dim VersioneOutlook As Short = Val(Outlook.GetNameSpace("MAPI").Application.Version)

            'Apro il messaggio

            ItemMail = Outlook.createitem(0)

            'Assegno l'oggetto del messaggio

            ItemMail.Subject = My.Resources.Invio_query & ": " & TitoloFinestra_internal

            'Assegno l'allegato

            ItemMail.Attachments.Add(NomeFileCompletoQuery, 1)

            'Visualizzo la mail

            ItemMail.Display()

        Catch ex As Exception

            'Gestione dell'errore

            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, Attenzione)

        End Try

    End Sub

    ''' <summary>
    ''' Prints the ticket on the first selected row. The form type offered follows the ticket's call
    ''' type as read from the database, not the grid.
    ''' </summary>
    Private Sub MenuStripChiamateStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripChiamateStampa.Click

        'Dichiaro le variabili locali

        Dim FormScelta350 As New FormSceltaModuloStampa350
        Dim SIDOrganizzazione As Guid = ModuloInizio.GUID_NULLO
        Dim SIDTipoModuloStampa As Guid = ModuloInizio.GUID_NULLO
        Dim NomeModuloStampa As String = ""
        Dim NumeroRighe As Integer = 0
        Dim NumeroColonne As Integer = 0
        Dim NumeroPagine As Integer = 0
        Dim CodiceTipoModulo As TipoModulo
        Dim SIDOrganizzazioneTicket As Guid
        Dim SIDTipoChiamata As Guid
        Dim AnnoRiferimento As Short
        Dim NumeroChiamata As Integer
        Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket
        Dim TipoOggettoChiamata As TipoOggettoChiamata

        '------------------------------------------------------------------------------------------
        'Leggo i dati dell'oggetto di collaudo ed eseguo la ricerca dei moduli stampa

        PuntatoreOggettoTicket = GrigliaDatiVB.SelectedRows(0).Tag

        SIDOrganizzazioneTicket = PuntatoreOggettoTicket.SIDOrganizzazione
        SIDTipoChiamata = PuntatoreOggettoTicket.SIDTipoChiamata
        AnnoRiferimento = PuntatoreOggettoTicket.AnnoRiferimento
        NumeroChiamata = PuntatoreOggettoTicket.NumeroChiamata

        ' The organisation used to look up print forms starts as the ticket's own organisation but
        ' is a separate variable: the chooser and LeggiDatiModuloStampa receive it as the form's
        ' organisation, while SIDOrganizzazioneTicket keeps identifying the ticket for the
        ' preview.
        SIDOrganizzazione = SIDOrganizzazioneTicket
        TipoOggettoChiamata = FunzioniTabelle.LeggiTipoOggettoChiamata350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                          SIDOrganizzazioneTicket, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)

        'Seleziono il codice ModuloRegistro in modo che sia compatibile con il tipo di chiamata che posso stampare

        Select Case TipoOggettoChiamata
            ' The kind of object the ticket is about selects the one ticket form type the chooser
            ' offers (009's TipoModulo); a ticket on no object, a supplier or a contract gets the generic one.
            Case LanleRix.StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE
                CodiceTipoModulo = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE
            Case LanleRix.StoredProcedures.TipoOggettoChiamata.POSTAZIONE
                CodiceTipoModulo = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE
            Case LanleRix.StoredProcedures.TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                CodiceTipoModulo = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE
            Case Else
                CodiceTipoModulo = TipoModulo.MODULO_STAMPA_TICKET_GENERICO
        End Select


        '------------------------------------------------------------------------------------------
        'Invoco la form per la scelta

        If FormScelta350.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
             SIDOrganizzazione, _
             SIDTipoModuloStampa, _
             NomeModuloStampa, _
             CodiceTipoModulo) Then

            ' The null GUID means no form was chosen; the form data is read and the preview can
            ' open only when the chooser returns True and this value differs from GUID_NULLO.
            If SIDTipoModuloStampa <> ModuloInizio.GUID_NULLO Then

                'Vado a leggere i dati del modulo di stampa

                If FunzioniTabelle.LeggiDatiModuloStampa(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, _
                                      SIDOrganizzazione, SIDTipoModuloStampa, _
                                      NomeModuloStampa, CodiceTipoModulo, _
                                      NumeroRighe, NumeroColonne, NumeroPagine) Then

                    'Mostro l'anteprima di stampa solo se il modulo contiene pagine

                    If NumeroPagine > 0 Then
                        Dim FormAnteprimaDiStampa As New FormAnteprimaDiStampa

                        FormAnteprimaDiStampa.ShowDialogConDatiPerModuloChiamata(NomeServer_internal, _
                                NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione, SIDTipoModuloStampa, NomeModuloStampa, _
                                SIDOrganizzazioneTicket, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TipoOggettoChiamata)

                    Else
                        MsgBox(My.Resources.Impossibile_visualizzare_l_anteprima_di_stampa & ". " & My.Resources.Il_modulo_selezionato_non_contiene_pagine, MsgBoxStyle.Exclamation, Attenzione)
                    End If
                End If
            End If
        End If

    End Sub

#End Region

#Region "Funzioni implementate nell'albero della strutturazione -> operativita personale e per i gruppi"

    ''' <summary>
    ''' Takes every selected ticket in charge for the current user after one confirmation: builds a
    ''' list with one entry per ticket, asks Yes/No, then hands the list to the multi-ticket log
    ''' dialog with LOG_PRESA_IN_CARICO.
    ''' </summary>
    Private Sub MenuStripChiamateAssegnazionePrendiInCarico_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripChiamateAssegnazionePrendiInCarico.Click

        'Variabili locali

        Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket
        Dim FinestreElaborazioniMultiple350 As New FormTicketElaborazioneMultiplaLog350
        Dim FormularioInserimentoWorkInfoPresaInCarico As New FormInserimentoWorkinfo350
        Dim DialogCancelToDoWorkinfo As DialogResult
        Dim Di, NumeroOggettiSelezionati As Integer
        Dim ListaTicketAccorpamento As New SortedList(Of String, PuntatoreOggettoTicket)

        '------------------------------------------------------------------------------------------
        'Salvo il numero di ticket (poi { Test ticket chiuso a meno che il metodo di gestione sia <> } li riporto ad 1)
        'Prendo in carico

        NumeroOggettiSelezionati = GrigliaDatiVB.SelectedRows.Count
        ListaTicketAccorpamento.Clear()

        For Di = 0 To NumeroOggettiSelezionati - 1

            'Costruisco l'oggetto di collaudo

            PuntatoreOggettoTicket = GrigliaDatiVB.SelectedRows(Di).Tag

            'Costruisco la stringa di identificazione e la aggiungo alla lista ordinata 
            'con il puntatore (Se ne trovassi doppi non lo accoda)

            Dim StringaIdentificazione As String = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, _
                                                                                            PuntatoreOggettoTicket.SIDOrganizzazione, _
                                                                                            PuntatoreOggettoTicket.SIDTipoChiamata)

            ' The key is the call type code, the year and the number joined by hyphens, e.g. code
            ' "HD" and number 42 give "HD-<year>-42". One type code lookup is made per selected
            ' row, before the list is built.
            StringaIdentificazione &= "-" & PuntatoreOggettoTicket.AnnoRiferimento
            StringaIdentificazione &= "-" & PuntatoreOggettoTicket.NumeroChiamata

            ' The SortedList keeps one entry per key, so a ticket that appears on several selected
            ' rows is processed only once. Its keys compare as culture-aware text, not as numbers,
            ' so the dialog gets tickets in key order rather than grid order: for the same type
            ' and year, "HD-<year>-100" comes before "HD-<year>-42".
            If Not ListaTicketAccorpamento.ContainsKey(StringaIdentificazione) Then
                ListaTicketAccorpamento.Add(StringaIdentificazione, PuntatoreOggettoTicket)
            End If

        Next Di

        '------------------------------------------------------------------------------------------
        'Vedo come deve essere la dimensione del dialog ricordando al'utente che tutti i ticket
        'selezionati verranno presi in carico
        If NumeroOggettiSelezionati = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, Attenzione)
            Exit Sub
        ElseIf NumeroOggettiSelezionati = 1 Then
            ' Single and multiple selections differ only in the message text. Any answer but Yes
            ' leaves the tickets untouched and rereads no rows.
            DialogCancelToDoWorkinfo = MsgBox(My.Resources.Il_ticket_selezionato_ti_sarà_assegnato & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Attenzione)
        Else
            DialogCancelToDoWorkinfo = MsgBox(My.Resources.Tutti_i_ticket_selezionati_ti_saranno_assegnati & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Attenzione)
        End If

        '------------------------------------------------------------------------------------------
        'Lancio il dialog (alla chiusura il dialog ha gia fatto l'esecuzione del metodo sui box)
        'Se l'utente annulla il dialog workinfo il codice non prosegue

        If DialogCancelToDoWorkinfo = DialogResult.Yes Then

            'Invoco il metodo dello stato che mi permette di prendere in carico il box
            'sulla cordata e sul server

            FinestreElaborazioniMultiple350.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                           TipoLogElaborazioneMultiplaTicket.LOG_PRESA_IN_CARICO, _
                                                           ListaTicketAccorpamento)

            'Rileggo i ticket che ho preso in carico
            For Di = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                ' Rows are reread by grid index from the current selection, not from the list, so
                ' every selected row is refreshed, including several rows that show the same
                ' ticket. This runs only after the multi-ticket dialog has returned.
                LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(Di).Index, ModuloInizio.GUID_NULLO, 0, 0)
            Next Di

        End If


    End Sub

    ''' <summary>
    ''' Same flow as taking in charge, with LOG_ASSEGNAZIONE and messages about assigning to an
    ''' operator; no operator is chosen in this handler.
    ''' </summary>
    Private Sub MenuStripChiamateAssegnazioneAssegnaAUnOperatore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripChiamateAssegnazioneAssegnaAUnOperatore.Click

        'Variabili locali

        Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket
        Dim FinestreElaborazioniMultiple350 As New FormTicketElaborazioneMultiplaLog350
        Dim FormularioInserimentoWorkInfoAssegnazione As New FormInserimentoWorkinfo350
        Dim DialogCancelToDoWorkinfo As DialogResult
        Dim Di, NumeroOggettiSelezionati As Integer
        Dim ListaTicketAccorpamento As New SortedList(Of String, PuntatoreOggettoTicket)

        '------------------------------------------------------------------------------------------
        'Salvo il numero di ticket (poi { Test ticket chiuso a meno che il metodo di gestione sia <> } li riporto ad 1)

        NumeroOggettiSelezionati = GrigliaDatiVB.SelectedRows.Count
        ListaTicketAccorpamento.Clear()

        For Di = 0 To NumeroOggettiSelezionati - 1

            'Costruisco l'oggetto di collaudo

            PuntatoreOggettoTicket = GrigliaDatiVB.SelectedRows(Di).Tag

            'Costruisco la stringa di identificazione e la aggiungo alla lista ordinata 
            'con il puntatore (Se ne trovassi doppi non lo accoda)

            Dim StringaIdentificazione As String = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, _
                                                                                            PuntatoreOggettoTicket.SIDOrganizzazione, _
                                                                                            PuntatoreOggettoTicket.SIDTipoChiamata)

            StringaIdentificazione &= "-" & PuntatoreOggettoTicket.AnnoRiferimento
            StringaIdentificazione &= "-" & PuntatoreOggettoTicket.NumeroChiamata

            ' As when taking in charge, a ticket shown on several rows is added once and the list
            ' is ordered by key text.
            If Not ListaTicketAccorpamento.ContainsKey(StringaIdentificazione) Then
                ListaTicketAccorpamento.Add(StringaIdentificazione, PuntatoreOggettoTicket)
            End If

        Next Di

        '------------------------------------------------------------------------------------------
        'Vedo come deve essere la dimensione del dialog ricordando al'utente che tutti i ticket
        'selezionati verranno presi in carico
        If NumeroOggettiSelezionati = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, Attenzione)
            Exit Sub
        ElseIf NumeroOggettiSelezionati = 1 Then
            DialogCancelToDoWorkinfo = MsgBox(My.Resources.Il_ticket_selezionato_sarà_assegnato_a_un_operatore & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Attenzione)
        Else
            DialogCancelToDoWorkinfo = MsgBox(My.Resources.Tutti_i_ticket_selezionati_saranno_assegnati_a_un_operatore & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Attenzione)
        End If

        '------------------------------------------------------------------------------------------
        'Lancio il dialog (alla chiusura il dialog ha gia fatto l'esecuzione del metodo sui box)
        'Se l'utente annulla il dialog workinfo il codice non prosegue

        If DialogCancelToDoWorkinfo = DialogResult.Yes Then

            'Invoco il metodo dello stato che mi permette di prendere in carico il box
            'sulla cordata e sul server
            FinestreElaborazioniMultiple350.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                           TipoLogElaborazioneMultiplaTicket.LOG_ASSEGNAZIONE, _
                                                           ListaTicketAccorpamento)

            'Rileggo i ticket che ho preso in carico
            For Di = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                ' Refreshes every selected row after the dialog returns, as when taking in charge.
                LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(Di).Index, ModuloInizio.GUID_NULLO, 0, 0)
            Next Di

        End If

    End Sub

    ''' <summary>
    ''' Same flow as taking in charge, with LOG_RIASSEGNAZIONE and messages about reassigning to a
    ''' support group.
    ''' </summary>
    Private Sub MenuStripChiamateAssegnazioneRiassegnaAUnGruppoDiSupporto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripChiamateAssegnazioneRiassegnaAUnGruppoDiSupporto.Click

        'Variabili locali

        Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket
        Dim FinestreElaborazioniMultiple350 As New FormTicketElaborazioneMultiplaLog350
        Dim FormularioInserimentoWorkInfoAssegnazioneGruppo As New FormInserimentoWorkinfo350
        Dim DialogCancelToDoWorkinfo As DialogResult
        Dim Di, NumeroOggettiSelezionati As Integer
        Dim ListaTicketAccorpamento As New SortedList(Of String, PuntatoreOggettoTicket)

        '------------------------------------------------------------------------------------------
        'Salvo il numero di ticket (poi { Test ticket chiuso a meno che il metodo di gestione sia <> } li riporto ad 1)

        NumeroOggettiSelezionati = GrigliaDatiVB.SelectedRows.Count
        ListaTicketAccorpamento.Clear()

        For Di = 0 To NumeroOggettiSelezionati - 1

            'Costruisco l'oggetto di collaudo

            PuntatoreOggettoTicket = GrigliaDatiVB.SelectedRows(Di).Tag

            'Costruisco la stringa di identificazione e la aggiungo alla lista ordinata 
            'con il puntatore (Se ne trovassi doppi non lo accoda)

            Dim StringaIdentificazione As String = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, _
                                                                                            PuntatoreOggettoTicket.SIDOrganizzazione, _
                                                                                            PuntatoreOggettoTicket.SIDTipoChiamata)

            StringaIdentificazione &= "-" & PuntatoreOggettoTicket.AnnoRiferimento
            StringaIdentificazione &= "-" & PuntatoreOggettoTicket.NumeroChiamata

            ' One entry per ticket, ordered by key text, as in the other assignment handlers.
            If Not ListaTicketAccorpamento.ContainsKey(StringaIdentificazione) Then
                ListaTicketAccorpamento.Add(StringaIdentificazione, PuntatoreOggettoTicket)
            End If

        Next Di


        '------------------------------------------------------------------------------------------
        'Vedo come deve essere la dimensione del dialog ricordando al'utente che tutti i ticket
        'selezionati verranno presi in carico
        If NumeroOggettiSelezionati = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, Attenzione)
            Exit Sub
        ElseIf NumeroOggettiSelezionati = 1 Then
            DialogCancelToDoWorkinfo = MsgBox(My.Resources.Il_ticket_selezionato_sarà_riassegnato_a_un_gruppo_di_supporto & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Attenzione)
        Else
            DialogCancelToDoWorkinfo = MsgBox(My.Resources.Tutti_i_ticket_selezionati_saranno_riassegnati_a_un_gruppo_di_supporto & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Attenzione)
        End If

        '------------------------------------------------------------------------------------------
        'Lancio il dialog (alla chiusura il dialog ha gia fatto l'esecuzione del metodo sui box)
        'Se l'utente annulla il dialog workinfo il codice non prosegue

        If DialogCancelToDoWorkinfo = DialogResult.Yes Then

            'Invoco il metodo dello stato che mi permette di prendere in carico il box
            'sulla cordata e sul server

            FinestreElaborazioniMultiple350.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                           TipoLogElaborazioneMultiplaTicket.LOG_RIASSEGNAZIONE, _
                                                           ListaTicketAccorpamento)

            'Rileggo i ticket che ho preso in carico
            For Di = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                ' Refreshes every selected row after the dialog returns, as when taking in charge.
                LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(Di).Index, ModuloInizio.GUID_NULLO, 0, 0)
            Next Di

        End If

    End Sub

    ''' <summary>
    ''' Same flow as taking in charge, with LOG_APPROVAZIONE and messages about approval.
    ''' </summary>
    Private Sub MenuStripChiamateApprovazioneApprova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripChiamateApprovazioneApprova.Click

        'Variabili locali

        Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket
        Dim FinestreElaborazioniMultiple350 As New FormTicketElaborazioneMultiplaLog350
        Dim FormularioInserimentoWorkInfoApprovazione As New FormInserimentoWorkinfo350
        Dim DialogCancelToDoWorkinfo As DialogResult
        Dim Di, NumeroOggettiSelezionati As Integer
        Dim ListaOggettiTickets As New SortedList(Of String, PuntatoreOggettoTicket)


        '------------------------------------------------------------------------------------------
        'Salvo il numero di ticket

        NumeroOggettiSelezionati = GrigliaDatiVB.SelectedRows.Count
        ListaOggettiTickets.Clear()

        For Di = 0 To NumeroOggettiSelezionati - 1

            'Costruisco l'oggetto di collaudo

            PuntatoreOggettoTicket = GrigliaDatiVB.SelectedRows(Di).Tag

            'Costruisco la stringa di identificazione e la aggiungo alla lista ordinata 
            'con il puntatore (Se ne trovassi doppi non lo accoda)

            Dim StringaIdentificazione As String = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, _
                                                                                            PuntatoreOggettoTicket.SIDOrganizzazione, _
                                                                                            PuntatoreOggettoTicket.SIDTipoChiamata)

            StringaIdentificazione &= "-" & PuntatoreOggettoTicket.AnnoRiferimento
            StringaIdentificazione &= "-" & PuntatoreOggettoTicket.NumeroChiamata

            ' One entry per ticket, ordered by key text, as in the assignment handlers.
            If Not ListaOggettiTickets.ContainsKey(StringaIdentificazione) Then
                ListaOggettiTickets.Add(StringaIdentificazione, PuntatoreOggettoTicket)
            End If

        Next Di

        '------------------------------------------------------------------------------------------
        'Vedo come deve essere la dimensione del dialog ricordando al'utente che tutti i ticket
        'selezionati verranno presi in carico
        If NumeroOggettiSelezionati = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, Attenzione)
            Exit Sub
        ElseIf NumeroOggettiSelezionati = 1 Then
            DialogCancelToDoWorkinfo = MsgBox(My.Resources.Il_ticket_selezionato_sarà_approvato & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Attenzione)
        Else
            DialogCancelToDoWorkinfo = MsgBox(My.Resources.Tutti_i_ticket_selezionati_saranno_approvati & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Attenzione)
        End If


        '------------------------------------------------------------------------------------------
        'Lancio il dialog (alla chiusura il dialog ha gia fatto l'esecuzione del metodo sui box)
        'Se l'utente annulla il dialog workinfo il codice non prosegue

        If DialogCancelToDoWorkinfo = DialogResult.Yes Then

            'Invoco il metodo dello stato che mi permette di prendere in carico il box
            'sulla cordata e sul server

            FinestreElaborazioniMultiple350.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                           TipoLogElaborazioneMultiplaTicket.LOG_APPROVAZIONE, _
                                                           ListaOggettiTickets)

            'Rileggo i ticket che ho preso in carico
            For Di = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                ' Refreshes every selected row after the dialog returns, as when taking in charge.
                LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(Di).Index, ModuloInizio.GUID_NULLO, 0, 0)
            Next Di

        End If

    End Sub

    ''' <summary>
    ''' Same flow as the approval handler, with LOG_APPROVAZIONE_RIMUOVI and messages about removing
    ''' approval; apart from these the two handlers match.
    ''' </summary>
    Private Sub MenuStripChiamateApprovazioneRimuoviApprovazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripChiamateApprovazioneRimuoviApprovazione.Click

        'Variabili locali

        Dim PuntatoreOggettoTicket As PuntatoreOggettoTicket
        Dim FinestreElaborazioniMultiple350 As New FormTicketElaborazioneMultiplaLog350
        Dim FormularioInserimentoWorkInfoApprovazione As New FormInserimentoWorkinfo350
        Dim DialogCancelToDoWorkinfo As DialogResult
        Dim Di, NumeroOggettiSelezionati As Integer
        Dim ListaOggettiTickets As New SortedList(Of String, PuntatoreOggettoTicket)

        '------------------------------------------------------------------------------------------
        'Salvo il numero di ticket

        NumeroOggettiSelezionati = GrigliaDatiVB.SelectedRows.Count
        ListaOggettiTickets.Clear()

        For Di = 0 To NumeroOggettiSelezionati - 1

            'Costruisco l'oggetto di collaudo

            PuntatoreOggettoTicket = GrigliaDatiVB.SelectedRows(Di).Tag

            'Costruisco la stringa di identificazione e la aggiungo alla lista ordinata 
            'con il puntatore (Se ne trovassi doppi non lo accoda)

            Dim StringaIdentificazione As String = LogiXSP_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, _
                                                                                            PuntatoreOggettoTicket.SIDOrganizzazione, _
                                                                                            PuntatoreOggettoTicket.SIDTipoChiamata)

            StringaIdentificazione &= "-" & PuntatoreOggettoTicket.AnnoRiferimento
            StringaIdentificazione &= "-" & PuntatoreOggettoTicket.NumeroChiamata

            ' One entry per ticket, ordered by key text, as in the approval handler.
            If Not ListaOggettiTickets.ContainsKey(StringaIdentificazione) Then
                ListaOggettiTickets.Add(StringaIdentificazione, PuntatoreOggettoTicket)
            End If

        Next Di


        '------------------------------------------------------------------------------------------
        'Vedo come deve essere la dimensione del dialog ricordando al'utente che tutti i ticket
        'selezionati verranno presi in carico
        If NumeroOggettiSelezionati = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, Attenzione)
            Exit Sub
        ElseIf NumeroOggettiSelezionati = 1 Then
            DialogCancelToDoWorkinfo = MsgBox(My.Resources.L_approvazione_del_ticket_sarà_rimossa & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Attenzione)
        Else
            DialogCancelToDoWorkinfo = MsgBox(My.Resources.L_approvazione_sarà_rimossa_a_tutti_i_ticket_selezionati & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Attenzione)
        End If


        '------------------------------------------------------------------------------------------
        'Lancio il dialog (alla chiusura il dialog ha gia fatto l'esecuzione del metodo sui box)
        'Se l'utente annulla il dialog workinfo il codice non prosegue

        If DialogCancelToDoWorkinfo = DialogResult.Yes Then

            'Invoco il metodo dello stato che mi permette di prendere in carico il box
            'sulla cordata e sul server

            FinestreElaborazioniMultiple350.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                                                           TipoLogElaborazioneMultiplaTicket.LOG_APPROVAZIONE_RIMUOVI, _
                                                           ListaOggettiTickets)

            'Rileggo i ticket che ho preso in carico
            For Di = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                ' Refreshes every selected row after the dialog returns, as when taking in charge.
                LeggiRigaTabellaChiamate(GrigliaDatiVB.SelectedRows(Di).Index, ModuloInizio.GUID_NULLO, 0, 0)
            Next Di

        End If

    End Sub

#End Region


End Class
