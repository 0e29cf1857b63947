' Loads and displays the state of the current call, edits its fields, and handles the actions that
' change its hardware object, location, documents, accessory services and printing.
' CaricaDatiStatoChiamata reads the assignment, suspension and closure dates for the key
' SIDOrganizzazione, AnnoRiferimento and NumeroChiamata, falling back through several sources when
' a query throws. It then turns those dates into the status text and colour of LabelStatoChiamata2
' and hands them to CambiaScadenzeChiamata. Field handlers copy each edited value into its member
' and call ModificaValori, but only while FinestraInCaricamento is False. Actions that change the
' object or its location refresh the map with CaricaMappa and raise ValoriGiàModificati once they
' succeed.
Imports LanleRix.Registry
Imports LanleRix
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports System.Xml.Linq
Imports LanleRix.ModuliStampa
Imports LanleRix.Metadata
Imports LanleRix.ImageControls
Imports System.ServiceProcess

Partial Public Class ModificaChiamata302
    Inherits System.Windows.Forms.UserControl

#Region " Procedure e Funzioni "

#Region " Stato della chiamata "

    ''' <summary>
    ''' Gets its result in three phases: read the first row of dates for the current call, map those
    ''' dates to a status label, then pass them to CambiaScadenzeChiamata. If the connection cannot
    ''' be opened, the whole body is skipped, so neither the label nor the deadlines are touched.
    ''' </summary>
    Public Sub CaricaDatiStatoChiamata()

        Dim ConnessioneDB As SqlConnection
        Dim ObjCmd As SqlCommand
        Dim ObjDRd As SqlDataReader
        Dim ErroreSuLettura As Boolean
        Dim StringaSelect As String = ""
        Dim StringaSelectVWNonAssegnateEAssegnateAMe As String = ""
        Dim StringaSelectVWAssegnateAMe As String = ""
        Dim StringaSelectVWChiuse As String = ""
        Dim SwEsisteStatoCreata As Boolean = False
        Dim SwCercaStoricoCreataEAssegnataAMe As Boolean = False

        ' The connection is built from the server and database names held by the control and is
        ' used for every query below.
        ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            ConnessioneDB.Open()
        Catch Ecc As Exception
            ' This flag gates everything that follows, and it is reused below as the "last query
            ' threw" marker for each fallback step.
            ErroreSuLettura = True
            Dim Errore As String = Ecc.Message
        End Try

        If Not ErroreSuLettura Then
            ' The filter is built by concatenation: the organisation SID is quoted as GUID text,
            ' while year and number stay bare numbers. For example, year 2019 and number 15 give
            ' "and AnnoRiferimento = 2019 and NumeroChiamata = 15".
            StringaSelect = "Select DataAssegnazione, DataSospensione, DataChiusura, SIDSospensione"
            StringaSelect = StringaSelect & " from StoricoChiamate"
            StringaSelect = StringaSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
            StringaSelect = StringaSelect & "   and AnnoRiferimento = " & AnnoRiferimento
            StringaSelect = StringaSelect & "   and NumeroChiamata = " & NumeroChiamata

            ' The three view queries select the same four columns with the same filter, so the
            ' reading code below works unchanged whichever source succeeded.
            StringaSelectVWNonAssegnateEAssegnateAMe = "Select DataAssegnazione, DataSospensione, DataChiusura, SIDSospensione"
            StringaSelectVWNonAssegnateEAssegnateAMe = StringaSelectVWNonAssegnateEAssegnateAMe & " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
            StringaSelectVWNonAssegnateEAssegnateAMe = StringaSelectVWNonAssegnateEAssegnateAMe & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
            StringaSelectVWNonAssegnateEAssegnateAMe = StringaSelectVWNonAssegnateEAssegnateAMe & "   and AnnoRiferimento = " & AnnoRiferimento
            StringaSelectVWNonAssegnateEAssegnateAMe = StringaSelectVWNonAssegnateEAssegnateAMe & "   and NumeroChiamata = " & NumeroChiamata

            StringaSelectVWAssegnateAMe = "Select DataAssegnazione, DataSospensione, DataChiusura, SIDSospensione"
            StringaSelectVWAssegnateAMe = StringaSelectVWAssegnateAMe & " from VWStoricoChiamateAssegnateAMe"
            StringaSelectVWAssegnateAMe = StringaSelectVWAssegnateAMe & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
            StringaSelectVWAssegnateAMe = StringaSelectVWAssegnateAMe & "   and AnnoRiferimento = " & AnnoRiferimento
            StringaSelectVWAssegnateAMe = StringaSelectVWAssegnateAMe & "   and NumeroChiamata = " & NumeroChiamata

            StringaSelectVWChiuse = "Select DataAssegnazione, DataSospensione, DataChiusura, SIDSospensione"
            StringaSelectVWChiuse = StringaSelectVWChiuse & " from VWStoricoChiamateChiuse"
            StringaSelectVWChiuse = StringaSelectVWChiuse & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
            StringaSelectVWChiuse = StringaSelectVWChiuse & "   and AnnoRiferimento = " & AnnoRiferimento
            StringaSelectVWChiuse = StringaSelectVWChiuse & "   and NumeroChiamata = " & NumeroChiamata

            ObjCmd = New SqlCommand(StringaSelect, ConnessioneDB)

            Try
                ' Falling back to the views is triggered only by an exception from ExecuteReader.
                ' A query that runs but returns no rows keeps its reader and is handled by the
                ' HasRows test further down.
                ObjDRd = ObjCmd.ExecuteReader

            Catch Ecc As Exception
                ErroreSuLettura = True
                Dim Errore As String = Ecc.Message
            End Try


            If ErroreSuLettura Then

                'Prova le altre 3 query, ipotizzando che la chiamata sia in uno dei loro specifici stati
                ErroreSuLettura = False


                ' First fallback: the view of calls that are not assigned or are assigned to the
                ' current user.
                ObjCmd = New SqlCommand(StringaSelectVWNonAssegnateEAssegnateAMe, ConnessioneDB)

                Try
                    ObjDRd = ObjCmd.ExecuteReader

                Catch Ecc As Exception
                    ErroreSuLettura = True
                    Dim Errore As String = Ecc.Message
                End Try


                If ErroreSuLettura Then
                    ErroreSuLettura = False

                    ' Second fallback: the view of calls assigned to the current user.
                    ObjCmd = New SqlCommand(StringaSelectVWAssegnateAMe, ConnessioneDB)

                    Try
                        ObjDRd = ObjCmd.ExecuteReader

                    Catch Ecc As Exception
                        ErroreSuLettura = True
                        Dim Errore As String = Ecc.Message
                    End Try


                    If ErroreSuLettura Then
                        ErroreSuLettura = False

                        ' This flag is set only when the closed-calls view is reached as the last
                        ' fallback, so an empty result here does not cause that same view to be
                        ' queried a second time below.
                        SwEsisteStatoCreata = True
                        ObjCmd = New SqlCommand(StringaSelectVWChiuse, ConnessioneDB)

                        Try
                            ObjDRd = ObjCmd.ExecuteReader

                        Catch Ecc As Exception
                            ErroreSuLettura = True
                            Dim Errore As String = Ecc.Message
                        End Try
                    End If

                End If

            End If

            ' If all four sources threw, no reader is used and the date members keep whatever
            ' values they held before this call. The status below is still computed from those
            ' values.
            If Not ErroreSuLettura Then
                With ObjDRd

                    If .HasRows Then

                        ' Only the first row is read, and any further rows are ignored.
                        .Read()

                        Try
                            ' GetDateTime throws on a database NULL, so each catch maps a missing
                            ' date to DATA_DUMMY. DATA_DUMMY is the marker that the status logic
                            ' below treats as "not set".
                            DataAssegnazione = .GetDateTime(0)
                        Catch
                            DataAssegnazione = DATA_DUMMY
                        End Try

                        Try
                            DataSospensione = .GetDateTime(1)
                        Catch
                            DataSospensione = DATA_DUMMY
                        End Try

                        Try
                            DataChiusura = .GetDateTime(2)
                        Catch
                            DataChiusura = DATA_DUMMY
                        End Try

                        Try
                            ' A NULL suspension SID is mapped to GUID_NULLO in the same way.
                            SIDSospensione = .GetGuid(3)
                        Catch
                            SIDSospensione = GUID_NULLO
                        End Try

                    Else
                        ' Reached when the table or the first two views returned no rows. In that
                        ' case the closed-calls view is tried next, unless it was already the
                        ' source used.
                        If SwEsisteStatoCreata = False Then
                            SwCercaStoricoCreataEAssegnataAMe = True
                        End If
                    End If

                    ' The reader must be closed before another command runs on the same
                    ' connection, because a SqlConnection allows only one open reader by default.
                    .Close()

                End With

                If SwCercaStoricoCreataEAssegnataAMe Then

                    ErroreSuLettura = False
                    ' A fresh command on the same connection queries the closed-calls view.
                    ' ErroreSuLettura is reset first so that only this query decides whether its
                    ' reader is used.
                    ObjCmd = New SqlCommand(StringaSelectVWChiuse, ConnessioneDB)

                    Try
                        ObjDRd = ObjCmd.ExecuteReader

                    Catch Ecc As Exception
                        ErroreSuLettura = True
                        Dim Errore As String = Ecc.Message
                    End Try


                    If Not ErroreSuLettura Then
                        With ObjDRd

                            ' If this view is also empty, the dates keep their previous member
                            ' values.
                            If .HasRows Then

                                .Read()

                                Try
                                    ' Only the three dates are refreshed on this path.
                                    ' SIDSospensione is not read here, so it keeps its earlier
                                    ' value.
                                    DataAssegnazione = .GetDateTime(0)
                                Catch
                                    DataAssegnazione = DATA_DUMMY
                                End Try

                                Try
                                    DataSospensione = .GetDateTime(1)
                                Catch
                                    DataSospensione = DATA_DUMMY
                                End Try

                                Try
                                    DataChiusura = .GetDateTime(2)
                                Catch
                                    DataChiusura = DATA_DUMMY
                                End Try

                            End If

                            .Close()

                        End With
                    End If

                End If

            End If


            'Determinazione della stringa di stato della chiamata
            If DataChiusura = DATA_DUMMY Then
                ' Not closed: a set assignment date gives Assegnata in regular red, otherwise
                ' Aperta in bold red. For example, assignment set with suspension and closure at
                ' DATA_DUMMY gives "Assegnata" in red.
                If DataAssegnazione <> DATA_DUMMY Then
                    StringaStatoChiamata = My.Resources.Assegnata
                    LabelStatoChiamata2.ForeColor = Color.Red
                    ' A new Font is built from the label's current font with only the style
                    ' replaced, so the family and size stay the same.
                    LabelStatoChiamata2.Font = New Font(LabelStatoChiamata2.Font, FontStyle.Regular)
                Else
                    StringaStatoChiamata = My.Resources.Aperta
                    LabelStatoChiamata2.ForeColor = Color.Red
                    LabelStatoChiamata2.Font = New Font(LabelStatoChiamata2.Font, FontStyle.Bold)
                End If

                If DataSospensione <> DATA_DUMMY Then
                    ' A suspension overrides the colour to blue and appends to the text built
                    ' above. For example, assigned and suspended gives "Assegnata/Sospesa" in blue
                    ' regular, and open and suspended gives "Aperta/Sospesa" in blue with the bold
                    ' dropped.
                    StringaStatoChiamata = StringaStatoChiamata & "/" & My.Resources.Sospesa
                    LabelStatoChiamata2.ForeColor = Color.Blue
                    LabelStatoChiamata2.Font = New Font(LabelStatoChiamata2.Font, FontStyle.Regular)
                End If
            Else
                If DataSospensione <> DATA_DUMMY Then
                    StringaStatoChiamata = My.Resources.Sospesa & "/" & My.Resources.Chiusa  'Se è chiusa, pure metà sospesa, allora lo stato verrà visualizzato come <Sospesa/Chiusa>.
                    LabelStatoChiamata2.ForeColor = Color.Black
                    LabelStatoChiamata2.Font = New Font(LabelStatoChiamata2.Font, FontStyle.Regular)
                Else
                    ' Closed calls are always shown in black regular, whether or not they were
                    ' assigned.
                    StringaStatoChiamata = My.Resources.Chiusa
                    LabelStatoChiamata2.ForeColor = Color.Black
                    LabelStatoChiamata2.Font = New Font(LabelStatoChiamata2.Font, FontStyle.Regular)
                End If
            End If

            LabelStatoChiamata2.Text = StringaStatoChiamata

            ' Runs after the status is set, using the dates just loaded (or the retained ones),
            ' together with the call's contract, priority, coverage and hardware SIDs.
            CambiaScadenzeChiamata(DataApertura, DataAssegnazione, DataSospensione, DataChiusura, SIDOrganizzazione, SIDContratto, SIDPriorità, SIDCopertura, SIDHardware_internal, SIDSospensione)

            ' The connection is closed only on the path where it was opened.
            ConnessioneDB.Close()

        End If

    End Sub

#End Region

    ''' <summary>
    ''' FinestraInCaricamento stops programmatic filling of the controls from counting as a user
    ''' edit. Otherwise the trimmed text is stored in its member and ModificaValori is told that a
    ''' value changed. The other field handlers below follow the same pattern.
    ''' </summary>
    Private Sub TextBoxNoteGuasto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteGuasto.TextChanged

        If FinestraInCaricamento Then
            Exit Sub
        End If

        NoteGuasto = Trim(TextBoxNoteGuasto.Text)

        ModificaValori()

    End Sub

    Private Sub ImageComboTipiGuasto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiGuasto.SelectedIndexChanged

        If FinestraInCaricamento Then
            Exit Sub
        End If

        ' The Tag of the selected item holds the SID of the chosen fault type, and it is stored
        ' as-is.
        SIDGuasto = ImageComboTipiGuasto.SelectedItem.Tag

        ModificaValori()

    End Sub

    Private Sub TextBoxNomeContatto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNomeContatto.TextChanged

        If FinestraInCaricamento Then
            Exit Sub
        End If

        ' Trimming here means leading or trailing spaces alone are not stored in the contact name.
        NomeContatto = Trim(TextBoxNomeContatto.Text)

        ModificaValori()

    End Sub

    Private Sub TextBoxTelefonoContatto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoContatto.TextChanged

        If FinestraInCaricamento Then
            Exit Sub
        End If

        TelefonoContatto = Trim(TextBoxTelefonoContatto.Text)

        ModificaValori()

    End Sub

    Private Sub ImageComboTipiGuasto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiGuasto.Load

    End Sub

    ''' <summary>
    ''' The hardware sheet opens on the call's object at its current location. Only a True result is
    ''' treated as a change, triggering the event and a map reload.
    ''' </summary>
    Private Sub ButtonProprietàOggetto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonProprietàOggetto.Click

        Dim ObjSch As New FormSchedaHardware302

        If ObjSch.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware_internal) Then
            RaiseEvent ValoriGiàModificati()

            CaricaMappa()
        End If

    End Sub

    Private Sub ButtonModificaHardware_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonModificaHardware.Click

        Dim ObjSelOgg As New FormSelezionaOggettoInChiamata250
        Dim AlberoTian As New TreeNode
        Dim RispostaSostituzione As DialogResult
        Dim NumeroChiamateApertePerOggetto As Integer
        Dim AppoggioSID As Guid
        ' The selector returns GUID_NULLO when no object is chosen, and in that case nothing
        ' happens.
        AppoggioSID = ObjSelOgg.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, TipoRicerca.CERCA_HARDWARE)

        If AppoggioSID <> GUID_NULLO Then
            ' Choosing the object already on the call is rejected before any count or update is
            ' done.
            If AppoggioSID = SIDHardware_internal Then
                MsgBox(My.Resources.L_oggetto_selezionato_è_lo_stesso_oggetto_già_assegnato_alla_chiamata, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Exit Sub
            End If

            ' The number of open calls on the chosen object decides whether the user is asked
            ' before the replacement.
            NumeroChiamateApertePerOggetto = LogiXSP_internal.ContaChiamateGiàApertePerOggetto(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, AppoggioSID)

            Select Case NumeroChiamateApertePerOggetto
                ' A count of -1 blocks the replacement without a message, while 0 proceeds without
                ' asking.
                Case -1
                    RispostaSostituzione = DialogResult.No
                Case 0
                    RispostaSostituzione = DialogResult.Yes
                Case Is > 0
                    ' With 1 open call a singular message is shown. Otherwise the count is
                    ' inserted into the text; for example, 3 gives the prefix, " 3 ", then the
                    ' rest of the question.
                    If NumeroChiamateApertePerOggetto = 1 Then
                        RispostaSostituzione = MsgBox(My.Resources.L_oggetto_selezionato_ha_già_una_chiamata_aperta_Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    Else
                        RispostaSostituzione = MsgBox(My.Resources.L_oggetto_selezionato_ha_già & " " & NumeroChiamateApertePerOggetto & " " & My.Resources.chiamate_aperte_Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    End If

            End Select

            If RispostaSostituzione = DialogResult.Yes Then
                ' The call is saved with the new hardware SID and the current member values for
                ' contact, fault, contract, coverage, priority, support group and the three flags.
                LogiXSP_internal.SPChiamataCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, TipoOggettoChiamata.OGGETTO_HARDWARE, AppoggioSID, GUID_NULLO, NomeContatto, TelefonoContatto, EMailContatto, "", "", SIDGuasto, GUID_NULLO, GUID_NULLO, NoteGuasto, SIDContratto, SIDCopertura, SIDPriorità, GUID_NULLO, GUID_NULLO, SIDGruppoSupporto, GUID_NULLO, "", DATA_DUMMY, 0D, SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, Nothing, Nothing)

                If Not LogiXSP_internal.ErroreProcedura Then
                    MsgBox(My.Resources.L_oggetto_della_chiamata_è_stato_sostituito_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)

                    ' The new SID is adopted only after the procedure reports no error. On failure
                    ' the old object stays and the procedure's error text is shown.
                    SIDHardware_internal = AppoggioSID

                    CaricaMappa()

                    RaiseEvent ValoriGiàModificati()
                Else
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            End If
        End If

    End Sub

    Private Sub ImageComboTipiFlag1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag1.SelectedIndexChanged

        If FinestraInCaricamento Then
            Exit Sub
        End If

        SIDFlag1 = ImageComboTipiFlag1.SelectedItem.Tag

        ModificaValori()

    End Sub

    Private Sub TextBoxNoteFlag1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag1.TextChanged

        If FinestraInCaricamento Then
            Exit Sub
        End If

        NoteFlag1 = Trim(TextBoxNoteFlag1.Text)

        ModificaValori()

    End Sub

    Private Sub ImageComboTipiFlag2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag2.SelectedIndexChanged

        If FinestraInCaricamento Then
            Exit Sub
        End If

        SIDFlag2 = ImageComboTipiFlag2.SelectedItem.Tag

        ModificaValori()

    End Sub

    Private Sub TextBoxNoteFlag2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag2.TextChanged

        If FinestraInCaricamento Then
            Exit Sub
        End If

        NoteFlag2 = Trim(TextBoxNoteFlag2.Text)

        ModificaValori()

    End Sub

    Private Sub ImageComboTipiFlag3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag3.SelectedIndexChanged

        If FinestraInCaricamento Then
            Exit Sub
        End If

        SIDFlag3 = ImageComboTipiFlag3.SelectedItem.Tag

        ModificaValori()

    End Sub

    Private Sub TextBoxNoteFlag3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag3.TextChanged

        If FinestraInCaricamento Then
            Exit Sub
        End If

        NoteFlag3 = Trim(TextBoxNoteFlag3.Text)

        ModificaValori()

    End Sub

    Private Sub TextBoxEMailContatto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxEMailContatto.TextChanged

        If FinestraInCaricamento Then
            Exit Sub
        End If

        EMailContatto = Trim(TextBoxEMailContatto.Text)

        ModificaValori()

    End Sub

    Private Sub ButtonInviaEMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInviaEMail.Click

        If Trim(TextBoxEMailContatto.Text) <> "" Then
            ' The trimmed address is opened as a mailto link through the shell. Nothing is
            ' launched if the field is blank.
            System.Diagnostics.Process.Start("mailto:" & Trim(TextBoxEMailContatto.Text))
        End If

    End Sub

    Private Sub ButtonAggiungiDocumentoAChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiungiDocumentoAChiamata.Click

        ' The document is linked to the call through its organisation, year and number keys, with
        ' GUID_NULLO in the second SID position.
        ElencoDocumentiChiamata.AggiungiDocumentoAChiamata(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, GUID_NULLO, AnnoRiferimento, NumeroChiamata)

    End Sub

    Private Sub ButtonEliminaDocumentoDaChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEliminaDocumentoDaChiamata.Click

        ElencoDocumentiChiamata.EliminaDocumentoSelezionatoDaChiamata()

    End Sub

#Region " 26/11/2019 "

    ''' <summary>
    ''' Lets the user pick a hardware-ticket print module and opens the print preview for this call.
    ''' CodModSta, as it stands after the chooser returns, is the value passed on to the preview.
    ''' </summary>
    Public Sub StampaChiamata()

        Dim FinestraChi As New FormSceltaModuloStampa250
        Dim CodModSta As String = ""
        Dim RevSta As Integer = 0
        Dim PagSta As Integer = 0

        SIDModuloStampaChiamateSelezionato = FinestraChi.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE, CodModSta, RevSta, PagSta)

        ' The selected module SID and GUID_NULLO are compared as strings. Only a module other than
        ' GUID_NULLO continues.
        If SIDModuloStampaChiamateSelezionato.ToString() <> GUID_NULLO.ToString() Then

            If RecuperaDatiModuloStampa() Then

                ' The preview opens only for a module that has pages. A module with zero pages
                ' shows a warning instead.
                If NumeroPagineNelModulo_internal > 0 Then

                    Dim objANT As New FormAnteprimaDiStampa

                    ' This flag is raised before every preview opened from here.
                    SwPrimaEsecuzioneStampa_internal = True

                    objANT.ShowDialogConDatiPerModuloChiamata(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, GUID_NULLO, SIDModuloStampaChiamateSelezionato, CodModSta, SIDOrganizzazione, GUID_NULLO, AnnoRiferimento, NumeroChiamata, TipoOggettoChiamata.OGGETTO_HARDWARE)
                Else
                    MsgBox(My.Resources.Impossibile_visualizzare_l_anteprima_Il_modulo_selezionato_non_ha_pagine_associate, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                End If
            End If
        End If


    End Sub

#End Region

    Private Sub GridServiziAccessori_MouseDown(sender As Object, e As MouseEventArgs) Handles GridServiziAccessori.MouseDown
        ' The hit test finds the cell under the mouse. Clicks on headers or on empty space give a
        ' RowIndex below zero and are ignored.
        Dim myhti As System.Windows.Forms.DataGridView.HitTestInfo = Me.GridServiziAccessori.HitTest(e.X, e.Y)

        If myhti.RowIndex < 0 Then Exit Sub

        ' The row is selected and made current for any mouse button. This lets the context menu's
        ' delete act on the row that was right-clicked, not on an earlier selection.
        GridServiziAccessori.ClearSelection()
        GridServiziAccessori(myhti.ColumnIndex, myhti.RowIndex).OwningRow.Selected = True
        GridServiziAccessori.CurrentCell = GridServiziAccessori(myhti.ColumnIndex, myhti.RowIndex)
        ' The menu opens only on a right click, at the mouse position relative to the grid.
        If (GridServiziAccessori.Rows.Count > 0 And e.Button = System.Windows.Forms.MouseButtons.Right) Then
            ContextMenuGridServiziAccessori.Show(GridServiziAccessori, e.Location)
        End If
    End Sub

    Private Sub ContextMenuGridServiziElimina_Click(sender As Object, e As EventArgs) Handles ContextMenuGridServiziElimina.Click
        ' The SID is read from the "SID" column of the current row, which the MouseDown handler
        ' set, and parsed from its text into a Guid.
        SIDServizioAccessorio = New Guid(GridServiziAccessori.CurrentRow.Cells("SID").Value.ToString())
        LogiXSP_internal.SPServizioAccessorioRimuovi(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione, GUID_NULLO, AnnoRiferimento, NumeroChiamata, SIDServizioAccessorio)


        If Not LogiXSP_internal.ErroreProcedura Then
            ' The grid is reloaded only after a successful removal, so it shows the stored list.
            CaricaServiziAccessori()
        Else
            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    Private Sub ButtonSpostaOggetto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSpostaOggetto.Click

        Dim FinestraSposta As New FormTrasferisciHardware
        Dim NuovaArea, NuovoSito, NuovoBuilding, NuovoPiano, NuovaRoom, NuovaPostazione As Guid
        Dim FinestraCausaleTrasferimento As New FormTrasferisciHardwareCausale

        ' The destination dialog fills the six new location SIDs. A NuovaPostazione of GUID_NULLO
        ' means no destination was chosen, and nothing happens.
        FinestraSposta.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, True, NuovaArea, NuovoSito, NuovoBuilding, NuovoPiano, NuovaRoom, NuovaPostazione)

        If NuovaPostazione <> GUID_NULLO Then

            ' The transfer-reason dialog gets both the old and new location plus the hardware SID.
            ' The control's location members change only when it returns OK.
            If FinestraCausaleTrasferimento.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, NuovaArea, NuovoSito, NuovoBuilding, NuovoPiano, NuovaRoom, NuovaPostazione, SIDHardware_internal) = Windows.Forms.DialogResult.OK Then
                MsgBox(My.Resources.L_oggetto_della_chiamata_è_stato_trasferito_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)

                Me.SIDArea = NuovaArea
                Me.SIDSito = NuovoSito
                Me.SIDBuilding = NuovoBuilding
                Me.SIDPiano = NuovoPiano
                Me.SIDRoom = NuovaRoom
                Me.SIDPostazione = NuovaPostazione

                CaricaMappa()
                RaiseEvent ValoriGiàModificati()
            End If
        End If


    End Sub

    Private Sub ButtonScaricaOggetto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonScaricaOggetto.Click

        Dim FinestraCausaleTrasferimento As New FormTrasferisciHardwareCausale

        ' Unloading the object is a transfer whose destination is GUID_SISTEMA at every level.
        ' After OK, the control's location becomes GUID_SISTEMA throughout.
        If FinestraCausaleTrasferimento.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA, SIDHardware_internal) = Windows.Forms.DialogResult.OK Then
            MsgBox(My.Resources.L_oggetto_della_chiamata_è_stato_trasferito_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)

            Me.SIDArea = GUID_SISTEMA
            Me.SIDSito = GUID_SISTEMA
            Me.SIDBuilding = GUID_SISTEMA
            Me.SIDPiano = GUID_SISTEMA
            Me.SIDRoom = GUID_SISTEMA
            Me.SIDPostazione = GUID_SISTEMA

            CaricaMappa()
            RaiseEvent ValoriGiàModificati()
        End If

    End Sub

    Private Sub AlberoGenealogico_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles AlberoGenealogico.AfterSelect

    End Sub

    Private Sub AlberoGenealogico_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles AlberoGenealogico.NodeMouseDoubleClick

        Dim NodoSelezionato As TreeNode
        Dim RispostaPerdita As DialogResult

        ' The double click counts only when the point lies inside the node's own bounds rectangle,
        ' edges included. Clicks on the indent or expander area of the row are therefore ignored.
        If e.Node.Bounds.X <= e.Location.X And e.Node.Bounds.X + e.Node.Bounds.Width >= e.Location.X And e.Node.Bounds.Y <= e.Location.Y And e.Node.Bounds.Y + e.Node.Bounds.Height >= e.Location.Y Then
            NodoSelezionato = e.Node
            AlberoGenealogico.SelectedNode = NodoSelezionato

            ' Tag is read late-bound for AnnoRiferimento and NumeroChiamata. Nodes whose year is 0
            ' are ignored, and so is the call that is already open.
            If NodoSelezionato.Tag.AnnoRiferimento <> 0 Then
                If (AnnoRiferimento <> NodoSelezionato.Tag.AnnoRiferimento) Or (NumeroChiamata <> NodoSelezionato.Tag.NumeroChiamata) Then
                    'Se l'utente ha selezionato un'altra chiamata, allora prosegue con l'apertura della chiamata selezionata, se ha confermato l'eliminazione della chiamata
                    'corrente
                    RispostaPerdita = DialogResult.Yes
                    If OggettoModificato Then
                        RispostaPerdita = MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Proseguendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
                    End If
                    If RispostaPerdita = DialogResult.Yes Then
                        ' The modified flag is cleared and the new keys are assigned before
                        ' CaricaControlli runs, so the reload and the raised event both use the
                        ' selected call.
                        OggettoModificato = False
                        AnnoRiferimento = NodoSelezionato.Tag.AnnoRiferimento
                        NumeroChiamata = NodoSelezionato.Tag.NumeroChiamata

                        CaricaControlli()

                        RaiseEvent SpostamentoSuAltraChiamataDaGenealogiaChiamate(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata)
                    End If
                End If
            End If
        End If

    End Sub

#End Region

End Class
