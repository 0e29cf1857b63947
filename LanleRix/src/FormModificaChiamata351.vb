' Shows one call, identified by organization, call type, year and number, in a modal dialog for
' editing, with the editing itself done by the hosted ControlloModificaChiamata. ShowDialogConDati
' stores the connection settings and the identifiers, and can be linked to the list window's grid
' for previous/next navigation. It then loads the control and blocks on ShowDialog, returning True
' if a save succeeded during the session. Events from the control set or clear the modified flag,
' and that flag drives the Apply button, the close confirmation and the navigation confirmation.
' OK and Apply save through the control and refresh the selected row of the list window, while the
' navigation buttons move the grid selection and reload the control from the row's Tag.
Imports LanleRix.ModuliComuni
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Public Class FormModificaChiamata351
    ' Dichiarazione delle interfacce esterne
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' True between a ValoriModificati event and the next save, ValoriSalvati event or confirmed
    ''' navigation; FormClosing and both navigation buttons read it to decide whether to ask before
    ''' discarding edits.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False
    ''' <summary>
    ''' Return value of ShowDialogConDati: cleared at each call and set only when OK or Apply saves
    ''' successfully, so it stays True even if the user later navigates or cancels.
    ''' </summary>
    Private SwChiamataSalvata_internal As Boolean = False
    ''' <summary>
    ''' Connection settings kept for reloads during navigation and for the XML save and mail
    ''' handlers, which receive no parameters of their own.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    ''' <summary>
    ''' Used here only to read the call type code for the mail title; the other handlers build their
    ''' own ModuliComuni instances.
    ''' </summary>
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni
    ''' <summary>
    ''' Identifiers of the call currently shown; navigation overwrites them from the grid row's Tag,
    ''' and the save, export and list-refresh code all read them.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid
    Private SIDTipoChiamata_internal As Guid
    Private AnnoRiferimento_internal As Short
    Private NumeroChiamata_internal As Integer
    ''' <summary>
    ''' Grid of the list window, whose first selected row is treated as the current record; any code
    ''' reading SelectedRows(0) needs at least one selected row.
    ''' </summary>
    Private GrigliaTicket_internal As DataGridView
    ''' <summary>
    ''' When Nothing, navigation buttons are hidden and list refreshes after saving or a status
    ''' change are skipped, so the grid is never read.
    ''' </summary>
    Private FinestraElencoTicket351_internal As FormElencoChiamateEreditato351

    '   ************************************************
    '   InizializzaControllo
    '
    '       
    '   ************************************************
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        ' On later calls, the stored settings keep their first values even if different arguments
        ' are passed to ShowDialogConDati.
        If SwControlloInizializzato_internal = False Then
            ' Carico le interfacce esterne per aprirle come parametri
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            ' ModuliComuni receives only the timeout; server and database are passed separately on
            ' each call.
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        End If

    End Sub

    '   ************************************************
    '   ShowDialogConDati
    '
    '       Carica i dati e mostra il form 
    '   ************************************************
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByRef Griglia As DataGridView, ByRef FinestraElenco As FormElencoChiamateEreditato351) As Boolean

        ' Carico le interfacce esterne per aprirle come parametri
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        ' Reset before showing, so the returned value reflects only saves made in this session.
        SwChiamataSalvata_internal = False

        'memorizzo gli identificativi della chiamata da visualizzare
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoChiamata_internal = SIDTipoChiamata
        AnnoRiferimento_internal = AnnoRiferimento
        NumeroChiamata_internal = NumeroChiamata

        ' Scrivo la riga selezionata come riga su cui devo lavorare
        GrigliaTicket_internal = Griglia

        ' Memorizzo la form che visualizza l'elenco delle chiamate
        FinestraElencoTicket351_internal = FinestraElenco

        ' Without a list window there is nothing to step through, so both navigation buttons are
        ' hidden instead of just disabled.
        If FinestraElencoTicket351_internal Is Nothing Then
            ButtonAvanti.Visible = False
            ButtonIndietro.Visible = False
        Else
            ' Imposto il comportamento dei pulsanti avanti e indietro
            AttivaDisattivaBottoniSpostamento()
        End If

        ' carico i dati nel controllo
        ControlloModificaChiamata.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)

        ' Visualizzo il form
        Me.ShowDialog()

        ' ShowDialog blocks until the form closes, so this reads the flag as left by OK or Apply.
        Return SwChiamataSalvata_internal

    End Function

#Region "Funzioni Standard"

    '   ************************************************
    '   FormModificaChiamata351_FormClosing
    '
    '       Chiude la form si l'utente,e conferma
    '       la chiusura nel caso sono presenti
    '       valori modificati
    '   ************************************************
    Private Sub FormModificaChiamata350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Asks only when unsaved edits exist; Yes lets the form close and No cancels the close. OK
        ' clears the flag before calling Me.Close, so a successful save closes without a prompt.
        If SwValoriModificati_internal = True Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_e_proseguendo_le_modifiche_apportate_andrebbero_perse + ". " + My.Resources.Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If

    End Sub

    '   ************************************************
    '   FormModificaChiamata351_Load
    '
    '       Inizializzo il form
    '   ************************************************
    Private Sub FormModificaChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Imposto i testi
        GlobalizzaControlli()

        'sistemo i tab index
        Dim i As Integer = 0
        ' Load runs inside ShowDialog, after CaricaDati has already filled the control. The
        ' fourteen controls get tab indexes 0 to 13 in the order written, from the edit control to
        ' ButtonApplica. The final OggettoModificato reset then clears any modified state the
        ' control set while loading.
        ControlloModificaChiamata.TabIndex = i
        i = i + 1
        ButtonHelp.TabIndex = i
        i = i + 1
        ButtonSalva.TabIndex = i
        i = i + 1
        ButtonSalvaEInvia.TabIndex = i
        i = i + 1
        ButtonStampaChiamata.TabIndex = i
        i = i + 1
        ButtonLogModifiche.TabIndex = i
        i = i + 1
        ButtonLogSospensioni.TabIndex = i
        i = i + 1
        ButtonLogLavorazioni.TabIndex = i
        i = i + 1
        ButtonLogStatoEAssegnazioni.TabIndex = i
        i = i + 1
        ButtonIndietro.TabIndex = i
        i = i + 1
        ButtonAvanti.TabIndex = i
        i = i + 1
        ButtonOK.TabIndex = i
        i = i + 1
        ButtonAnnulla.TabIndex = i
        i = i + 1
        ButtonApplica.TabIndex = i

        ' Segnalo che il form non è modificato
        ControlloModificaChiamata.OggettoModificato = False

    End Sub

    '   ************************************************
    '   GlobalizzaControlli
    '
    '       imposta l'etichetta sui vari controlli
    '       figli
    '   ************************************************
    Public Sub GlobalizzaControlli()
        ' Only the title and the OK, Annulla and Applica captions are localized here; the other
        ' buttons keep their designer text.
        Me.Text = My.Resources.Proprietà_chiamata
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
        ButtonApplica.Text = My.Resources.Applica
    End Sub

    '   ************************************************
    '   AttivaDisattivaBottoniSpostamento
    '
    '       abilita o disabilita i bottoni di
    '       spostamento a seconda della posizione
    '       del record visualizzato
    '   ************************************************
    Public Sub AttivaDisattivaBottoniSpostamento()
        ' Prendo il record selezionato
        Dim RigaSelezionata As Integer = GrigliaTicket_internal.SelectedRows(0).Index

        ' Abilito o disabilito il bottone indietro
        If RigaSelezionata <= 0 Then
            ' Example with 5 rows: a selected index of 0 disables Indietro, and index 4 disables
            ' Avanti. With a single row, both buttons are disabled.
            ButtonIndietro.Enabled = False
        Else
            ButtonIndietro.Enabled = True
        End If

        ' Abilito o disabilito il bottone avanti
        If RigaSelezionata >= GrigliaTicket_internal.Rows.Count - 1 Then
            ' Rows.Count - 1 is the last valid index, so being on the last row disables Avanti.
            ButtonAvanti.Enabled = False
        Else
            ButtonAvanti.Enabled = True
        End If

    End Sub
#End Region
#Region "Gestione pulsanti di spostamento"

    '   ************************************************
    '   ButtonIndietro_Click
    '
    '       Torna al record precedente della griglia
    '       richiede conferma se i dati sono stati
    '       modificati e non sono stati salvati
    '   ************************************************
    Private Sub ButtonIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIndietro.Click
        Dim Procedi As Boolean

        ' The first selected row is taken as the current record; this assumes a row is selected.
        Dim RigaSelezionata As Integer = GrigliaTicket_internal.SelectedRows(0).Index
        ' Repeats the check that disabled the button, so a click on the first row does nothing
        ' except recompute the buttons.
        If RigaSelezionata > 0 Then
            ' Imposto il puntatore del mouse su clessidra
            Cursor = Cursors.WaitCursor

            ' Controllo se i dati sono stati modificati
            If SwValoriModificati_internal = True Then
                ' Chiedo conferma su come operare
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, vbCritical + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ' Confirming discards the edits: the form flag, the control's flag and the
                    ' Apply button are all reset before the new call is loaded over the old one.
                    Procedi = True
                    SwValoriModificati_internal = False
                    ControlloModificaChiamata.OggettoModificato = False
                    ButtonApplica.Enabled = False
                Else
                    ' Answering No leaves the current call and its unsaved edits untouched.
                    Procedi = False
                End If
            Else
                Procedi = True
            End If

            ' Procedo con l'operazione
            If Procedi = True Then
                'seleziono la riga sopra
                GrigliaTicket_internal.Rows(RigaSelezionata - 1).Selected = True
                ' The new row is selected before the old one is deselected. Afterwards only the
                ' row above is selected, so SelectedRows(0) in later refreshes and in
                ' AttivaDisattivaBottoniSpostamento points at it.
                GrigliaTicket_internal.Rows(RigaSelezionata).Selected = False

                'leggo il puntatore
                Dim Puntatore As PuntatoreOggettoTicket
                ' Each grid row's Tag is expected to hold a PuntatoreOggettoTicket carrying the
                ' four identifiers of that call.
                Puntatore = GrigliaTicket_internal.Rows(RigaSelezionata - 1).Tag

                'memorizzo gli identificativi della chiamata da visualizzare
                SIDOrganizzazione_internal = Puntatore.SIDOrganizzazione
                ' The stored identifiers are updated, so later Apply, OK, XML save and mail
                ' actions address the newly shown call.
                SIDTipoChiamata_internal = Puntatore.SIDTipoChiamata
                AnnoRiferimento_internal = Puntatore.AnnoRiferimento
                NumeroChiamata_internal = Puntatore.NumeroChiamata

                ' carico i dati nel controllo
                ControlloModificaChiamata.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)

            End If

            ' Segnalo che il mouse non è più su clessidra
            Me.Cursor = Cursors.Default
        End If
        ' Runs whether or not the move happened, so button states always match the current
        ' selection.
        AttivaDisattivaBottoniSpostamento()
    End Sub

    '   ************************************************
    '   ButtonAvanti_Click
    '
    '       Passa al record successivo della griglia
    '       richiede conferma se i dati sono stati
    '       modificati e non sono stati salvati
    '   ************************************************
    Private Sub ButtonAvanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAvanti.Click
        Dim Procedi As Boolean

        ' Mirrors ButtonIndietro_Click in the other direction. Example with 5 rows: index 3 moves
        ' to 4, after which Avanti becomes disabled.
        Dim RigaSelezionata As Integer = GrigliaTicket_internal.SelectedRows(0).Index
        ' Blocks moving past the last valid index, Rows.Count - 1.
        If RigaSelezionata < GrigliaTicket_internal.Rows.Count - 1 Then
            ' Imposto il puntatore del mouse su clessidra
            Cursor = Cursors.WaitCursor

            ' Controllo se i dati sono stati modificati
            If SwValoriModificati_internal = True Then
                ' Chiedo conferma su come operare
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, vbCritical + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ' Same discard sequence as going back: clear both modified flags and disable
                    ' Apply before reloading.
                    Procedi = True
                    SwValoriModificati_internal = False
                    ControlloModificaChiamata.OggettoModificato = False
                    ButtonApplica.Enabled = False
                Else
                    Procedi = False
                End If
            Else
                Procedi = True
            End If

            ' Procedo con l'operazione
            If Procedi = True Then
                'seleziono la riga sotto
                GrigliaTicket_internal.Rows(RigaSelezionata + 1).Selected = True
                ' Deselecting the old row after selecting the next one leaves the row below as the
                ' only selected row for later SelectedRows(0) reads.
                GrigliaTicket_internal.Rows(RigaSelezionata).Selected = False

                'leggo il puntatore
                Dim Puntatore As PuntatoreOggettoTicket
                ' Takes the identifiers from the Tag of the row below, the same row just selected.
                Puntatore = GrigliaTicket_internal.Rows(RigaSelezionata + 1).Tag

                'memorizzo gli identificativi della chiamata da visualizzare
                SIDOrganizzazione_internal = Puntatore.SIDOrganizzazione
                SIDTipoChiamata_internal = Puntatore.SIDTipoChiamata
                AnnoRiferimento_internal = Puntatore.AnnoRiferimento
                NumeroChiamata_internal = Puntatore.NumeroChiamata

                ' carico i dati nel controllo
                ControlloModificaChiamata.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)
            End If

            ' Segnalo che il mouse non è più su clessidra
            Me.Cursor = Cursors.Default
        End If
        ' Recomputes both buttons after every click, including when the user declined to discard
        ' edits.
        AttivaDisattivaBottoniSpostamento()

    End Sub
#End Region

#Region "Gestione Bottoni"
    '   ************************************************
    '   ButtonOK_Click
    '
    '       salva i dati e chiude la form
    '   ************************************************
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' salvo i dati
        If ControlloModificaChiamata.SPChiamataModifica() = True Then
            ' SPChiamataModifica returns True on a successful save; on False the form stays open
            ' with its flags unchanged. The modified flag is cleared before Me.Close so
            ' FormClosing does not prompt.
            ControlloModificaChiamata.OggettoModificato = False
            SwValoriModificati_internal = False
            SwChiamataSalvata_internal = True
            'se ho salvato i dati
            If FinestraElencoTicket351_internal IsNot Nothing Then
                ' Refreshes the list row at the selected index using type, year and number;
                ' SIDOrganizzazione is not passed to this refresh.
                FinestraElencoTicket351_internal.LeggiRigaTabellaChiamate(GrigliaTicket_internal.SelectedRows(0).Index, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)
            End If
            Me.Close()
        End If
    End Sub

    '   ************************************************
    '   ButtonApplica_Click
    '
    '       salva i dati e sono poi mantiene il focus
    '       sulla form
    '   ************************************************
    Private Sub ButtonApplica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApplica.Click
        ' salvo i dati
        If ControlloModificaChiamata.SPChiamataModifica() = True Then
            'se ho salvato i dati
            SwChiamataSalvata_internal = True
            ' Same bookkeeping as OK, but the form stays open and Apply is disabled until the next
            ' ValoriModificati event.
            ControlloModificaChiamata.OggettoModificato = False
            SwValoriModificati_internal = False
            If FinestraElencoTicket351_internal IsNot Nothing Then
                FinestraElencoTicket351_internal.LeggiRigaTabellaChiamate(GrigliaTicket_internal.SelectedRows(0).Index, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)
            End If
            ButtonApplica.Enabled = False
        End If
    End Sub

    '   ************************************************
    '   ButtonHelp_Click
    '
    '       Apre l'Help in linea della form
    '   ************************************************
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        ' Help35 supplies the help file and topic; a fresh ModuliComuni with a fixed timeout of 30
        ' is used, independent of the stored timeout.
        Dim TPHelpFile As New Help35()
        Dim ModuloComune As ModuliComuni.ModuliComuni
        ModuloComune = New ModuliComuni.ModuliComuni(30)
        ModuloComune.ShowHelp(Me, TPHelpFile.HelpFile, HelpNavigator.Topic, TPHelpFile.TPHelpDesk)
    End Sub

    '   ************************************************
    '   ButtonStampaChiamata_Click
    '
    '       Stampa la siamata corrente
    '   ************************************************
    Private Sub ButtonStampaChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStampaChiamata.Click
        ' Printing is delegated to the control, which holds the loaded call.
        ControlloModificaChiamata.StampaSchedaTicket()

    End Sub

    '   ************************************************
    '   ButtonSalva_Click
    '
    '       Salva la chiamata corrente in formato XML
    '   ************************************************
    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click
        ' Exports the call by the stored identifiers, so it reflects what was last saved to the
        ' database rather than unsaved edits in the control.
        Dim Module1 As ModuliComuni.ModuliComuni
        Module1 = New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        Module1.SalvaOggettoChiamataXML350(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)

    End Sub

    '   ************************************************
    '   ButtonSalvaEInvia_Click
    '
    '       Salva e invia la chiamata corrente
    '   ************************************************
    Private Sub ButtonSalvaEInvia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalvaEInvia.Click


        Dim Objmodulo As ModuliComuni.ModuliComuni
        Objmodulo = New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        Dim MyOutlook As Object
        Dim MyMAPI As Object
        Dim MyMail As Object
        Dim NumeroDellaVersione As Short

        Dim FileCaricato As String

        Dim CodiceTipoChiamata As String
        Dim TitoloChiamata As String


        FileCaricato = ""
        TitoloChiamata = ""
        CodiceTipoChiamata = ""

        ' When IsAdministrator is True, the mail flow is refused with a message before any file is
        ' written or Outlook is started.
        If Objmodulo.IsAdministrator = True Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            Exit Sub
        End If


        'prendo il Codice della chiamata memorizzato nella colonna
        CodiceTipoChiamata = ModuliComuni_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDTipoChiamata_internal)
        ' Title format is the Ticket resource, a space, then code-number-year. With code ABC and
        ' number 42, the middle reads ABC-42- followed by the year; & turns the numeric values
        ' into text.
        TitoloChiamata = My.Resources.Ticket + " " + CodiceTipoChiamata + "-" & NumeroChiamata_internal & "-" & AnnoRiferimento_internal

        'effettuo il salvataggio del ticket e ritorno il nome file e il tipo
        FileCaricato = Objmodulo.SalvaOggettoChiamataXMLPerAllegatoMail350(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, TitoloChiamata)

        '' Client Microsoft Outlook
        Try
            ' Outlook is driven by late-bound COM; any failure inside the Try, such as Outlook
            ' being unavailable, is caught and reported with the exception's message.
            MyOutlook = CreateObject("Outlook.application")
            NumeroDellaVersione = Val(MyOutlook.GetNameSpace("MAPI").Application.Version)
            ' A new item is created, its subject is set from the title, and the saved file is
            ' attached.
            MyMail = MyOutlook.createitem(0)
            MyMail.Subject = My.Resources.Invio_chiamata + ": " + TitoloChiamata
            MyMail.Attachments.Add(FileCaricato, 1)
            ' Display opens the message for the user to review and send; nothing is sent
            ' automatically.
            MyMail.Display()
        Catch ex As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio + " " + ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End Try

    End Sub

#End Region


    ''' <summary>
    ''' On any status change the list row is refreshed from the stored identifiers, whatever the new
    ''' status value is.
    ''' </summary>
    Private Sub OggettoModificaChiamata_CambiaStatoChiamata(ByVal StatoChiamata As StatusChiamata) Handles ControlloModificaChiamata.CambiaStatoChiamata
        ' Aggiorno la riga selezionata nel form sottostante
        If FinestraElencoTicket351_internal IsNot Nothing Then
            FinestraElencoTicket351_internal.LeggiRigaTabellaChiamate(GrigliaTicket_internal.SelectedRows(0).Index, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)
        End If
    End Sub

    Private Sub OggettoModificaChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlloModificaChiamata.Load
    End Sub

    ''' <summary>
    ''' DoEvents lets the wait cursor appear while the control is busy inside its own work.
    ''' </summary>
    Private Sub ControlloModificaChiamata_MostraClessidra() Handles ControlloModificaChiamata.MostraClessidra
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Restores the default cursor when the control signals that its work has ended, and DoEvents
    ''' repaints it at once.
    ''' </summary>
    Private Sub ControlloModificaChiamata_NascondiClessidra() Handles ControlloModificaChiamata.NascondiClessidra
        Me.Cursor = Cursors.Default
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' The control reports edits here, which marks the form as modified and enables Apply.
    ''' </summary>
    Private Sub OggettoModificaChiamata_ValoriModificati() Handles ControlloModificaChiamata.ValoriModificati
        SwValoriModificati_internal = True
        ButtonApplica.Enabled = True
    End Sub

    ''' <summary>
    ''' Raised by the control after it saves on its own; clears the modified state so close and
    ''' navigation no longer ask for confirmation.
    ''' </summary>
    Private Sub OggettoModificaChiamata_ValoriSalvati() Handles ControlloModificaChiamata.ValoriSalvati
        SwValoriModificati_internal = False
        ButtonApplica.Enabled = False
    End Sub

    ''' <summary>
    ''' The wait cursor covers the call that shows the modification log, and the default cursor
    ''' returns after it.
    ''' </summary>
    Private Sub ButtonLogModifiche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogModifiche.Click
        Me.Cursor = Cursors.WaitCursor
        ControlloModificaChiamata.MostraElencoModifiche()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same wait-cursor pattern around the list of suspensions.
    ''' </summary>
    Private Sub ButtonLogSospensioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogSospensioni.Click
        Me.Cursor = Cursors.WaitCursor
        ControlloModificaChiamata.MostraElencoSospensioni()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same wait-cursor pattern around the list of work entries.
    ''' </summary>
    Private Sub ButtonLogLavorazioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogLavorazioni.Click
        Me.Cursor = Cursors.WaitCursor
        ControlloModificaChiamata.MostraElencoLavorazioni()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Shows the workinfo list from the control with the same wait-cursor pattern.
    ''' </summary>
    Private Sub ButtonLogWorkinfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Cursor = Cursors.WaitCursor
        ControlloModificaChiamata.MostraElencoWorkinfo()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same wait-cursor pattern around the status and assignment log.
    ''' </summary>
    Private Sub ButtonLogStatoEAssegnazioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogStatoEAssegnazioni.Click
        Me.Cursor = Cursors.WaitCursor
        ControlloModificaChiamata.MostraElencoLogStatoEAssegnazioni()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

    End Sub
End Class
