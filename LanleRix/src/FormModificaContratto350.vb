' A modal dialog for editing one contract's properties. ShowDialogConDati resolves the contract's
' supplier, loads the embedded property control and shows the form. It keeps a reference to the
' caller's contract grid, so Avanti and Indietro can move the selection to the next or previous
' row and reload the control, after asking the user about unsaved edits. A pending-change flag is
' set and cleared by the control's ValoriModificati and ValoriSalvati events, and is checked on
' closing and on navigation. OK and Applica store through the control, set the dialog's return
' value and, when a list window was passed in, refresh that window's selected row.
Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura
Imports LanleRix.ModuliComuni

Public Class FormModificaContratto350

#Region "Variabili locali"
    ''' <summary>
    ''' Value returned by ShowDialogConDati. It becomes True once OK or Applica stores the contract,
    ''' and stays True even if the user later closes with Annulla.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False
    ''' <summary>
    ''' Guards InizializzaControllo so the server, database, timeout and helper objects are set only
    ''' on the first call for this form instance.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""
    Private ConnectionTimeOut_internal As Int16 = 0
    Private LogiXSP_internal As SP
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni
    Private SIDOrganizzazione_internal As Guid
    Private SIDContratto_internal As Guid
    Private GrigliaFornitori_internal As DataGridView
    ''' <summary>
    ''' Caller's list window, or Nothing when none was passed. With Nothing, the navigation buttons
    ''' are hidden and no row is reloaded after a successful store.
    ''' </summary>
    Private FinestraElencoContratti350_internal As FormElencoContrattiEreditato350
    ''' <summary>
    ''' Pending-change flag. It is set by ValoriModificati and cleared by ValoriSalvati, just before
    ''' the dialog is shown, and when the user agrees to discard edits while navigating.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False
    Private PuntatoreStruttura_internal As Asset
#End Region

    ''' <summary>
    ''' Once the flag is set, later calls with a different server, database or timeout are ignored,
    ''' and the first values stay in use.
    ''' </summary>
    Private Sub InizializzaControllo(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Int16)
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            LogiXSP_internal = New SP(ConnectionTimeOut)
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
        End If
    End Sub

    ''' <summary>
    ''' Stores the context, looks up the supplier, loads the control and shows the form modally, so
    ''' it returns only after the dialog closes. On a failed lookup an error box is shown and the
    ''' form never opens, so the result is False. Griglia must have a selected row, because
    ''' AbilitaDisabilitaBottoniSpostamento reads SelectedRows(0).
    ''' </summary>
    Friend Function ShowDialogConDati(NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Int16, SIDOrganizzazione As Guid, SIDContratto As Guid, ByRef Griglia As DataGridView, ByRef PuntatoreStruttura As Asset,
                                    ByRef FinestraChiamante As FormElencoContrattiEreditato350) As Boolean
        Dim Errore As String = ""

        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDContratto_internal = SIDContratto
        GrigliaFornitori_internal = Griglia
        PuntatoreStruttura_internal = PuntatoreStruttura
        If IsNothing(FinestraChiamante) = False Then
            FinestraElencoContratti350_internal = FinestraChiamante
        Else
            Me.ButtonIndietro.Visible = False
            Me.ButtonAvanti.Visible = False
        End If

        Dim SIDFornitore As Guid
        ' SIDFornitore is declared without a value and then used to load the control, so this call
        ' fills it. On failure, Errore carries the text shown to the user.
        If ModuliComuni_internal.LeggiPosizioneContratto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut,
                                                     SIDOrganizzazione, SIDContratto, SIDFornitore, Errore) = True Then
            Me.OggettoProprietàContratto350.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal,
                                                       SIDFornitore, SIDContratto_internal)

            ' Sets Avanti and Indietro from the grid's current selection before the dialog becomes
            ' visible.
            Call AbilitaDisabilitaBottoniSpostamento()

            ' Cleared right before showing, so the dialog starts with no pending changes whatever
            ' happened during loading.
            SwValoriModificati_internal = False
            Me.ShowDialog()
        Else
            ' Uscita con messaggio di errore
            MsgBox(Errore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' Every way of closing passes through here, including Annulla, OK and the title-bar button. If
    ''' edits are pending, the user must confirm. OK closes only after a successful store, but if
    ''' the flag is still set at that point the same prompt still appears.
    ''' </summary>
    Private Sub FormModificaContratto350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SwValoriModificati_internal = True Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    Private Sub FormProprietàContratto350_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Tab order is assigned in sequence from 0. ButtonApplica is not included and keeps
        ' whatever TabIndex it already has.
        Dim CicloIndiceGenerale As Integer = 0

        ' Sets the localised captions before the tab order and focus are set.
        Call GlobalizzaControlli()

        ' Ordine di tabulazione
        Me.OggettoProprietàContratto350.TabIndex = CicloIndiceGenerale
        CicloIndiceGenerale += 1
        Me.ButtonHelp.TabIndex = CicloIndiceGenerale
        CicloIndiceGenerale += 1
        Me.ButtonSalva.TabIndex = CicloIndiceGenerale
        CicloIndiceGenerale += 1
        Me.ButtonInviaA.TabIndex = CicloIndiceGenerale
        CicloIndiceGenerale += 1
        Me.ButtonTrova.TabIndex = CicloIndiceGenerale
        CicloIndiceGenerale += 1
        Me.ButtonIndietro.TabIndex = CicloIndiceGenerale
        CicloIndiceGenerale += 1
        Me.ButtonAvanti.TabIndex = CicloIndiceGenerale
        CicloIndiceGenerale += 1
        Me.ButtonOK.TabIndex = CicloIndiceGenerale
        CicloIndiceGenerale += 1
        Me.ButtonAnnulla.TabIndex = CicloIndiceGenerale

        Me.OggettoProprietàContratto350.Focus()
    End Sub

    ''' <summary>
    ''' Shown runs after Load. The title is rebuilt here with the contract description, replacing
    ''' the bare caption that GlobalizzaControlli set during Load.
    ''' </summary>
    Private Sub FormProprietàContratto350_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.Text = My.Resources.Proprietà_del_contratto & " " & Me.OggettoProprietàContratto350.DescrizioneContratto
        Me.OggettoProprietàContratto350.SetFocusIniziale()
    End Sub

    ''' <summary>
    ''' Localises only the form caption and the OK, Annulla and Applica buttons; the other buttons
    ''' keep their existing text.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Proprietà_del_contratto

        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla
        Me.ButtonApplica.Text = My.Resources.Applica
    End Sub

    Private Sub ButtonHelp_Click(sender As Object, e As EventArgs) Handles ButtonHelp.Click
        Dim Help As Help35 = New Help35

        ' Opens the help file at the topic held by Help35, with this form as the owner window.
        ModuliComuni_internal.ShowHelp(Me, Help.HelpFile, HelpNavigator.Topic, Help.TPFornitori)
    End Sub

    Private Sub ButtonSalva_Click(sender As Object, e As EventArgs) Handles ButtonSalva.Click
        ' Uses the ids the property control currently holds, so after Avanti or Indietro it acts
        ' on the contract now shown.
        ModuliComuni_internal.SalvaOggettoContrattoXML(NomeServer_internal, NomeDataBase_internal, Me.OggettoProprietàContratto350.SIDOrganizzazione, Me.OggettoProprietàContratto350.SIDContratto)
    End Sub

    ''' <summary>
    ''' When the process runs with administrative rights, it only shows a warning. Otherwise it
    ''' writes the contract to a temporary file, whose path is then attached to a new Outlook mail.
    ''' </summary>
    Private Sub ButtonInviaA_Click(sender As Object, e As EventArgs) Handles ButtonInviaA.Click
        Dim NomeTemporaneoFile As String = ""
        If ModuliComuni_internal.IsAdministrator = True Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        Else
            ' E' necessario salvare temporaneamente il file
            NomeTemporaneoFile = ModuliComuni_internal.SalvaOggettoContrattoXMLPerAllegatoMail(NomeServer_internal, NomeDataBase_internal,
                                      Me.OggettoProprietàContratto350.SIDOrganizzazione, Me.OggettoProprietàContratto350.SIDContratto, Me.OggettoProprietàContratto350.DescrizioneContratto)

            ' Outlook is reached through late binding with CreateObject. Any failure, such as
            ' Outlook not being installed or a COM error, lands in the Catch and is reported with
            ' the exception text.
            Dim AppOutlook As Object
            Dim AppEmail As Object
            Dim VersioneOutlook As Int16
            Try
                AppOutlook = CreateObject("Outlook.application")
                VersioneOutlook = Val(AppOutlook.GetNameSpace("MAPI").Application.Version)
                ' In the Outlook object model, createitem(0) creates a mail item and
                ' Attachments.Add with 1 attaches the file by value. Display opens the draft for
                ' the user instead of sending it.
                AppEmail = AppOutlook.createitem(0)
                AppEmail.Subject = My.Resources.Contratto & ": " & Me.OggettoProprietàContratto350.DescrizioneContratto
                AppEmail.Attachments.Add(NomeTemporaneoFile, 1)
                AppEmail.Display()
            Catch ex As Exception
                MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Locates the current contract in the shared structure tree. It makes the structure pane
    ''' visible if needed, checks that some root node matches this server and database
    ''' (case-insensitive), then asks the structure to show the contract.
    ''' </summary>
    Private Sub ButtonTrova_Click(sender As Object, e As EventArgs) Handles ButtonTrova.Click
        Dim PuntatoreNodo As TreeNode
        Dim SwEsito As Boolean = False

        ' Reading the first root node throws when the structure or its tree is missing or empty.
        ' That exception is caught and treated as "no connection loaded".
        Try
            PuntatoreNodo = Me.PuntatoreStruttura_internal.Albero.Nodes(0)
        Catch ex As Exception
            PuntatoreNodo = Nothing
        End Try

        If FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If
        ' Focus moves to the structure before the search, so the result appears in that window.
        If Me.PuntatoreStruttura_internal IsNot Nothing Then Me.PuntatoreStruttura_internal.Focus()

        ' Controllo se sono caricate aree afferenti a questo server/db
        If PuntatoreNodo Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            ' Ciclo nella struttura alla ricerca della prima area relativa al server e database richiesti
            For Each PuntatoreNodo In Me.PuntatoreStruttura_internal.Albero.Nodes
                If PuntatoreNodo.Tag.NomeServer.ToUpper = NomeServer_internal.ToUpper And PuntatoreNodo.Tag.NomeDataBase.ToUpper = NomeDataBase_internal.ToUpper Then
                    ' Area trovata
                    SwEsito = True
                End If
            Next

            If SwEsito = True Then
                With Me.OggettoProprietàContratto350
                    ' Passes the server and database of this form together with the ids currently
                    ' loaded in the property control.
                    Me.PuntatoreStruttura_internal.MostraContratto(NomeServer_internal, NomeDataBase_internal, .SIDOrganizzazione, .SIDFornitore, .SIDContratto)
                End With
            Else
                ' Connessione non trovata
                MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & My.Resources.e_al_database & " [" & NomeDataBase_internal & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Moves to the next grid row. A row below the current one must exist, and pending edits are
    ''' discarded only if the user confirms. The grid selection moves, then the contract is reloaded
    ''' from the new row's Tag. Example: with 5 rows and index 3 selected, 3 &lt; 4 holds and row 4
    ''' loads; at index 4 nothing moves.
    ''' </summary>
    Private Sub ButtonAvanti_Click(sender As Object, e As EventArgs) Handles ButtonAvanti.Click
        Dim Errore As String = ""
        Dim SwPrelevabile As Boolean
        ' Takes the first entry of SelectedRows, so the grid must have at least one row selected.
        Dim IndiceRigaAttuale As Integer = Me.GrigliaFornitori_internal.SelectedRows(0).Index
        Dim PuntatoreOggetto As PuntatoreOggettoContratto
        Dim SIDFornitore As Guid

        ' Controllo se ci sono altre righe su cui spostarsi
        If IndiceRigaAttuale < Me.GrigliaFornitori_internal.Rows.Count - 1 Then

            If SwValoriModificati_internal = True Then
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, _
                                          MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    SwPrelevabile = True

                    ' Once the user accepts losing the edits, Applica is disabled to match the
                    ' cleared flag, even if the load that follows fails.
                    SwValoriModificati_internal = False
                    Me.ButtonApplica.Enabled = False
                Else
                    SwPrelevabile = False
                End If
            Else
                SwPrelevabile = True
            End If

            If SwPrelevabile = True Then
                Me.GrigliaFornitori_internal.Rows(IndiceRigaAttuale + 1).Selected = True
                Me.GrigliaFornitori_internal.Rows(IndiceRigaAttuale).Selected = False

                ' prelevo i dati del nuovo contratto
                PuntatoreOggetto = Me.GrigliaFornitori_internal.Rows(IndiceRigaAttuale + 1).Tag
                SIDOrganizzazione_internal = PuntatoreOggetto.SIDOrganizzazione
                SIDContratto_internal = PuntatoreOggetto.SIDContratto

                If ModuliComuni_internal.LeggiPosizioneContratto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal,
                                                     SIDOrganizzazione_internal, SIDContratto_internal, SIDFornitore, Errore) = True Then
                    Me.OggettoProprietàContratto350.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal,
                                                               SIDFornitore, SIDContratto_internal)
                    ' The title is refreshed here because Shown does not run again when a
                    ' different contract is loaded into the same form.
                    Me.Text = My.Resources.Proprietà_del_contratto & " " & Me.OggettoProprietàContratto350.DescrizioneContratto
                Else
                    ' On a failed lookup, the grid selection is put back and the ids are restored
                    ' from the control, which still holds the previous contract. This keeps the
                    ' grid, the fields and the form in agreement.
                    Me.GrigliaFornitori_internal.Rows(IndiceRigaAttuale).Selected = True
                    Me.GrigliaFornitori_internal.Rows(IndiceRigaAttuale + 1).Selected = False
                    SIDOrganizzazione_internal = Me.OggettoProprietàContratto350.SIDOrganizzazione
                    SIDContratto_internal = Me.OggettoProprietàContratto350.SIDContratto
                    ' Uscita con messaggio di errore
                    MsgBox(Errore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            End If
        End If

        ' Gestione disponibilità pulsanti Avanti e Indietro
        AbilitaDisabilitaBottoniSpostamento()
    End Sub

    ''' <summary>
    ''' Mirror of ButtonAvanti_Click, moving one row up. Index 0 has no row above, so nothing
    ''' happens apart from refreshing the buttons.
    ''' </summary>
    Private Sub ButtonIndietro_Click(sender As Object, e As EventArgs) Handles ButtonIndietro.Click
        Dim Errore As String = ""
        Dim SwPrelevabile As Boolean
        Dim IndiceRigaAttuale As Integer = Me.GrigliaFornitori_internal.SelectedRows(0).Index
        Dim PuntatoreOggetto As PuntatoreOggettoContratto
        Dim SIDFornitore As Guid

        ' Controllo se ci sono altre righe su cui spostarsi
        If IndiceRigaAttuale > 0 Then
            If SwValoriModificati_internal = True Then
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, _
                                          MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    SwPrelevabile = True

                    SwValoriModificati_internal = False
                    Me.ButtonApplica.Enabled = False
                Else
                    SwPrelevabile = False
                End If
            Else
                SwPrelevabile = True
            End If

            If SwPrelevabile = True Then
                Me.GrigliaFornitori_internal.Rows(IndiceRigaAttuale - 1).Selected = True
                Me.GrigliaFornitori_internal.Rows(IndiceRigaAttuale).Selected = False

                ' prelevo i dati del nuovo contratto
                PuntatoreOggetto = Me.GrigliaFornitori_internal.Rows(IndiceRigaAttuale - 1).Tag
                SIDOrganizzazione_internal = PuntatoreOggetto.SIDOrganizzazione
                SIDContratto_internal = PuntatoreOggetto.SIDContratto

                If ModuliComuni_internal.LeggiPosizioneContratto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal,
                                                     SIDOrganizzazione_internal, SIDContratto_internal, SIDFornitore, Errore) = True Then
                    Me.OggettoProprietàContratto350.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal,
                                                               SIDFornitore, SIDContratto_internal)
                    Me.Text = My.Resources.Proprietà_del_contratto & " " & Me.OggettoProprietàContratto350.DescrizioneContratto
                Else
                    ' Restores the original row and ids when the contract above cannot be
                    ' resolved.
                    Me.GrigliaFornitori_internal.Rows(IndiceRigaAttuale).Selected = True
                    Me.GrigliaFornitori_internal.Rows(IndiceRigaAttuale - 1).Selected = False
                    SIDOrganizzazione_internal = Me.OggettoProprietàContratto350.SIDOrganizzazione
                    SIDContratto_internal = Me.OggettoProprietàContratto350.SIDContratto
                    ' Uscita con messaggio di errore
                    MsgBox(Errore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            End If
        End If

        ' Gestione disponibilità pulsanti Avanti e Indietro
        AbilitaDisabilitaBottoniSpostamento()
    End Sub

    Private Sub DisabilitaBottoniSpostamento()
        Me.ButtonAvanti.Enabled = False
        Me.ButtonIndietro.Enabled = False
    End Sub

    ''' <summary>
    ''' Indietro is enabled only above the first row and Avanti only below the last. Example: with 3
    ''' rows, index 0 gives Indietro off and Avanti on, index 2 the reverse, and a single row turns
    ''' both off.
    ''' </summary>
    Private Sub AbilitaDisabilitaBottoniSpostamento()
        Dim IndiceRigaAttuale As Integer = Me.GrigliaFornitori_internal.SelectedRows(0).Index
        If IndiceRigaAttuale <= 0 Then
            Me.ButtonIndietro.Enabled = False
        Else
            Me.ButtonIndietro.Enabled = True
        End If

        If IndiceRigaAttuale >= Me.GrigliaFornitori_internal.Rows.Count - 1 Then
            Me.ButtonAvanti.Enabled = False
        Else
            Me.ButtonAvanti.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The caller's row is reloaded at the grid's current selection. After navigating, that is the
    ''' contract now shown, not necessarily the one the dialog opened with.
    ''' </summary>
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ' Se si verificano problemi di validazione non chiude il programma
        If Me.OggettoProprietàContratto350.SPContrattoCreaOModifica Then
            ValoreRitorno_internal = True

            If IsNothing(Me.FinestraElencoContratti350_internal) = False Then
                ' Ricarico la riga relativa al contratto selezionato
                Me.FinestraElencoContratti350_internal.LeggiRigaTabellaContratti(Me.GrigliaFornitori_internal.SelectedRows(0).Index)
            End If
            ' Esco
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Stores the contract like OK but leaves the form open. Applica stays disabled until the
    ''' control next raises ValoriModificati. The pending-change flag itself is cleared only by
    ''' ValoriSalvati.
    ''' </summary>
    Private Sub ButtonApplica_Click(sender As Object, e As EventArgs) Handles ButtonApplica.Click
        If Me.OggettoProprietàContratto350.SPContrattoCreaOModifica Then
            ValoreRitorno_internal = True

            Me.ButtonApplica.Enabled = False

            If IsNothing(Me.FinestraElencoContratti350_internal) = False Then
                ' Ricarico la riga relativa al contratto selezionato
                Me.FinestraElencoContratti350_internal.LeggiRigaTabellaContratti(Me.GrigliaFornitori_internal.SelectedRows(0).Index)
            End If
        End If
    End Sub


    Private Sub OggettoProprietàContratto350_Load(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Raised by the property control after it stores its values. It clears the pending-change
    ''' flag, disables Applica and refreshes the title in case the description changed.
    ''' </summary>
    Private Sub OggettoProprietàContratto350_ValoriSalvati() Handles OggettoProprietàContratto350.ValoriSalvati
        SwValoriModificati_internal = False
        Me.ButtonApplica.Enabled = False
        Me.Text = My.Resources.Proprietà_del_contratto & " " & Me.OggettoProprietàContratto350.DescrizioneContratto
    End Sub

    ''' <summary>
    ''' Raised by the property control when a value is edited. It arms the discard prompts used on
    ''' close and on navigation, and enables Applica.
    ''' </summary>
    Private Sub OggettoProprietàContratto350_ValoriModificati() Handles OggettoProprietàContratto350.ValoriModificati
        SwValoriModificati_internal = True
        Me.ButtonApplica.Enabled = True
    End Sub

End Class
