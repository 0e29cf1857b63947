Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports System.Linq
Imports System.Xml.Linq

Partial Public Class ModificaChiamata250
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Reads the assignment, suspension and close dates of the current call and shows the combined
    ''' status in LabelStatoChiamata2. Four sources are tried in order, and the first whose query
    ''' executes is used. VWStoricoChiamateChiuse is also read when a source returns no row.
    ''' </summary>
    Sub CaricaDatiStatoChiamata()
        'Verifico se la chiamata è assegnata, aperta, sospesa o chiusa
        '(può risultare anche assegnata e sospesa o anche chiusa e sospesa)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ReaderChiamata As SqlDataReader = Nothing
        Dim ErroreLogico As Boolean
        Dim Errore As Boolean
        Dim SQLString1 As String = ""
        Dim SQLString2 As String = ""
        Dim SQLString3 As String = ""
        Dim SQLString4 As String = ""
        Dim ChiamataNonAperta As Boolean = False
        Dim ChiamataNonAssegnata As Boolean = False

        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreLogico = True
            Dim MessaggioErrore As String = ex.Message
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            LabelStatoChiamata2.Text = ""
        End Try


        ' When the connection fails to open, nothing below runs: the status label is blanked
        ' and the deadlines keep their previous state.
        If ErroreLogico = False Then
            SQLString1 = "Select DataAssegnazione, DataSospensione, DataChiusura, SIDSospensione"
            SQLString1 = SQLString1 & " from StoricoChiamate"
            SQLString1 = SQLString1 & " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLString1 = SQLString1 & "   and AnnoRiferimento = @AnnoRiferimento"
            SQLString1 = SQLString1 & "   and NumeroChiamata = @NumeroChiamata"
            SQLString2 = "Select DataAssegnazione, DataSospensione, DataChiusura, SIDSospensione"
            SQLString2 = SQLString2 & " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
            SQLString2 = SQLString2 & " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLString2 = SQLString2 & "   and AnnoRiferimento = @AnnoRiferimento"
            SQLString2 = SQLString2 & "   and NumeroChiamata = @NumeroChiamata"
            SQLString3 = "Select DataAssegnazione, DataSospensione, DataChiusura, SIDSospensione"
            SQLString3 = SQLString3 & " from VWStoricoChiamateAssegnateAMe"
            SQLString3 = SQLString3 & " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLString3 = SQLString3 & "   and AnnoRiferimento = @AnnoRiferimento"
            SQLString3 = SQLString3 & "   and NumeroChiamata = @NumeroChiamata"
            SQLString4 = "Select DataAssegnazione, DataSospensione, DataChiusura, SIDSospensione"
            SQLString4 = SQLString4 & " from VWStoricoChiamateChiuse"
            SQLString4 = SQLString4 & " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLString4 = SQLString4 & "   and AnnoRiferimento = @AnnoRiferimento"
            SQLString4 = SQLString4 & "   and NumeroChiamata = @NumeroChiamata"
            ' Each attempt builds a new command, so the parameters are added again every time.
            Comando = New SqlCommand(SQLString1, Connessione)
            AggiungiParametriChiamata(Comando)
            'NOTA: questa query può restituire 1 riga (chiamata assegnata, sospesa o solo aperta)
            'oppure 0 righe (chiamata chiusa e quindi è nella tabella StoricoChiamateChiuse),
            'oppure può anche dare errore nel caso in cui la chiamata non ce l'ho assegnata
            'e non è visibile da me. In questo caso provo con le altre query...
            Try
                ReaderChiamata = Comando.ExecuteReader()
            Catch ex As Exception
                Errore = True
                Dim MessaggioErrore As String = ex.Message
            End Try

            ' Only a failing ExecuteReader moves on to the next source. A source that runs and
            ' returns no rows stops the chain, even if a later source would have the row.
            If Errore = True Then
                'Riprovo con il nome della seconda query (NOTA: verrà comunque data cmq la PRIMA riga)
                Errore = False
                Comando = New SqlCommand(SQLString2, Connessione)
                AggiungiParametriChiamata(Comando)
                Try
                    ReaderChiamata = Comando.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    Dim MessaggioErrore As String = ex.Message
                End Try

                If Errore = True Then
                    'Riprovo con il nome della terza query (NOTA: verrà comunque data cmq la PRIMA riga)
                    Errore = False
                    Comando = New SqlCommand(SQLString3, Connessione)
                    AggiungiParametriChiamata(Comando)
                    Try
                        ReaderChiamata = Comando.ExecuteReader()
                    Catch ex As Exception
                        Errore = True
                        Dim MessaggioErrore As String = ex.Message
                    End Try

                    If Errore = True Then
                        'Riprovo con il nome della quarta query (la quarta può dare al massimo 1 
                        'riga perchè in StoricoChiamateChiuse pè presente al più solo una riga per
                        'ogni riga in StoricoChiamate...)
                        Errore = False
                        ' Reaching the fourth source sets ChiamataNonAperta, so an empty result
                        ' from VWStoricoChiamateChiuse is final and does not run the same query
                        ' again below.
                        ChiamataNonAperta = True
                        Comando = New SqlCommand(SQLString4, Connessione)
                        AggiungiParametriChiamata(Comando)
                        Try
                            ReaderChiamata = Comando.ExecuteReader()
                        Catch ex As Exception
                            Errore = True
                            Dim MessaggioErrore As String = ex.Message
                            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            LabelStatoChiamata2.Text = ""
                            Connessione.Close()
                            Exit Sub
                        End Try
                    End If
                End If
            End If


            ' If all four sources fail, the error is shown and the method returns before the
            ' status and deadlines are worked out.
            If Errore = False Then
                With ReaderChiamata
                    If .HasRows = True Then
                        .Read()
                        Try
                            ' GetDateTime throws on a NULL column, so the catch turns a NULL date
                            ' into DATA_DUMMY. The status tests below treat DATA_DUMMY as "no
                            ' date".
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
                            SIDSospensione = .GetGuid(3)
                        Catch
                            SIDSospensione = GUID_NULLO
                        End Try
                    Else
                        ' An empty result from one of the first three sources marks the call as
                        ' not assigned. That is the only path to the extra lookup in
                        ' VWStoricoChiamateChiuse below.
                        If ChiamataNonAperta = False Then
                            ChiamataNonAssegnata = True
                        End If
                    End If
                    ' The reader must be closed before the next ExecuteReader on the same
                    ' connection, because a SqlConnection allows one open reader at a time unless
                    ' MARS is enabled.
                    .Close()
                End With

                ' Only the three dates are read on this pass. SIDSospensione keeps the value it
                ' held before this method ran.
                If ChiamataNonAssegnata = True Then
                    'Controllo se è in StoricoChiamateChiuse
                    Errore = False
                    Comando = New SqlCommand(SQLString4, Connessione)
                    AggiungiParametriChiamata(Comando)
                    Try
                        ReaderChiamata = Comando.ExecuteReader()
                    Catch ex As Exception
                        Errore = True
                        Dim MessaggioErrore As String = ex.Message
                    End Try

                    If Errore = False Then
                        With ReaderChiamata
                            If .HasRows = True Then
                                .Read()
                                Try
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

            ' The status is built from the dates. With no close date it is Aperta or Assegnata,
            ' plus "/Sospesa" in blue when a suspension date exists. With a close date it is
            ' Chiusa or "Sospesa/Chiusa" in black. For example, an assignment date and a
            ' suspension date with no close date give "Assegnata/Sospesa" in blue, regular weight.
            If DataChiusura = DATA_DUMMY Then
                If DataAssegnazione <> DATA_DUMMY Then
                    StringaStatoChiamata = My.Resources.Assegnata
                    LabelStatoChiamata2.ForeColor = Color.Red
                    LabelStatoChiamata2.Font = New Font(LabelStatoChiamata2.Font, FontStyle.Regular)
                Else
                    StringaStatoChiamata = My.Resources.Aperta
                    LabelStatoChiamata2.ForeColor = Color.Red
                    LabelStatoChiamata2.Font = New Font(LabelStatoChiamata2.Font, FontStyle.Bold)
                End If

                If DataSospensione <> DATA_DUMMY Then
                    StringaStatoChiamata = StringaStatoChiamata & "/" & My.Resources.Sospesa
                    LabelStatoChiamata2.ForeColor = Color.Blue
                    LabelStatoChiamata2.Font = New Font(LabelStatoChiamata2.Font, FontStyle.Regular)
                End If
            Else
                If DataSospensione <> DATA_DUMMY Then
                    StringaStatoChiamata = My.Resources.Sospesa & "/" & My.Resources.Chiusa
                    LabelStatoChiamata2.ForeColor = Color.Black
                    LabelStatoChiamata2.Font = New Font(LabelStatoChiamata2.Font, FontStyle.Regular)
                Else
                    StringaStatoChiamata = My.Resources.Chiusa
                    LabelStatoChiamata2.ForeColor = Color.Black
                    LabelStatoChiamata2.Font = New Font(LabelStatoChiamata2.Font, FontStyle.Regular)
                End If
            End If

            LabelStatoChiamata2.Text = StringaStatoChiamata

            ' The dates passed here may be DATA_DUMMY for any step the call has not reached.
            CambiaScadenzeChiamata(DataApertura, DataAssegnazione, DataSospensione, _
                                   DataChiusura, SIDOrganizzazione, SIDContratto, _
                                   SIDPriorità, SIDCopertura, SIDHardware, _
                                   SIDSospensione)

            Connessione.Close()
        End If
    End Sub

    ''' <summary>
    ''' A new SqlCommand starts with no parameters, so this must run for every command that is
    ''' built. AddWithValue infers the SQL type from the field: Guid, Integer and Long.
    ''' </summary>
    Private Sub AggiungiParametriChiamata(ByVal Comando As SqlCommand)
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
    End Sub


    Private Sub TextBoxNoteGuasto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteGuasto.TextChanged
        ' While FinestraInCaricamento is True, text set by the loading code is not copied to the
        ' fields and not reported as an edit. The same guard is used in every field handler below.
        If FinestraInCaricamento = False Then
            ' The stored value is trimmed, so leading or trailing spaces in the box are never
            ' kept.
            NoteGuasto = Trim(TextBoxNoteGuasto.Text)
            ModificaValori()
        End If
    End Sub

    Private Sub ImageComboTipiGuasto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiGuasto.SelectedIndexChanged
        If FinestraInCaricamento = False Then
            ' Each item of the combo must carry a Guid in its Tag, or DirectCast throws.
            SIDGuasto = DirectCast(ImageComboTipiGuasto.SelectedItem.Tag, Guid)
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxNomeContatto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNomeContatto.TextChanged
        If FinestraInCaricamento = False Then
            NomeContatto = Trim(TextBoxNomeContatto.Text)
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxTelefonoContatto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoContatto.TextChanged
        If FinestraInCaricamento = False Then
            TelefonoContatto = Trim(TextBoxTelefonoContatto.Text)
            ModificaValori()
        End If
    End Sub

    Private Sub ImageComboTipiGuasto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiGuasto.Load
    End Sub

    Private Sub ButtonSchedaHW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonProprietàOggetto.Click
        Dim FormScheda250 As New FormSchedaHardware250
        Dim FormScheda300 As New FormSchedaHardware300
        Dim DatiModificati As Boolean

        ' Versions below 3.0.0 use the 250 sheet; 2.9 opens FormSchedaHardware250 and 3.0.0 opens
        ' FormSchedaHardware300. Both forms are created, but only one is shown.
        If VersioneDataBase_internal < New Version(3, 0, 0) Then
            DatiModificati = FormScheda250.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware)
        Else
            DatiModificati = FormScheda300.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware)
        End If

        ' The event is raised and the map is reloaded only when the sheet reports that data
        ' changed.
        If DatiModificati Then
            RaiseEvent ValoriGiàModificati()

            'AGGIORNO LA MAPPA
            CaricaMappa()
        End If
    End Sub

    Private Sub ButtonModificaHardware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonModificaHardware.Click
        Dim Form250 As New FormSelezionaOggettoInChiamata250
        Dim ObjectHW As New TreeNode
        Dim NuovoSIDOggetto As Guid
        Dim Risp As DialogResult
        Dim NumeroChiamateAperteHW As Integer

        'NOTA: non uso il treeview Moduliresources perchè sono a lavorare dentro
        '      il modulo e non possono intervenire altre funzioni come ad esempio
        '      evidenziare in rosso gli oggetti aperti.
        'Questo messaggio DEVE essere identico a quello che vedo se esco dal Form con Il Cancel del treeview...

        NuovoSIDOggetto = Form250.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, TipoRicerca.CERCA_HARDWARE)

        ' GUID_NULLO from the selection dialog means no object was chosen.
        If NuovoSIDOggetto = GUID_NULLO Then
            'Operazione annullata...
            Exit Sub
        End If


        ' Picking the same object is rejected before the open-call count is requested.
        If NuovoSIDOggetto = SIDHardware Then
            'Hanno selezionato lo stesso HW già presente nella chiamata...
            'ObjectHW funge da dummy...
            MsgBox(My.Resources.L_oggetto_selezionato_è_lo_stesso_oggetto_già_assegnato_alla_chiamata, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If


        'Esegui prima il controllo che ci sia già qualche chiamata aperta per questa copia di hardware
        'e se già presente qualche chiamata aperta avvisa che i dati potrebbero essere collidenti...
        'Questo è più un avviso, non pongo il veto o altro...
        NumeroChiamateAperteHW = LogiXSP_internal.ContaChiamateGiàApertePerOggetto(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, NuovoSIDOggetto)

        ' If the count is -1 the operation aborts without a message, and with 0 it proceeds
        ' without asking. Any other negative value leaves Risp at its default, which is not Yes,
        ' so it also aborts.
        Select Case NumeroChiamateAperteHW
            Case -1
                'C'è stato un errore nella lettura...
                Risp = DialogResult.No
            Case 0
                'Non ci sono chiamate aperte per la copia di Hardware
                Risp = DialogResult.Yes
            Case Is > 0
                'Ci sono nel DB una o più chiamate aperte per la copia di hardware che si sta tentando di assegnare...
                If NumeroChiamateAperteHW = 1 Then
                    Risp = MsgBox(My.Resources.L_oggetto_selezionato_ha_già_una_chiamata_aperta_Vuoi_procedere_ugualmente, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
                Else
                    ' The count is shown in the message only when it is two or more.
                    Risp = MsgBox(My.Resources.L_oggetto_selezionato_ha_già & " " & NumeroChiamateAperteHW & " " & My.Resources.chiamate_aperte_Vuoi_procedere_ugualmente, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
                End If
        End Select

        ' Only an explicit Yes lets the object change go ahead.
        If Risp <> DialogResult.Yes Then
            'Il comando può essere sia Cancel che No...
            'Non è stato confermato di voler procedere con l'operazione (necessariamente devo togliere e mettere uno tra gli oggetti
            'se voglio registrare l'aggiornamento della loro posizione).
            Exit Sub
        End If

        'Attenzione che ora passa come UserInteraction=False non come nella Form DormeNix (che quindi dava messaggio di conferma...
        LogiXSP_internal.SPChiamataCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, _
                                                 SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, _
                                                 TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO, NuovoSIDOggetto, _
                                                 GUID_NULLO, NomeContatto, TelefonoContatto, EMailContatto, _
                                                 "", "", SIDGuasto, GUID_NULLO, GUID_NULLO, NoteGuasto, _
                                                 SIDContratto, SIDCopertura, SIDPriorità, GUID_NULLO, GUID_NULLO, _
                                                 SIDGruppoSupporto, GUID_NULLO, "", DATA_DUMMY, CDec(0), _
                                                 SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, _
                                                 Nothing, Nothing)
        ' SIDHardware, the map and the event are updated only when the procedure reports no error.
        ' This keeps the field in step with what was saved.
        If LogiXSP_internal.ErroreProcedura = False Then
            MsgBox(My.Resources.L_oggetto_della_chiamata_è_stato_sostituito_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
            'Aggiorno ora la chiamata con il nuovo HW...
            SIDHardware = NuovoSIDOggetto

            'AGGIORNO LA MAPPA
            CaricaMappa()

            RaiseEvent ValoriGiàModificati()
        Else
            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

    Private Sub ImageComboTipiFlag1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag1.SelectedIndexChanged
        If FinestraInCaricamento = False Then
            SIDFlag1 = DirectCast(ImageComboTipiFlag1.SelectedItem.Tag, Guid)
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxNoteFlag1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag1.TextChanged
        If FinestraInCaricamento = False Then
            NoteFlag1 = Trim(TextBoxNoteFlag1.Text)
            ModificaValori()
        End If
    End Sub

    Private Sub ImageComboTipiFlag2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag2.SelectedIndexChanged
        If FinestraInCaricamento = False Then
            SIDFlag2 = DirectCast(ImageComboTipiFlag2.SelectedItem.Tag, Guid)
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxNoteFlag2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag2.TextChanged
        If FinestraInCaricamento = False Then
            NoteFlag2 = Trim(TextBoxNoteFlag2.Text)
            ModificaValori()
        End If
    End Sub

    Private Sub ImageComboTipiFlag3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag3.SelectedIndexChanged
        If FinestraInCaricamento = False Then
            SIDFlag3 = DirectCast(ImageComboTipiFlag3.SelectedItem.Tag, Guid)
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxNoteFlag3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag3.TextChanged
        If FinestraInCaricamento = False Then
            NoteFlag3 = Trim(TextBoxNoteFlag3.Text)
            ModificaValori()
        End If
    End Sub

    Private Sub ImageComboContratti_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboContratti.Load
    End Sub

    Private Sub TextBoxEMailContatto_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxEMailContatto.TextChanged
        If FinestraInCaricamento = False Then
            EMailContatto = Trim(TextBoxEMailContatto.Text)
            ModificaValori()
        End If
    End Sub

    Private Sub ButtonInviaEMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInviaEMail.Click
        ' An empty or blank address does nothing. Otherwise the address is passed as a mailto link
        ' to the system's default mail handler.
        If Trim(TextBoxEMailContatto.Text) <> "" Then
            System.Diagnostics.Process.Start(("mailto:" & Trim(TextBoxEMailContatto.Text)))
        End If
    End Sub


    Private Sub ButtonAggiungiDocumentoAChiamata_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAggiungiDocumentoAChiamata.Click
        ElencoDocumentiChiamata.AggiungiDocumentoAChiamata(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, GUID_NULLO, AnnoRiferimento, NumeroChiamata)
    End Sub

    Private Sub ButtonEliminaDocumentoDaChiamata_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonEliminaDocumentoDaChiamata.Click
        ElencoDocumentiChiamata.EliminaDocumentoSelezionatoDaChiamata()
    End Sub

    Sub StampaChiamata()
        Dim Form250 As New FormSceltaModuloStampa250
        Dim NomeModulo As String = ""
        Dim NumeroPagine As Integer = 0
        Dim NumeroOrientamento As Integer = 0

        SIDModuloStampaChiamateSelezionato = Form250.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE, NomeModulo, NumeroPagine, NumeroOrientamento)
        ' Guids are compared through their text form here. This gives the same result as comparing
        ' the values.
        If SIDModuloStampaChiamateSelezionato.ToString = GUID_NULLO.ToString Then Exit Sub

        ' The page-count test below uses NumeroPagineNelModulo as it stands after this call
        ' returns True.
        If RecuperaDatiModuloStampa() = False Then Exit Sub

        ' A form with zero or fewer pages stops here, before any preview is created.
        If NumeroPagineNelModulo <= 0 Then
            MsgBox(My.Resources.Impossibile_visualizzare_l_anteprima_Il_modulo_selezionato_non_ha_pagine_associate, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        Dim FormPrintAnteprima As New LanleRix.ModuliStampa.FormAnteprimaDiStampa()
        ' Set before the preview dialog opens, so the print run starts as a first execution.
        SwPrimaEsecuzioneStampa_internal = True

        'FA DA SÉ La procedura aspetta direttamente il completed del Worker.
        'Visualizza anche se stessa quando è aggiornata...
        FormPrintAnteprima.ShowDialogConDatiPerModuloChiamata(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, GUID_NULLO, SIDModuloStampaChiamateSelezionato, NomeModulo, SIDOrganizzazione, GUID_NULLO, AnnoRiferimento, NumeroChiamata, TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO)

    End Sub

    Private Sub OLD_OggettoPrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
    End Sub


    Private Sub GridServiziAccessori_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridServiziAccessori.MouseDown
        Dim PosCella As DataGridView.HitTestInfo = GridServiziAccessori.HitTest(e.X, e.Y)


        ' HitTest gives a negative RowIndex for headers and empty space. Such clicks change no
        ' selection and open no menu.
        If PosCella.RowIndex < 0 Then
            'Errore: nessuna cella selezionata...
            Exit Sub
        End If

        'Seleziono solo le celle della riga cliccata evitando di triggerare un evento Click (che non mi serve qui)...
        GridServiziAccessori.ClearSelection()
        Dim ColonnaCella As Integer = PosCella.ColumnIndex
        If ColonnaCella < 0 Then ColonnaCella = GridServiziAccessori.Columns.GetFirstColumn(DataGridViewElementStates.Visible).Index
        ' Selecting the row and setting CurrentCell makes CurrentRow the clicked row. The delete
        ' handler reads the SID from CurrentRow.
        GridServiziAccessori(ColonnaCella, PosCella.RowIndex).OwningRow.Selected = True

        ' The context menu opens only for a right click on a grid that has rows.
        GridServiziAccessori.CurrentCell = GridServiziAccessori(ColonnaCella, PosCella.RowIndex)

        'Se è stato premuto il tasto destro e il grid è pieno...
        If GridServiziAccessori.Rows.Count > 0 And e.Button = System.Windows.Forms.MouseButtons.Right Then
            ContextMenuGridServiziAccessori.Show(GridServiziAccessori, e.Location)
        End If


    End Sub

    ''' <summary>
    ''' The "SID" cell of the current row must hold text that parses as a Guid, or the Guid
    ''' constructor throws.
    ''' </summary>
    Private Sub ContextMenuGridServiziElimina_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuGridServiziElimina.Click
        'VOCE DI MENU CHE SCAPPA A MANO DI DARE IL COMANDO CANCELLA...
        'Forse è meglio fare un evento per ridirezionare il comando in Listini o disattivarlo
        'e mandare un evento globale per cancellare (è anche lo stesso tasto della tastiera che cancella...

        SIDServizioAccessorio = New Guid(GridServiziAccessori.CurrentRow.Cells("SID").Value.ToString)

        LogiXSP_internal.SPServizioAccessorioRimuovi(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione, GUID_NULLO, AnnoRiferimento, NumeroChiamata, SIDServizioAccessorio)

        ' The grid is reloaded only after a successful removal, so a failed removal leaves the row
        ' visible.
        If LogiXSP_internal.ErroreProcedura = False Then
            CaricaServiziAccessori()
        Else
            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub


    Private Sub ButtonSpostaHW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSpostaOggetto.Click
        Dim FormSposta As New FormTrasferisciHardware

        Dim NewSIDArea As Guid
        Dim NewSIDSito As Guid
        Dim NewSIDBuilding As Guid
        Dim NewSIDPiano As Guid
        Dim NewSIDRoom As Guid
        Dim NewSIDPostazione As Guid

        Dim FormSceltaCausaleTrasferimentoHardware As New FormTrasferisciHardwareCausale

        'Tipo di Frame da visualizzare...
        FormSposta.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, True, NewSIDArea, NewSIDSito, NewSIDBuilding, NewSIDPiano, NewSIDRoom, NewSIDPostazione)

        ' A GUID_NULLO workstation means the move dialog gave no destination, so nothing is
        ' transferred.
        If NewSIDPostazione = GUID_NULLO Then
            'ci sono stati errori
            Exit Sub
        End If

        'Apro ora il form della causale di trasferimento hw...
        'N.B. È molto importante passare i parametri come byref perchè sennuò vado in StackOverflow errore...
        'Viene ad essere una funzione ricorsiva... NON chiara...

        If FormSceltaCausaleTrasferimentoHardware.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, NewSIDArea, NewSIDSito, NewSIDBuilding, NewSIDPiano, NewSIDRoom, NewSIDPostazione, SIDHardware) = Windows.Forms.DialogResult.OK Then
            ' The location fields change only after the reason dialog returns OK. Until then they
            ' still hold the old position, which that dialog receives next to the new one.
            MsgBox(My.Resources.L_oggetto_della_chiamata_è_stato_trasferito_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
            SIDArea = NewSIDArea
            SIDSito = NewSIDSito
            SIDBuilding = NewSIDBuilding
            SIDPiano = NewSIDPiano
            SIDRoom = NewSIDRoom
            SIDPostazione = NewSIDPostazione

            'AGGIORNO LA MAPPA
            CaricaMappa()

            RaiseEvent ValoriGiàModificati()
        End If
    End Sub

    Private Sub ButtonScaricaHW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonScaricaOggetto.Click
        'ATTENZIONE CHE TRASFERISCO NELL'ORG DI SISTEMA...
        Dim FormSceltaCausaleTrasferimentoHardware As New FormTrasferisciHardwareCausale

        ' Discharging moves the object to GUID_SISTEMA at all six levels, from area to
        ' workstation, and the fields follow only on OK.
        If FormSceltaCausaleTrasferimentoHardware.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA, SIDHardware) = Windows.Forms.DialogResult.OK Then
            MsgBox(My.Resources.L_oggetto_della_chiamata_è_stato_trasferito_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
            SIDArea = GUID_SISTEMA
            SIDSito = GUID_SISTEMA
            SIDBuilding = GUID_SISTEMA
            SIDPiano = GUID_SISTEMA
            SIDRoom = GUID_SISTEMA
            SIDPostazione = GUID_SISTEMA

            'AGGIORNO LA MAPPA
            CaricaMappa()

            RaiseEvent ValoriGiàModificati()
        End If


    End Sub

    Public Delegate Sub ValoriDaModificareEventHandler()
    Public Delegate Sub ValoriGiàModificatiEventHandler()

End Class
