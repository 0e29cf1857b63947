' Shows and edits one service call that is tied to a hardware object, identified by
' SIDOrganizzazione, AnnoRiferimento and NumeroChiamata. CaricaDatiStatoChiamata reads the call's
' assignment, suspension and closure dates from its history, turns them into the coloured status
' label, and passes them on to CambiaScadenzeChiamata. The edit handlers copy the trimmed value of
' a control into a class member and call ModificaValori, but only while FinestraInCaricamento is
' False, so filling the controls during load does not count as a user edit. Actions that replace,
' move or unload the hardware object change the members only after their dialog or stored
' procedure succeeds, then call CaricaMappa and raise ValoriGiàModificati.
Partial Public Class ModificaChiamata300
	Inherits System.Windows.Forms.UserControl

	'Dati Chiamata

	Public Sub CaricaDatiStatoChiamata()
		' Ssql reads the StoricoChiamate table. The other three strings read views with the same
		' four columns and the same filter. They are tried in order as fallbacks.
		Dim Ssql As String = ""
		Dim SsqlVWStoricoChiamateNonAssegnateEAssegnateAMe As String = ""
		Dim SsqlVWStoricoChiamateAssegnateAMe As String = ""
		Dim SsqlVWStoricoChiamateChiuse As String = ""
		Dim Cn As SqlClient.SqlConnection
		Dim Cmd As SqlClient.SqlCommand
		Dim SqlR As SqlClient.SqlDataReader
		Dim ErroreSuCn As Boolean
		Dim ErroreSuSqLR As Boolean
		Dim ErroreOpen As String
		' Set once the closed-calls view is reached in the fallback chain. An empty result there
		' then does not cause a second query on the same view.
		Dim EsisteStoricoChiamataChiusa As Boolean = False
		' Set when a reader opened but had no rows and the source was not the closed-calls view.
		' It triggers one extra query on VWStoricoChiamateChiuse.
		Dim lancia As Boolean = False
		Cn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
		' An open failure is stored in flags instead of being thrown. When it happens, the whole
		' body below is skipped: the fields, the status label and the deadlines keep their
		' previous values.
		Try
			Cn.Open()
		Catch Eccezione As Exception
			ErroreSuCn = True
			ErroreOpen = Eccezione.Message
		End Try
		If ErroreSuCn = False Then
			'Opero Qui
			Ssql = "Select DataAssegnazione, DataSospensione, DataChiusura, SIDSospensione"
			Ssql = Ssql & " from StoricoChiamate"
			' The organization SID goes in as quoted text, while year and call number go in as
			' bare numbers. Together the three values select one call.
			Ssql = Ssql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
			Ssql = Ssql & "   and AnnoRiferimento = " & AnnoRiferimento
			Ssql = Ssql & "   and NumeroChiamata = " & NumeroChiamata
			SsqlVWStoricoChiamateNonAssegnateEAssegnateAMe = "Select DataAssegnazione, DataSospensione, DataChiusura, SIDSospensione"
			SsqlVWStoricoChiamateNonAssegnateEAssegnateAMe = SsqlVWStoricoChiamateNonAssegnateEAssegnateAMe & " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
			SsqlVWStoricoChiamateNonAssegnateEAssegnateAMe = SsqlVWStoricoChiamateNonAssegnateEAssegnateAMe & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
			SsqlVWStoricoChiamateNonAssegnateEAssegnateAMe = SsqlVWStoricoChiamateNonAssegnateEAssegnateAMe & "   and AnnoRiferimento = " & AnnoRiferimento
			SsqlVWStoricoChiamateNonAssegnateEAssegnateAMe = SsqlVWStoricoChiamateNonAssegnateEAssegnateAMe & "   and NumeroChiamata = " & NumeroChiamata
			SsqlVWStoricoChiamateAssegnateAMe = "Select DataAssegnazione, DataSospensione, DataChiusura, SIDSospensione"
			SsqlVWStoricoChiamateAssegnateAMe = SsqlVWStoricoChiamateAssegnateAMe & " from VWStoricoChiamateAssegnateAMe"
			SsqlVWStoricoChiamateAssegnateAMe = SsqlVWStoricoChiamateAssegnateAMe & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
			SsqlVWStoricoChiamateAssegnateAMe = SsqlVWStoricoChiamateAssegnateAMe & "   and AnnoRiferimento = " & AnnoRiferimento
			SsqlVWStoricoChiamateAssegnateAMe = SsqlVWStoricoChiamateAssegnateAMe & "   and NumeroChiamata = " & NumeroChiamata
			SsqlVWStoricoChiamateChiuse = "Select DataAssegnazione, DataSospensione, DataChiusura, SIDSospensione"
			SsqlVWStoricoChiamateChiuse = SsqlVWStoricoChiamateChiuse & " from VWStoricoChiamateChiuse"
			SsqlVWStoricoChiamateChiuse = SsqlVWStoricoChiamateChiuse & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
			SsqlVWStoricoChiamateChiuse = SsqlVWStoricoChiamateChiuse & "   and AnnoRiferimento = " & AnnoRiferimento
			SsqlVWStoricoChiamateChiuse = SsqlVWStoricoChiamateChiuse & "   and NumeroChiamata = " & NumeroChiamata
			' Each fallback runs only if the ExecuteReader before it threw. The first query that
			' executes supplies the reader, even if it returns no rows. Example: if the
			' StoricoChiamate query throws, VWStoricoChiamateNonAssegnateEAssegnateAMe is tried
			' next.
			Cmd = New SqlClient.SqlCommand(Ssql, Cn)
			Try
				SqlR = Cmd.ExecuteReader()
			Catch Eccezione As Exception
				ErroreSuSqLR = True
				ErroreOpen = Eccezione.Message
			End Try
			If ErroreSuSqLR = True Then
				' The flag is cleared before each retry, so the check after it reflects only the
				' latest attempt.
				ErroreSuSqLR = False
				Cmd = New SqlClient.SqlCommand(SsqlVWStoricoChiamateNonAssegnateEAssegnateAMe, Cn)
				Try
					SqlR = Cmd.ExecuteReader()
				Catch Eccezione As Exception
					ErroreSuSqLR = True
					ErroreOpen = Eccezione.Message
				End Try
				If ErroreSuSqLR = True Then
					ErroreSuSqLR = False
					Cmd = New SqlClient.SqlCommand(SsqlVWStoricoChiamateAssegnateAMe, Cn)
					Try
						SqlR = Cmd.ExecuteReader()
					Catch Eccezione As Exception
						ErroreSuSqLR = True
						ErroreOpen = Eccezione.Message
					End Try
					If ErroreSuSqLR = True Then
						ErroreSuSqLR = False
						' Set before executing, so the code knows this is the last source even
						' when the view returns no rows.
						EsisteStoricoChiamataChiusa = True
						Cmd = New SqlClient.SqlCommand(SsqlVWStoricoChiamateChiuse, Cn)
						Try
							SqlR = Cmd.ExecuteReader()
						Catch Eccezione As Exception
							ErroreSuSqLR = True
							ErroreOpen = Eccezione.Message
						End Try
					End If
				End If
			End If
			' If all four attempts threw, the flag stays True and the four values keep what they
			' held. The status label below is still rebuilt from those values.
			If ErroreSuSqLR = False Then
				' Lato MS-SQL
				With SqlR
					If .HasRows = True Then
						' Only the first row is used.
						.Read()
						Try
							' GetDateTime throws on a database NULL. The catch stores DATA_DUMMY,
							' which the status logic below reads as "no such date".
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
							' A NULL suspension SID becomes GUID_NULLO, the same way as the dates.
							SIDSospensione = .GetGuid(3)
						Catch
							SIDSospensione = GUID_NULLO
						End Try
					Else
						' An empty result from StoricoChiamate or either of the two assignment
						' views leads to one more query on the closed-calls view.
						If EsisteStoricoChiamataChiusa = False Then
							lancia = True
						End If
					End If
					' The reader is closed before another command runs on the same connection,
					' because a SqlConnection allows only one open reader unless multiple active
					' result sets are enabled.
					.Close()
				End With
				' Example: a call with no row in VWStoricoChiamateAssegnateAMe, reached after the
				' two earlier queries threw, gets a second try on VWStoricoChiamateChiuse.
				If lancia Then
					ErroreSuSqLR = False
					Cmd = New SqlClient.SqlCommand(SsqlVWStoricoChiamateChiuse, Cn)
					Try
						SqlR = Cmd.ExecuteReader()
					Catch Eccezione As Exception
						ErroreSuSqLR = True
						ErroreOpen = Eccezione.Message
					End Try
					' Lato MS-SQL
					If ErroreSuSqLR = False Then
						' If this view is also empty, all four fields keep their previous values.
						With SqlR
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
								Try
									SIDSospensione = .GetGuid(3)
								Catch
									SIDSospensione = GUID_NULLO
								End Try
							End If
							.Close()
						End With
					End If
				End If
			End If
			'-----------------------------
			'' Stato Apertura/Assegnazione
			If DataChiusura = DATA_DUMMY Then
				If DataAssegnazione <> DATA_DUMMY Then
					StringaStatoChiamata = My.Resources.Assegnata
					LabelStatoChiamata2.ForeColor = Color.Red
					LabelStatoChiamata2.Font = New Font(LabelStatoChiamata2.Font, FontStyle.Regular)
				Else
					' Only an unassigned open call is shown in bold.
					StringaStatoChiamata = My.Resources.Aperta
					LabelStatoChiamata2.ForeColor = Color.Red
					LabelStatoChiamata2.Font = New Font(LabelStatoChiamata2.Font, FontStyle.Bold)
				End If
				' Sospensione
				If DataSospensione <> DATA_DUMMY Then
					' A suspension appends Sospesa and overrides the red colour and the font set
					' just above.
					StringaStatoChiamata = StringaStatoChiamata & "/" & My.Resources.Sospesa
					LabelStatoChiamata2.ForeColor = Color.Blue
					LabelStatoChiamata2.Font = New Font(LabelStatoChiamata2.Font, FontStyle.Regular)
				End If
			Else
				' Chiusura/Sospensione
				If DataSospensione <> DATA_DUMMY Then
					' Closed calls are always black and regular. A suspension date puts Sospesa
					' before Chiusa.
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

			' Called only after the status values have been refreshed. It gets the new dates
			' together with the contract, priority, coverage, hardware and suspension SIDs.
			CambiaScadenzeChiamata(DataApertura, DataAssegnazione, DataSospensione, DataChiusura, SIDOrganizzazione, SIDContratto, SIDPriorità, SIDCopertura, SIDHardware, SIDSospensione)

			Cn.Close()
		End If
	End Sub

	Private Sub TextBoxNoteGuasto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteGuasto.TextChanged
		' Skipped while the form is loading, so values written into controls during load do not
		' count as edits.
		If Me.FinestraInCaricamento = False Then
			NoteGuasto = Trim(TextBoxNoteGuasto.Text)
			ModificaValori()
		End If
	End Sub

	Private Sub ImageComboTipiGuasto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiGuasto.SelectedIndexChanged
		If Me.FinestraInCaricamento = False Then
			' Each combo item's Tag holds the SID of that fault type, unboxed to a Guid here.
			SIDGuasto = CType(ImageComboTipiGuasto.SelectedItem.Tag, Guid)
			ModificaValori()
		End If
	End Sub

	Private Sub TextBoxNomeContatto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNomeContatto.TextChanged
		If Me.FinestraInCaricamento = False Then
			NomeContatto = Trim(TextBoxNomeContatto.Text)
			ModificaValori()
		End If
	End Sub

	Private Sub TextBoxTelefonoContatto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoContatto.TextChanged
		If Me.FinestraInCaricamento = False Then
			TelefonoContatto = Trim(TextBoxTelefonoContatto.Text)
			ModificaValori()
		End If
	End Sub

	Private Sub ImageComboTipiGuasto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiGuasto.Load

	End Sub

	Private Sub ButtonProprietàOggetto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonProprietàOggetto.Click
		Dim FormSchedaHardware As LanleRix.Forms.FormSchedaHardware250
		Dim FormSchedaHardware301 As LanleRix.Forms.FormSchedaHardware300
		Dim result As Boolean
		FormSchedaHardware = New LanleRix.Forms.FormSchedaHardware250
		FormSchedaHardware301 = New LanleRix.Forms.FormSchedaHardware300
		' The database version picks the hardware-sheet form: below 3.0.0 the 250 form is used,
		' otherwise the 300 form. Both get the same location and hardware SIDs.
		If VersioneDataBase_internal < New Version(3, 0, 0) Then
			result = FormSchedaHardware.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware)
		Else
			result = FormSchedaHardware301.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware)
		End If
		' On a True result, the map is reloaded and the container is told that values changed.
		If result = True Then
			RaiseEvent ValoriGiàModificati()
			CaricaMappa()
		End If
	End Sub

	Private Sub ButtonModificaHardware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonModificaHardware.Click
		Dim FormSelezionaOggettoInChiamata As LanleRix.Forms.FormSelezionaOggettoInChiamata250 = New LanleRix.Forms.FormSelezionaOggettoInChiamata250()
		Dim nod As TreeNode = New TreeNode()
		Dim DialogResult As System.Windows.Forms.DialogResult
		Dim SIDHardwareSelezionato As Guid
		Dim numCh As Integer '' RCA 1273
		'-----------------------------------------------------------
		'modificato per la segnalazione 1193
		'inizio''
		SIDHardwareSelezionato = FormSelezionaOggettoInChiamata.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, LanleRix.Forms.TipoRicerca.CERCA_HARDWARE)
		If SIDHardwareSelezionato <> GUID_NULLO Then
			'' Se l'oggetto selezionato è lo stesso ripresento il messaggio
			If SIDHardwareSelezionato = SIDHardware Then
				MsgBox(My.Resources.L_oggetto_selezionato_è_lo_stesso_oggetto_già_assegnato_alla_chiamata, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
				Exit Sub
			Else
				'' RCA 1273
				numCh = LogiXSP_internal.ContaChiamateGiàApertePerOggetto(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.SIDOrganizzazione, SIDHardwareSelezionato)
				Select Case numCh
					Case -1
						'' errore
						DialogResult = Windows.Forms.DialogResult.No
					Case 0
						'' se non ci sono chiamate aperte : continua nel salvataggio
						DialogResult = Windows.Forms.DialogResult.Yes
					Case Is > 0
						If numCh = 1 Then
							DialogResult = MsgBox(My.Resources.L_oggetto_selezionato_ha_già_una_chiamata_aperta_Vuoi_procedere_ugualmente, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Attenzione)
						Else
							DialogResult = MsgBox(My.Resources.L_oggetto_selezionato_ha_già & " " & CStr(numCh) & " " & My.Resources.chiamate_aperte_Vuoi_procedere_ugualmente, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Attenzione)
						End If
				End Select
				'' fine RCA 1273
			End If
			' For a count below -1 no Case matches, so DialogResult keeps its default value None
			' and nothing is saved.
			If DialogResult = Windows.Forms.DialogResult.Yes Then
				' The call is rewritten with the new hardware SID plus the current member values
				' for contact, fault, contract, coverage, priority, support group and flags.
				' Pending edits in those fields are therefore saved too. The remaining arguments
				' are fixed GUID_NULLO, empty strings, DATA_DUMMY and 0.
				LogiXSP_internal.SPChiamataCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, LanleRix.StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE, SIDHardwareSelezionato, GUID_NULLO, NomeContatto, TelefonoContatto, EMailContatto, "", "", SIDGuasto, GUID_NULLO, GUID_NULLO, NoteGuasto, SIDContratto, SIDCopertura, SIDPriorità, GUID_NULLO, GUID_NULLO, SIDGruppoSupporto, GUID_NULLO, "", DATA_DUMMY, 0, SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, Nothing, Nothing)

				If LogiXSP_internal.ErroreProcedura = False Then
					MsgBox(My.Resources.L_oggetto_della_chiamata_è_stato_sostituito_correttamente, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
					' SIDHardware changes only after the procedure reports no error, so
					' CaricaMappa uses the new object.
					SIDHardware = SIDHardwareSelezionato
					CaricaMappa()
					RaiseEvent ValoriGiàModificati()
				Else
					MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
				End If
			End If
		End If
		'fine'
		'-----------------------------------------------------------
	End Sub

	Private Sub ImageComboTipiFlag1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag1.SelectedIndexChanged
		If Me.FinestraInCaricamento = False Then
			SIDFlag1 = CType(ImageComboTipiFlag1.SelectedItem.Tag, Guid)
			ModificaValori()
		End If
	End Sub

	Private Sub TextBoxNoteFlag1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag1.TextChanged
		If Me.FinestraInCaricamento = False Then
			NoteFlag1 = Trim(TextBoxNoteFlag1.Text)
			ModificaValori()
		End If
	End Sub

	Private Sub ImageComboTipiFlag2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag2.SelectedIndexChanged
		If Me.FinestraInCaricamento = False Then
			SIDFlag2 = CType(ImageComboTipiFlag2.SelectedItem.Tag, Guid)
			ModificaValori()
		End If
	End Sub

	Private Sub TextBoxNoteFlag2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag2.TextChanged
		If Me.FinestraInCaricamento = False Then
			NoteFlag2 = Trim(TextBoxNoteFlag2.Text)
			ModificaValori()
		End If
	End Sub

	Private Sub ImageComboTipiFlag3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiFlag3.SelectedIndexChanged
		If Me.FinestraInCaricamento = False Then
			SIDFlag3 = CType(ImageComboTipiFlag3.SelectedItem.Tag, Guid)
			ModificaValori()
		End If
	End Sub

	Private Sub TextBoxNoteFlag3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag3.TextChanged
		If Me.FinestraInCaricamento = False Then
			NoteFlag3 = Trim(TextBoxNoteFlag3.Text)
			ModificaValori()
		End If
	End Sub

	Private Sub TextBoxEMailContatto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxEMailContatto.TextChanged
		If Me.FinestraInCaricamento = False Then
			EMailContatto = Trim(TextBoxEMailContatto.Text)
			ModificaValori()
		End If
	End Sub

	Private Sub ButtonInviaEMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInviaEMail.Click
		' A blank address does nothing. Otherwise a mailto URI is handed to the shell, which opens
		' the default mail client.
		If Trim(TextBoxEMailContatto.Text) <> "" Then
			System.Diagnostics.Process.Start("mailto:" & Trim(TextBoxEMailContatto.Text))
		End If
	End Sub

	Private Sub ButtonAggiungiDocumentoAChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiungiDocumentoAChiamata.Click
		' The document list control does the work. It receives the connection settings and the
		' call key, with GUID_NULLO in the second SID position.
		ElencoDocumentiChiamata.AggiungiDocumentoAChiamata(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, GUID_NULLO, AnnoRiferimento, NumeroChiamata)
	End Sub

	Private Sub ButtonEliminaDocumentoDaChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEliminaDocumentoDaChiamata.Click
		ElencoDocumentiChiamata.EliminaDocumentoSelezionatoDaChiamata()
	End Sub

	Public Sub StampaChiamata()
		Dim FormSceltaModuloStampa As LanleRix.Forms.FormSceltaModuloStampa250
		Dim FormAnteprimaDiStampa As LanleRix.ModuliStampa.FormAnteprimaDiStampa
		Dim NomeFileExcel As String
		Dim ColonnaPerFiltro As Integer
		Dim TipoColonnaPerFiltro As Integer
		FormSceltaModuloStampa = New LanleRix.Forms.FormSceltaModuloStampa250

		NomeFileExcel = ""
		ColonnaPerFiltro = 0
		TipoColonnaPerFiltro = 0
		' The three variables are reset before the module selection dialog. NomeFileExcel is later
		' forwarded to the preview.
		SIDModuloStampaChiamateSelezionato = FormSceltaModuloStampa.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE, NomeFileExcel, ColonnaPerFiltro, TipoColonnaPerFiltro)

		' GUID_NULLO means no module was chosen. The two GUIDs are compared through their string
		' forms.
		If SIDModuloStampaChiamateSelezionato.ToString <> GUID_NULLO.ToString Then
			If RecuperaDatiModuloStampa() = True Then
				' The preview opens only if RecuperaDatiModuloStampa succeeded and
				' NumeroPagineNelModulo is above zero. A module with no pages gets a warning
				' instead.
				If NumeroPagineNelModulo > 0 Then
					FormAnteprimaDiStampa = New LanleRix.ModuliStampa.FormAnteprimaDiStampa()
					' The flag is raised before every preview is shown.
					SwPrimaEsecuzioneStampa_internal = True
					FormAnteprimaDiStampa.ShowDialogConDatiPerModuloChiamata(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, GUID_NULLO, SIDModuloStampaChiamateSelezionato, NomeFileExcel, SIDOrganizzazione, GUID_NULLO, AnnoRiferimento, NumeroChiamata, LanleRix.StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE)
				Else
					MsgBox(My.Resources.Impossibile_visualizzare_l_anteprima_Il_modulo_selezionato_non_ha_pagine_associate, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
				End If
			End If
		End If

	End Sub

	Private Sub GridServiziAccessori_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridServiziAccessori.MouseDown
		Dim HTI As DataGridView.HitTestInfo

		'' Identifico la posizione dove mi ha cliccato il mouse
		HTI = GridServiziAccessori.HitTest(e.X, e.Y)
		' HitTest returns a RowIndex of -1 for clicks on the header or on empty grid area, so
		' those clicks do nothing.
		If HTI.RowIndex >= 0 Then
			'' Seleziono le Celle
			GridServiziAccessori.ClearSelection()
			' The clicked row is selected and made current before the menu appears, because the
			' delete item reads its target from CurrentRow.
			GridServiziAccessori.Item(HTI.ColumnIndex, HTI.RowIndex).OwningRow.Selected = True
			GridServiziAccessori.CurrentCell = GridServiziAccessori.Item(HTI.ColumnIndex, HTI.RowIndex)
			'' Gestisco le mie cose se ho cliccato con il tasto destro 
			If GridServiziAccessori.Rows.Count > 0 And e.Button = Windows.Forms.MouseButtons.Right Then
				'' Visualizzo Menu
				ContextMenuGridServiziAccessori.Show(GridServiziAccessori, e.Location)
			End If
		End If
	End Sub

	Private Sub ContextMenuGridServiziElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenuGridServiziElimina.Click
		' The SID column holds the service's GUID as text, which is parsed back into a Guid.
		SIDServizioAccessorio = New Guid(GridServiziAccessori.CurrentRow.Cells.Item("SID").Value.ToString)
		LogiXSP_internal.SPServizioAccessorioRimuovi(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione, GUID_NULLO, AnnoRiferimento, NumeroChiamata, SIDServizioAccessorio)

		If LogiXSP_internal.ErroreProcedura = False Then
			' The grid is reloaded only on success. On failure the row stays and the procedure's
			' error text is shown.
			CaricaServiziAccessori()
		Else
			MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
		End If

	End Sub

	Private Sub ButtonSpostaOggetto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSpostaOggetto.Click
		Dim FormTrasferisciHardware As LanleRix.Forms.FormTrasferisciHardware
		Dim FormTrasferisciHardwareCausale As LanleRix.Forms.FormTrasferisciHardwareCausale
		FormTrasferisciHardware = New LanleRix.Forms.FormTrasferisciHardware
		FormTrasferisciHardwareCausale = New LanleRix.Forms.FormTrasferisciHardwareCausale
		' These locals hide the members of the same names. Below, Me. marks the current location
		' and the bare names mark the destination chosen in the dialog.
		Dim SIDArea As Guid
		Dim SIDSito As Guid
		Dim SIDBuilding As Guid
		Dim SIDPiano As Guid
		Dim SIDRoom As Guid
		Dim SIDPostazione As Guid
		FormTrasferisciHardware.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, True, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione)

		' Nothing happens unless the transfer dialog filled in a destination position different
		' from GUID_NULLO.
		If SIDPostazione <> GUID_NULLO Then
			' The cause dialog gets the old location (Me.), the new one (the locals) and the
			' hardware SID. The members are overwritten only when it returns OK.
			If FormTrasferisciHardwareCausale.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Me.SIDOrganizzazione, Me.SIDArea, Me.SIDSito, Me.SIDBuilding, Me.SIDPiano, Me.SIDRoom, Me.SIDPostazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, Me.SIDHardware) = System.Windows.Forms.DialogResult.OK Then
				MsgBox(My.Resources.L_oggetto_della_chiamata_è_stato_trasferito_correttamente, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
				Me.SIDArea = SIDArea
				Me.SIDSito = SIDSito
				Me.SIDBuilding = SIDBuilding
				Me.SIDPiano = SIDPiano
				Me.SIDRoom = SIDRoom
				Me.SIDPostazione = SIDPostazione
				CaricaMappa()
				RaiseEvent ValoriGiàModificati()
			End If
		End If

	End Sub

	Private Sub ButtonScaricaOggetto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonScaricaOggetto.Click
		Dim FormTrasferisciHardwareCausale As LanleRix.Forms.FormTrasferisciHardwareCausale
		FormTrasferisciHardwareCausale = New LanleRix.Forms.FormTrasferisciHardwareCausale
		' Unloading is a transfer whose six destination levels are all GUID_SISTEMA. The members
		' take that value only after the cause dialog returns OK.
		If FormTrasferisciHardwareCausale.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Me.SIDOrganizzazione, Me.SIDArea, Me.SIDSito, Me.SIDBuilding, Me.SIDPiano, Me.SIDRoom, Me.SIDPostazione, GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA, Me.SIDHardware) = System.Windows.Forms.DialogResult.OK Then
			MsgBox(My.Resources.L_oggetto_della_chiamata_è_stato_trasferito_correttamente, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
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

	Private Sub AlberoGenealogico_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles AlberoGenealogico.AfterSelect

	End Sub

End Class
