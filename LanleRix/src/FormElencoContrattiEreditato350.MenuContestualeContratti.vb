' Serves the contract list's context menu. It saves, applies and deletes named column layouts kept
' in the current user's registry, and opens, locates, exports or mails the contract in the first
' selected row. It also exports or mails the list query, opens a new list window limited to the
' selected rows or merged with another window's rows, deletes selected contracts, and lets the
' user edit column visibility. Most handlers take the organisation and contract identifiers from
' the Tag of the grid's selected rows. Handlers that change layout, columns or data end by calling
' CaricaTabellaContrattiAsincrona to rebuild the grid. Mailing uses late-bound Outlook COM
' automation and is refused when the process has administrator rights.
Imports System.Data.SqlClient
Imports System.IO
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls
Imports LanleRix.Registry
Imports Microsoft.Win32

Partial Public Class FormElencoContrattiEreditato350
    Inherits FormElencoContrattiEreditatoGenerico

#Region "Variabili private form"

    ' Stringhe per gestione query SQL

#End Region

#Region "Eventi layout"

    ''' <summary>
    ''' Saves the current column visibility and order under a name. After the dialog returns OK, the
    ''' code uses nomesottoelencoselezionato as the layout name.
    ''' </summary>
    Private Sub MenuStripContrattiLayoutSalva_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripContrattiColonneLayoutSalva.Click
        Dim FormInserimentoNomeLayout_locale As New FormInserimentoNomeLayout
        Dim nomesottoelencoselezionato As String
        Dim rispostamsgbox As System.Windows.Forms.DialogResult

        nomesottoelencoselezionato = ""
        If FormInserimentoNomeLayout_locale.ShowDialogConDati(nomesottoelencoselezionato) = System.Windows.Forms.DialogResult.OK Then
            ' If a layout with this name already exists, the user must confirm the overwrite.
            ' Otherwise the answer is forced to Yes, so one branch below handles both cases.
            If TabellaContratti_internal.LayoutGiàPresente(nomesottoelencoselezionato) Then
                rispostamsgbox = MsgBox(My.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
            Else
                rispostamsgbox = System.Windows.Forms.DialogResult.Yes
            End If
            If rispostamsgbox = System.Windows.Forms.DialogResult.Yes Then
                ' Scrive le chiavi di registro con il layout
                TabellaContratti_internal.ScriviChiaveMostraColonne(nomesottoelencoselezionato)
                ' Visibility and order are both written under the same name, because applying a
                ' layout reads both back under that name.
                TabellaContratti_internal.ScriviChiaveOrdineColonne(nomesottoelencoselezionato)
                MsgBox(My.Resources.Il_layout_specificato_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause. It reads the layout name from sender.Text through late
    ''' binding, so it only works when attached to a menu item whose text is the layout name.
    ''' </summary>
    Private Sub MenuLayoutApplica_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim rispostamsgbox As System.Windows.Forms.DialogResult
        Dim nomesottomenuselezionato As String

        nomesottomenuselezionato = sender.text

        rispostamsgbox = MsgBox(My.Resources.Confermi_l_applicazione_di_questo_layout_come_predefinito, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)

        If rispostamsgbox = System.Windows.Forms.DialogResult.Yes Then
            ' Legge le chiavi di registro con il layout, anche per le colonne
            TabellaContratti_internal.LeggiChiaveMostraColonne(nomesottomenuselezionato)
            ' Both keys are loaded before the header is rebuilt and the grid is reloaded.
            ' Reloading first would show the old column set.
            TabellaContratti_internal.LeggiChiaveOrdineColonne(nomesottomenuselezionato)

            'inserisce sulle griglie le colonne che sono scritte nel registro per non
            'lasciare colonne "aliene" sulle griglie  di dati dell'elenco contratti
            AggiungiTestataTabellaContratti()

            ' Carica la griglia e la struttura
            CaricaTabellaContrattiAsincrona()

        End If
    End Sub

    ''' <summary>
    ''' Deletes a layout's whole registry branch. The layout name again comes from the Text of the
    ''' clicked menu item.
    ''' </summary>
    Public Sub MenuLayoutElimina_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim RegLayout As RegistryKey

        Dim rispostamsgbox As System.Windows.Forms.DialogResult

        Dim nomesottomenuselezionato As String

        Dim ErroreInEliminazione As Boolean
        nomesottomenuselezionato = sender.text
        ErroreInEliminazione = False
        rispostamsgbox = MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_layout, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        If rispostamsgbox = System.Windows.Forms.DialogResult.Yes Then
            ' Elimina tutto il ramo dal registro
            RegLayout = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaContratti\Layouts", True)
            If RegLayout IsNot Nothing Then
                Try
                    ' DeleteSubKeyTree removes the named subkey and all of its children, and
                    ' throws if the subkey does not exist. Any exception is reported, and the flag
                    ' then skips the success message and the submenu reload.
                    RegLayout.DeleteSubKeyTree(nomesottomenuselezionato)
                Catch ex As Exception
                    ErroreInEliminazione = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
            End If
            If Not ErroreInEliminazione Then
                MsgBox(My.Resources.Il_layout_è_stato_correttamente_eliminato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                ' Ricarica i sottomenù
                CaricaSottomenuLayouts()
            End If

        End If
    End Sub

#End Region

#Region "Eventi sub menù contratti"

    ''' <summary>
    ''' Works on the first selected row only. SelectedRows(0) throws if no row is selected, and the
    ''' row's Tag must hold a PuntatoreOggettoContratto.
    ''' </summary>
    Private Sub MenuStripContrattiProprietà_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripContrattiProprietà.Click
        Dim PuntatoreOggettoContratto_locale As PuntatoreOggettoContratto

        PuntatoreOggettoContratto_locale = GrigliaDatiVB.SelectedRows(0).Tag
        MostraOggettoContratto(PuntatoreOggettoContratto_locale.SIDOrganizzazione, PuntatoreOggettoContratto_locale.SIDContratto)
    End Sub

    ''' <summary>
    ''' Shows the edit form modally with a wait cursor on the main MDI window. The cursor is reset
    ''' only after ShowDialogConDati returns, which is when the dialog has closed.
    ''' </summary>
    Private Sub MostraOggettoContratto(ByVal SIDOrganizzazione As Guid, ByVal SIDContratto As Guid)
        Dim FormModificaContratto As FormModificaContratto350

        FinestraMDIMain_global.Cursor = Cursors.WaitCursor
        FormModificaContratto = New FormModificaContratto350
        FormModificaContratto.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, h, SIDOrganizzazione, SIDContratto, GrigliaDatiVB, PuntatoreStruttura_internal, Me)
        FinestraMDIMain_global.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Brings the structure panel into view and asks it to show the selected contract. It only
    ''' proceeds if one of the tree's root nodes has the same server and database as this list.
    ''' </summary>
    Private Sub MenuStripContrattiTrova_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripContrattiTrova.Click
        Dim NomeOrganizzazione As Guid
        Dim DescrizioneErrore As String
        Dim ConnessioneTrovata As Boolean
        Dim PuntatoreOggettoContratto_locale As PuntatoreOggettoContratto
        Dim ObjTreeNode As TreeNode
        Dim ex As Exception

        ConnessioneTrovata = False
        NomeOrganizzazione = GUID_NULLO
        DescrizioneErrore = ""
        PuntatoreOggettoContratto_locale = GrigliaDatiVB.SelectedRows(0).Tag

        Try
            ' Nodes(0) throws when the tree has no root nodes. The exception is caught and turned
            ' into Nothing, which the check after the panel is shown then reports as no
            ' connection.
            ObjTreeNode = PuntatoreStruttura_internal.Albero.Nodes(0)
        Catch ex
            ObjTreeNode = Nothing
        End Try

        If Not FinestraMDIMain_global.ToolStripButtonStruttura.Checked Then
            ' The panel is made visible and focused before the connection check, so it appears
            ' even when the search stops with an error.
            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If
        PuntatoreStruttura_internal.Focus()

        If ObjTreeNode Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If

        ' Compares each root node's Tag server and database names with this form's, ignoring case
        ' through ToUpper, through late binding. The loop does not stop at the first match; it
        ' only sets the flag.
        For Each ObjTreeNode In PuntatoreStruttura_internal.Albero.Nodes
            If ObjTreeNode.Tag.NomeServer.toupper = NomeServer_internal.ToUpper And ObjTreeNode.Tag.NomeDatabase.toupper = NomeDataBase_internal.ToUpper Then
                ConnessioneTrovata = True
            End If
        Next

        If ConnessioneTrovata Then
            MdiParent.Cursor = Cursors.WaitCursor
            ' LeggiPosizioneContratto returns a Boolean. On True, the NomeOrganizzazione value it
            ' produced (a Guid) is passed to MostraContratto. On False, DescrizioneErrore is shown
            ' as the error text.
            If ModuliComuni_internal.LeggiPosizioneContratto(NomeServer_internal, NomeDataBase_internal, h, PuntatoreOggettoContratto_locale.SIDOrganizzazione, PuntatoreOggettoContratto_locale.SIDContratto, _
                                   NomeOrganizzazione, DescrizioneErrore) Then
                PuntatoreStruttura_internal.MostraContratto(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoContratto_locale.SIDOrganizzazione, NomeOrganizzazione, PuntatoreOggettoContratto_locale.SIDContratto)
            Else
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            MdiParent.Cursor = Cursors.Default
        Else
            MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & My.Resources.e_al_database & " [" & NomeDataBase_internal & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Exports the first selected contract as XML through ModuliComuni_internal, using only the
    ''' organisation and contract identifiers from the row Tag.
    ''' </summary>
    Private Sub MenuStripContrattiSalvaOggetto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripContrattiEsportaOggettoSalva.Click
        Dim PuntatoreOggettoContratto_locale As PuntatoreOggettoContratto

        PuntatoreOggettoContratto_locale = GrigliaDatiVB.SelectedRows(0).Tag
        ModuliComuni_internal.SalvaOggettoContrattoXML(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoContratto_locale.SIDOrganizzazione, PuntatoreOggettoContratto_locale.SIDContratto)
    End Sub

    ''' <summary>
    ''' Builds an XML file for the first selected contract and attaches it to a new Outlook message.
    ''' The administrator check runs before any file is created.
    ''' </summary>
    Private Sub MenuStripContrattiInviaOggettoA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripContrattiEsportaOggettoInviaA.Click
        Dim PuntatoreOggettoContratto_locale As PuntatoreOggettoContratto
        Dim outlookapplication As Object
        Dim outlookmessage As Object
        Dim NomeFilePercorsoCompletoLocale As String
        Dim TestoContratto As String
        Dim versioneoutlook As Short

        NomeFilePercorsoCompletoLocale = ""
        TestoContratto = ""
        If ModuliComuni_internal.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If
        PuntatoreOggettoContratto_locale = GrigliaDatiVB.SelectedRows(0).Tag
        ' Crea il file temporaneo
        NomeFilePercorsoCompletoLocale = ModuliComuni_internal.SalvaOggettoContrattoXMLPerAllegatoMail(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoContratto_locale.SIDOrganizzazione, PuntatoreOggettoContratto_locale.SIDContratto, TestoContratto)
        Try
            ' Legge la versione di outlook
            outlookapplication = CreateObject("Outlook.application")
            versioneoutlook = Val(outlookapplication.GetNameSpace("MAPI").Application.Version)
            ' In the Outlook object model, CreateItem(0) creates a mail item and Attachments.Add
            ' with type 1 attaches the file by value. Display opens the message for the user
            ' instead of sending it.
            outlookmessage = outlookapplication.CreateItem(0)
            ' TestoContratto is the text passed to SalvaOggettoContrattoXMLPerAllegatoMail, and it
            ' ends up in the subject line.
            outlookmessage.Subject = My.Resources.Contratto & ": " & TestoContratto
            outlookmessage.Attachments.Add(NomeFilePercorsoCompletoLocale, 1)
            outlookmessage.Display
        Catch ex As Exception
            ' Any COM failure is reported with the system message appended. This covers Outlook
            ' being absent, the object failing to be created, or the attachment path being
            ' rejected.
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub


    ''' <summary>
    ''' Saves the query behind this list to XML. LeggiRigaTabellaContratti must run first, because
    ''' the From, Join and Where fields it fills are passed on here.
    ''' </summary>
    Private Sub MenuStripContrattiSalvaQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripContrattiEsportaQuerySalva.Click

        ' Valorizza le variabili private di form per creare la query
        LeggiRigaTabellaContratti(GrigliaDatiVB.SelectedRows(0).Index)

        ' The form's DISTINCT flag is passed as is, whereas the mail variant below always passes
        ' True. The window title is passed in two argument positions.
        ModuliComuni_internal.SalvaQueryXMLConDialog350(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_CONTRATTI, SwSelectWithDistinct_internal, StringaFromSQL_internal, StringaJoinSQL_internal, StringaWhereSQL_internal, "", "", "", "", "", "", "", "", "", False, False, GUID_NULLO, GUID_NULLO, TitoloFinestra_internal, TitoloFinestra_internal)

    End Sub

    ''' <summary>
    ''' Mails the list query as an attachment, following the same steps as the contract mail. The
    ''' administrator check comes first, then the fields are filled, then the file is created and
    ''' attached.
    ''' </summary>
    Private Sub MenuStripContrattiInviaQueryA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripContrattiEsportaQueryInviaA.Click
        Dim outlookapplication As Object
        Dim outlookmessage As Object
        Dim NomeFilePercorsoCompletoLocale As String
        Dim versioneoutlook As Short

        NomeFilePercorsoCompletoLocale = ""

        If ModuliComuni_internal.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        ' Valorizza le variabili private di form per creare la query
        LeggiRigaTabellaContratti(GrigliaDatiVB.SelectedRows(0).Index)

        ' Crea il file temporaneo
        NomeFilePercorsoCompletoLocale = ModuliComuni_internal.SalvaQueryXMLPerAllegatoMail350(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_CONTRATTI, True, StringaFromSQL_internal, StringaJoinSQL_internal, StringaWhereSQL_internal, "", "", "", "", "", "", "", "", "", False, False, GUID_NULLO, GUID_NULLO, TitoloFinestra_internal, TitoloFinestra_internal)

        Try
            outlookapplication = CreateObject("Outlook.application")
            versioneoutlook = Val(outlookapplication.GetNameSpace("MAPI").Application.Version)
            outlookmessage = outlookapplication.CreateItem(0)
            ' The subject uses the window title rather than any contract text, since the
            ' attachment describes the whole list query.
            outlookmessage.Subject = My.Resources.Invio_query & ": " & TitoloFinestra_internal
            outlookmessage.Attachments.Add(NomeFilePercorsoCompletoLocale, 1)
            outlookmessage.Display
        Catch ex As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a new list window that shows only the selected contracts, using this form's From and
    ''' Join clauses with a new Where clause. The filters of the current window therefore do not
    ''' carry over.
    ''' </summary>
    Private Sub MenuStripContrattiEstrai_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripContrattiEstrai.Click
        Dim StringaWhereSQL_locale As String
        Dim FormEstrazioneExcel_locale As FormElencoContrattiEreditato350
        Dim PuntatoreOggettoContratto_locale As PuntatoreOggettoContratto
        Dim ContatoreRighe As Integer
        Dim NumeroRigheTotali As Integer

        StringaWhereSQL_locale = ""
        ' Crea nuova finestra di form solo in questo caso, in modo da eliminare gli eventuali filtri
        FormEstrazioneExcel_locale = New FormElencoContrattiEreditato350
        FormEstrazioneExcel_locale.MdiParent = FinestraMDIMain_global

        NumeroRigheTotali = GrigliaDatiVB.SelectedRows.Count

        If NumeroRigheTotali = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If

        If NumeroRigheTotali = 1 Then
            PuntatoreOggettoContratto_locale = GrigliaDatiVB.SelectedRows(0).Tag
            ' Each contract becomes one bracketed pair of conditions with the identifiers quoted
            ' as strings. For example, one selected row gives " where (SIDOrganizzazione = 'A' and
            ' SIDContratto = 'B')".
            StringaWhereSQL_locale = " where (Contratti.SIDOrganizzazione = '" & PuntatoreOggettoContratto_locale.SIDOrganizzazione.ToString() & "'"
            StringaWhereSQL_locale = StringaWhereSQL_locale & "         and Contratti.SIDContratto = '" & PuntatoreOggettoContratto_locale.SIDContratto.ToString() & "')"
        Else
            PuntatoreOggettoContratto_locale = GrigliaDatiVB.SelectedRows(0).Tag
            ' The first row opens the Where clause and each later row appends an " or (...)"
            ' group. For example, three rows give " where (..) or (..) or (..)".
            For ContatoreRighe = 0 To GrigliaDatiVB.SelectedRows.Count - 1
                PuntatoreOggettoContratto_locale = GrigliaDatiVB.SelectedRows(ContatoreRighe).Tag
                If ContatoreRighe = 0 Then
                    StringaWhereSQL_locale = " where (Contratti.SIDOrganizzazione = '" & PuntatoreOggettoContratto_locale.SIDOrganizzazione.ToString() & "'"
                    StringaWhereSQL_locale = StringaWhereSQL_locale & "         and Contratti.SIDContratto = '" & PuntatoreOggettoContratto_locale.SIDContratto.ToString() & "')"
                Else
                    StringaWhereSQL_locale = StringaWhereSQL_locale & " or (Contratti.SIDOrganizzazione = '" & PuntatoreOggettoContratto_locale.SIDOrganizzazione.ToString() & "'"
                    StringaWhereSQL_locale = StringaWhereSQL_locale & "      and Contratti.SIDContratto = '" & PuntatoreOggettoContratto_locale.SIDContratto.ToString() & "')"
                End If
            Next
        End If

        With FormEstrazioneExcel_locale
            ' ShowNoDialogConDati opens the window without blocking and returns a Boolean. Only on
            ' True does the code run DoEvents, so pending window messages are handled, then start
            ' the asynchronous load and focus the new window.
            If .ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ChiaviRegistro_public.ConnectionTimeOut, False, StringaFromSQL_internal, StringaJoinSQL_internal, StringaWhereSQL_locale, ProgressBarCaricamentoDati_internal, My.Resources.Elenco_contratti & " (" & My.Resources.Selezione.ToLower & ")", PuntatoreStruttura_internal, False) Then
                Application.DoEvents()
                ' Carica la griglia e la struttura
                FormEstrazioneExcel_locale.CaricaTabellaContrattiAsincrona()
                FormEstrazioneExcel_locale.Focus()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Merges this window's contracts with those of another open list into a new window. All rows
    ''' of this grid are used, not only the selected ones. The other window is found by comparing
    ''' its Handle with the sender's Tag.
    ''' </summary>
    Private Sub MenuUnisciCon_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim StringaWhereSQL_locale As String
        Dim FormEstrazioneExcel_locale As FormElencoContrattiEreditato350
        Dim PuntatoreOggettoContratto_locale As PuntatoreOggettoContratto
        Dim ContatoreRighe As Integer
        Dim RiferimentoFormEsistente As FormMDIChildGenerico

        StringaWhereSQL_locale = ""

        ' Crea nuova finestra di form solo in questo caso, in modo da eliminare gli eventuali filtri
        FormEstrazioneExcel_locale = New FormElencoContrattiEreditato350
        FormEstrazioneExcel_locale.MdiParent = FinestraMDIMain_global
        ' Builds the Where clause from every row in this grid, with the same " where (..) or (..)"
        ' pattern as the extraction handler.
        For ContatoreRighe = 0 To GrigliaDatiVB.Rows.Count - 1
            PuntatoreOggettoContratto_locale = GrigliaDatiVB.Rows(ContatoreRighe).Tag
            If ContatoreRighe = 0 Then
                StringaWhereSQL_locale = " where (Contratti.SIDOrganizzazione = '" & PuntatoreOggettoContratto_locale.SIDOrganizzazione.ToString() & "'"
                StringaWhereSQL_locale = StringaWhereSQL_locale & "         and Contratti.SIDContratto = '" & PuntatoreOggettoContratto_locale.SIDContratto.ToString() & "')"
            Else
                StringaWhereSQL_locale = StringaWhereSQL_locale & " or (Contratti.SIDOrganizzazione = '" & PuntatoreOggettoContratto_locale.SIDOrganizzazione.ToString() & "'"
                StringaWhereSQL_locale = StringaWhereSQL_locale & "       and Contratti.SIDContratto = '" & PuntatoreOggettoContratto_locale.SIDContratto.ToString() & "')"
            End If
        Next

        ' Scorre i form esistenti alla ricerca di quel che serve
        For Each RiferimentoFormEsistente In FinestraMDIMain_global.MdiChildren
            ' Each MDI child is taken as FormMDIChildGenerico by the loop variable's type. The
            ' other window's rows are appended only when its Handle matches the value stored in
            ' sender.Tag.
            If RiferimentoFormEsistente.Handle = sender.tag Then
                For ContatoreRighe = 0 To RiferimentoFormEsistente.GrigliaDatiVB.Rows.Count - 1
                    PuntatoreOggettoContratto_locale = RiferimentoFormEsistente.GrigliaDatiVB.Rows(ContatoreRighe).Tag
                    ' Every row of the matched window adds an " or (...)" group after this grid's
                    ' groups. Contracts present in both grids therefore appear twice in the
                    ' condition.
                    StringaWhereSQL_locale = StringaWhereSQL_locale & " or (Contratti.SIDOrganizzazione = '" & PuntatoreOggettoContratto_locale.SIDOrganizzazione.ToString() & "'"
                    StringaWhereSQL_locale = StringaWhereSQL_locale & "       and Contratti.SIDContratto = '" & PuntatoreOggettoContratto_locale.SIDContratto.ToString() & "')"
                Next
            End If
        Next

        With FormEstrazioneExcel_locale
            ' Opens the merged window the same way as the extraction handler, differing only in
            ' the title suffix.
            If .ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ChiaviRegistro_public.ConnectionTimeOut, False, StringaFromSQL_internal, StringaJoinSQL_internal, StringaWhereSQL_locale, ProgressBarCaricamentoDati_internal, My.Resources.Elenco_contratti & " (" & My.Resources.Unione.ToLower & ")", PuntatoreStruttura_internal, False) Then
                Application.DoEvents()
                ' Carica la griglia e la struttura
                FormEstrazioneExcel_locale.CaricaTabellaContrattiAsincrona()
                FormEstrazioneExcel_locale.Focus()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reloads the grid with the form's current query, with no confirmation.
    ''' </summary>
    Private Sub MenuStripContrattiAggiorna_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripContrattiAggiorna.Click
        CaricaTabellaContrattiAsincrona()
    End Sub

    ''' <summary>
    ''' Deletes the selected contracts after one confirmation, whose wording depends on whether one
    ''' or several rows are selected.
    ''' </summary>
    Private Sub MenuStripContrattiElimina_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripContrattiElimina.Click
        Dim rispostamsgbox As System.Windows.Forms.DialogResult
        Dim FormElaborazioneMultiplaContratti_locale As New FormContrattiElaborazioneMultiplaLog350
        Dim PuntatoreOggettoContratto_locale As PuntatoreOggettoContratto
        Dim ContatoreRighe As Integer
        Dim NumeroRigheSelezionate As Integer
        Dim ElencoChiaviContratti As SortedList(Of String, PuntatoreOggettoContratto)

        ' The keys are contract identifiers as strings. SortedList.Add throws if two selected rows
        ' carry the same SIDContratto.
        ElencoChiaviContratti = New SortedList(Of String, LanleRix.StoredProcedures.PuntatoreOggettoContratto)

        NumeroRigheSelezionate = GrigliaDatiVB.SelectedRows.Count

        ElencoChiaviContratti.Clear()
        ' The list is filled before the zero-row check. With no selection the loop body never runs
        ' and the check below exits.
        For ContatoreRighe = 0 To NumeroRigheSelezionate - 1
            PuntatoreOggettoContratto_locale = GrigliaDatiVB.SelectedRows(ContatoreRighe).Tag
            ElencoChiaviContratti.Add(PuntatoreOggettoContratto_locale.SIDContratto.ToString, PuntatoreOggettoContratto_locale)
        Next

        If NumeroRigheSelezionate = 0 Then
            MsgBox(My.Resources.Nessun_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        ElseIf NumeroRigheSelezionate = 1 Then
            rispostamsgbox = MsgBox(My.Resources.Il_contratto_selezionato_sarà_eliminato & ". " & My.Resources.L_eliminazione_di_un_contratto_è_un_azione_irreversibile & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        Else
            rispostamsgbox = MsgBox(My.Resources.Tutti_i_contratti_selezionati_saranno_eliminati & ". " & My.Resources.L_eliminazione_di_un_contratto_è_un_azione_irreversibile & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        End If

        If rispostamsgbox = System.Windows.Forms.DialogResult.Yes Then
            With FormElaborazioneMultiplaContratti_locale
                ' The collected list is handed to the multi-contract processing form in
                ' deletion-log mode. The grid is reloaded after that dialog returns, whatever its
                ' result.
                .ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, h, TipoLogElaborazioneMultiplaContratti.LOG_ELIMINAZIONE, ElencoChiaviContratti)

                ' Carica la griglia e la struttura
                Me.CaricaTabellaContrattiAsincrona()
            End With
        End If
    End Sub

#End Region

#Region "Eventi colonne"

    ''' <summary>
    ''' Lets the user change column visibility in a dialog that receives the grid itself. The dialog
    ''' returns a Boolean, and only True copies the result and reloads.
    ''' </summary>
    Private Sub MenuStripContrattiColonneGestisci_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripContrattiColonneGestisci.Click
        Dim swmostracolonna As Boolean
        Dim FormElencoGestioneColonne_locale As New FormElencoGestioneColonne
        Dim ContatoreColonne As Integer

        swmostracolonna = FormElencoGestioneColonne_locale.ShowDialogConDati(ConfigurazioneLanleRix_internal, TipoQuerySQL_internal, GrigliaDatiVB)
        If swmostracolonna Then
            'imposta la visibilita delle colonne in funzione del valore letto nella tabella temporanea
            For ContatoreColonne = 0 To GrigliaDatiVB.Columns.Count - 1
                ' Each grid column's Visible state is copied to the column of
                ' TabellaContratti_internal with the same Name. This requires every grid column
                ' name to be known to ColonnaPerNome.
                TabellaContratti_internal.ColonnaPerNome(GrigliaDatiVB.Columns(ContatoreColonne).Name).SwMostraColonna = GrigliaDatiVB.Columns(ContatoreColonne).Visible
            Next
            ' Scrive le chiavi di registro con le colonne visibili
            TabellaContratti_internal.ScriviChiaveMostraColonne("")
            ' Carica la griglia e la struttura
            CaricaTabellaContrattiAsincrona()
        End If

    End Sub

#End Region

End Class
