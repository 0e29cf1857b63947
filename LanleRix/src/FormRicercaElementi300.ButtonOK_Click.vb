' Turns the search form's inputs into SQL text when OK is pressed. The UUID box and the
' domain-user box are checked first. Then a location scope filter is built from the form's
' SID…Ambito_internal members. The fields of whichever tab is selected become a WHERE clause, and
' that clause feeds count and select statements that share the same joins, conditions and scope.
' The results are stored in form members such as StringaQuerySQLRitorno, StringaCountSQLRitorno
' and TipoQueryRicerca. The form closes only once a complete statement set exists; any failed
' check shows a message and leaves the form open for correction.
Imports LanleRix.StoredProcedures

Partial Public Class FormRicercaElementi300
	Inherits Form

#Region "Codice gestione form"

#Region "Codice da eseguire in chiusura"

	''' <summary>
	''' The form closes only through one of the three Me.Close calls. Each is reached only after
	''' every statement for its tab has been assigned. All other paths show a message, keep the form
	''' open, and end at Application.DoEvents.
	''' </summary>
	Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
		' Holds the parsed document date and its year, month and day as zero-padded text. Only the
		' Hardware branch uses them, to build an ODBC date literal.
		Dim DataSuccessiva As Date = Nothing
		Dim StringaAnnoDataSuccessiva As String = ""
		Dim StringaMeseDataSuccessiva As String = ""
		Dim StringaGiornoDataSuccessiva As String = ""
		' Replaced only when TextBoxUUID holds parsable text. The UUID condition further down is
		' added under that same non-empty check, so the starting value never reaches the SQL.
		Dim UUId As New Guid("00000000-0000-0000-0000-000000000000")
		' Set by two different checks: a UUID that cannot be parsed, or a domain user that
		' IsUserAD does not accept. When it is True, no SQL is built at all and the form stays
		' open.
		Dim UUIDErrato As Boolean = False
		' Passed to LSP.IsUserAD together with the trimmed user name typed in
		' TextBoxUtenteDominioAssociato.
		Dim LoginNTUtenteDominio As String = ""

		' A single SP instance, opened with the form's connection timeout, serves two purposes. It
		' runs the domain-user check and supplies every FormattaStringaPerQuerySQL call. That call
		' prepares typed text before the text is placed inside SQL quotes.
		Dim LSP = New SP(ConnectionTimeOut_internal)

		' Cleared on every click because the scope is built by appending. Without this reset, a
		' second press after a failed attempt would repeat the scope conditions.
		StringaAmbitoRicercaSQL = ""


		'Controllo che il campo UUID contenga un valore Guid
		If Trim(TextBoxUUID.Text) <> "" Then
			' The Guid constructor throws on text that is not a recognised Guid format. The
			' exception message is shown to the user and the flag stops the search, so the error
			' never leaves the click handler.
			Try
				UUId = New Guid(TextBoxUUID.Text)
			Catch ex As Exception
				MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
				UUIDErrato = True
			End Try
		End If

		'Controllo se è stato specificato un utente di dominio come "definition user"
		If Trim(TextBoxUtenteDominioAssociato.Text) <> "" Then
			' This check runs whichever tab is selected. Text left in the domain-user box that
			' IsUserAD rejects therefore blocks a Hardware or Calls search as well, not only a
			' workstation search.
			If LSP.IsUserAD(NomeServer_internal, NomeDataBase_internal, Trim(TextBoxUtenteDominioAssociato.Text), LoginNTUtenteDominio) = False Then
				MsgBox(My.Resources.L_utente_specificato_non_è_un_utente_di_dominio_valido, MsgBoxStyle.Critical, My.Resources.Attenzione)
				' Shares the UUID flag, so either failure alone is enough to skip query building
				' and keep the form open.
				UUIDErrato = True
			End If
		End If


		' Everything below runs only when both input checks passed. Otherwise the method goes
		' straight to DoEvents with no statement changed and the form still open.
		If UUIDErrato = False Then

			'Costruzione query di ricerca
			If SIDOrganizzazioneAmbito_internal <> GUID_NULLO Then
				StringaAmbitoRicercaSQL = StringaAmbitoRicercaSQL & " Postazioni.SIDOrganizzazione = '" & SIDOrganizzazioneAmbito_internal.ToString & "'"
				' Appended with a leading " and " because the organization condition is already
				' present whenever this line runs.
				If SIDAreaAmbito_internal <> GUID_NULLO Then
					StringaAmbitoRicercaSQL = StringaAmbitoRicercaSQL & " and Postazioni.SIDArea = '" & SIDAreaAmbito_internal.ToString & "'"
					If SIDSitoAmbito_internal <> GUID_NULLO Then
						StringaAmbitoRicercaSQL = StringaAmbitoRicercaSQL & " and Postazioni.SIDSito = '" & SIDSitoAmbito_internal.ToString & "'"
						If SIDBuildingAmbito_internal <> GUID_NULLO Then
							StringaAmbitoRicercaSQL = StringaAmbitoRicercaSQL & " and Postazioni.SIDBuilding = '" & SIDBuildingAmbito_internal.ToString & "'"
							If SIDPianoAmbito_internal <> GUID_NULLO Then
								StringaAmbitoRicercaSQL = StringaAmbitoRicercaSQL & " and Postazioni.SIDPiano = '" & SIDPianoAmbito_internal.ToString & "'"
								' Room and workstation follow the same rule: each needs every
								' level above it to be set before it can narrow the search.
								If SIDRoomAmbito_internal <> GUID_NULLO Then
									StringaAmbitoRicercaSQL = StringaAmbitoRicercaSQL & " and Postazioni.SIDRoom = '" & SIDRoomAmbito_internal.ToString & "'"
									If SIDPostazioneAmbito_internal <> GUID_NULLO Then
										StringaAmbitoRicercaSQL = StringaAmbitoRicercaSQL & " and Postazioni.SIDPostazione = '" & SIDPostazioneAmbito_internal.ToString & "'"
									End If
								End If
							End If
						End If
					End If
				End If
			End If

			' Branches on the Name of the selected tab page, comparing it with the Name of each
			' page. The search type therefore comes from the tab in front when OK is pressed.
			' Fields typed on other tabs are ignored, apart from the two checks made above.
			Select Case TabControlRicerca.SelectedTab.Name
				Case TabPageHardware.Name
					' TipoQueryRicerca is set before the emptiness test. It therefore changes to
					' the hardware type even when the message is shown and the form stays open.
					' The workstation branch sets its type only after its test passes.
					TipoQueryRicerca = TipoRicerca.RICERCA_HARDWARE
					' First gate: at least one hardware box must contain non-blank text, and a box
					' holding only spaces counts as empty because of Trim. Passing this gate does
					' not guarantee a WHERE clause, because an unreadable document date adds
					' nothing later on.
					If Trim(TextBoxDescrizioneHardware.Text) <> "" Or Trim(TextBoxSerialNumber.Text) <> "" Or Trim(TextBoxMatricola.Text) <> "" Or Trim(TextBoxDominioWorkgroup.Text) <> "" Or Trim(TextBoxCodiceDocumento.Text) <> "" Or Trim(TextBoxDataDocumento.Text) <> "" Or Trim(TextBoxNomeNetBIOS.Text) <> "" Or Trim(TextBoxIndirizzoMAC.Text) <> "" Or Trim(TextBoxIndirizzoIPv4.Text) <> "" Or Trim(TextBoxIndirizzoIPv6.Text) <> "" Or Trim(TextBoxNote.Text) <> "" Or Trim(TextBoxPartNumber.Text) <> "" Or Trim(TextBoxUUID.Text) <> "" Then
						' Emptied here because conditions are appended one at a time below. Each
						' appended condition decides whether it needs a connector by checking
						' whether this string is still empty.
						StringaWhereSQL = ""

						' The NetBIOS name is the first condition considered, so it never follows
						' another and has no connector combo. The typed value is wrapped in % on
						' both sides, so any NomeNetBIOS that contains the text matches.
						If Trim(TextBoxNomeNetBIOS.Text) <> "" Then
							StringaWhereSQL = StringaWhereSQL & " NomeNetBIOS like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxNomeNetBIOS.Text)) & "%'"
						End If

						If Trim(TextBoxDominioWorkgroup.Text) <> "" Then
							' This pattern repeats for every later field. If an earlier condition
							' exists, the text of this field's combo SelectedItem is inserted as
							' the connector before the new condition. If none exists, the
							' condition opens the clause. No space is added before the connector:
							' its text follows the closing quote of the previous condition
							' directly.
							If StringaWhereSQL <> "" Then
								StringaWhereSQL = StringaWhereSQL & ComboBoxTipoRicercaDominioWorkGroup.SelectedItem & " DominioWorkGroup like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxDominioWorkgroup.Text)) & "%'"
							Else
								StringaWhereSQL = StringaWhereSQL & " DominioWorkGroup like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxDominioWorkgroup.Text)) & "%'"
							End If
						End If

						' Serial number uses the same contains match and connector rule. Its
						' connector comes from ComboBoxTipoRicercaSerialNumber, so each field can
						' be joined to the ones before it in its own way.
						If Trim(TextBoxSerialNumber.Text) <> "" Then
							If StringaWhereSQL <> "" Then
								StringaWhereSQL = StringaWhereSQL & ComboBoxTipoRicercaSerialNumber.SelectedItem & " SerialNumber like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxSerialNumber.Text)) & "%'"
							Else
								StringaWhereSQL = StringaWhereSQL & " SerialNumber like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxSerialNumber.Text)) & "%'"
							End If
						End If

						If Trim(TextBoxMatricola.Text) <> "" Then
							If StringaWhereSQL <> "" Then
								StringaWhereSQL = StringaWhereSQL & ComboBoxTipoRicercaMatricola.SelectedItem & " Matricola like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxMatricola.Text)) & "%'"
							Else
								StringaWhereSQL = StringaWhereSQL & " Matricola like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxMatricola.Text)) & "%'"
							End If
						End If

						' The document-code box filters the NumeroBolla column, not a column named
						' after the box, so a change to the schema name must be made here.
						If Trim(TextBoxCodiceDocumento.Text) <> "" Then
							If StringaWhereSQL <> "" Then
								StringaWhereSQL = StringaWhereSQL & ComboBoxTipoRicercaCodiceDocumento.SelectedItem & " NumeroBolla like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxCodiceDocumento.Text)) & "%'"
							Else
								StringaWhereSQL = StringaWhereSQL & " NumeroBolla like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxCodiceDocumento.Text)) & "%'"
							End If
						End If

						If Trim(TextBoxDataDocumento.Text) <> "" Then
							' IsDate and CDate read the text using the current culture's date
							' format. The same text can therefore yield different dates on
							' machines with different regional settings. Only the date part goes
							' into the SQL.
							If IsDate(TextBoxDataDocumento.Text) = True Then
								DataSuccessiva = CDate(TextBoxDataDocumento.Text)

								' Each part is zero-padded by putting zeros in front and keeping
								' the rightmost characters. Example: 5 March 2021 gives
								' "00002021"→"2021", "003"→"03" and "005"→"05", producing { d
								' '2021-03-05' }.
								StringaAnnoDataSuccessiva = Strings.Right("0000" & DataSuccessiva.Year, 4)
								StringaMeseDataSuccessiva = Strings.Right("00" & DataSuccessiva.Month, 2)
								StringaGiornoDataSuccessiva = Strings.Right("00" & DataSuccessiva.Day, 2)

								If StringaWhereSQL <> "" Then
									' { d 'yyyy-mm-dd' } is the ODBC date escape, so the literal
									' does not depend on how the server reads date strings. The
									' test is equality, not a range, so only DataBolla values
									' equal to that date value match.
									StringaWhereSQL = StringaWhereSQL & ComboBoxTipoRicercaDataDocumento.SelectedItem & " DataBolla = { d '" & StringaAnnoDataSuccessiva & "-" & StringaMeseDataSuccessiva & "-" & StringaGiornoDataSuccessiva & "' }"
								Else
									StringaWhereSQL = StringaWhereSQL & " DataBolla = { d '" & StringaAnnoDataSuccessiva & "-" & StringaMeseDataSuccessiva & "-" & StringaGiornoDataSuccessiva & "' }"
								End If
							Else
								' An unreadable date only produces a warning and the search
								' continues without it. If the date was the only filled box,
								' StringaWhereSQL stays empty and the second gate below reports
								' that no value was entered.
								MsgBox(My.Resources.Il_campo_Data_documento_non_contiene_una_data_valida_La_ricerca_sarà_effettuata_non_tenendo_conto_del_valore_inserito, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
							End If
						End If

						' The hardware description, MAC, IPv4, IPv6 and note fields that follow
						' all use the same contains match. Each one is joined to the earlier
						' conditions through its own combo.
						If Trim(TextBoxDescrizioneHardware.Text) <> "" Then
							If StringaWhereSQL <> "" Then
								StringaWhereSQL = StringaWhereSQL & ComboBoxTipoRicercaDescrizioneHardware.SelectedItem & " DescrizioneHardware like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxDescrizioneHardware.Text)) & "%'"
							Else
								StringaWhereSQL = StringaWhereSQL & " DescrizioneHardware like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxDescrizioneHardware.Text)) & "%'"
							End If
						End If

						If Trim(TextBoxIndirizzoMAC.Text) <> "" Then
							If StringaWhereSQL <> "" Then
								StringaWhereSQL = StringaWhereSQL & ComboBoxTipoRicercaIndirizzoMAC.SelectedItem & " IndirizzoMAC like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxIndirizzoMAC.Text)) & "%'"
							Else
								StringaWhereSQL = StringaWhereSQL & " IndirizzoMAC like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxIndirizzoMAC.Text)) & "%'"
							End If
						End If

						If Trim(TextBoxIndirizzoIPv4.Text) <> "" Then
							If StringaWhereSQL <> "" Then
								StringaWhereSQL = StringaWhereSQL & ComboBoxTipoRicercaIndirizzoIPv4.SelectedItem & " IndirizzoIPv4 like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxIndirizzoIPv4.Text)) & "%'"
							Else
								StringaWhereSQL = StringaWhereSQL & " IndirizzoIPv4 like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxIndirizzoIPv4.Text)) & "%'"
							End If
						End If

						If Trim(TextBoxIndirizzoIPv6.Text) <> "" Then
							If StringaWhereSQL <> "" Then
								StringaWhereSQL = StringaWhereSQL & ComboBoxTipoRicercaIndirizzoIPv6.SelectedItem & " IndirizzoIPv6 like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxIndirizzoIPv6.Text)) & "%'"
							Else
								StringaWhereSQL = StringaWhereSQL & " IndirizzoIPv6 like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxIndirizzoIPv6.Text)) & "%'"
							End If
						End If

						If Trim(TextBoxNote.Text) <> "" Then
							If StringaWhereSQL <> "" Then
								StringaWhereSQL = StringaWhereSQL & ComboBoxTipoRicercaNote.SelectedItem & " Note like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxNote.Text)) & "%'"
							Else
								StringaWhereSQL = StringaWhereSQL & " Note like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxNote.Text)) & "%'"
							End If
						End If

						If Trim(TextBoxPartNumber.Text) <> "" Then
							If StringaWhereSQL <> "" Then
								' PartNumber is the one hardware condition qualified with a table
								' name. It is read from the joined ModelliHardware table rather
								' than from Hardware.
								StringaWhereSQL = StringaWhereSQL & ComboBoxTipoRicercaPartNumber.SelectedItem & " ModelliHardware.PartNumber like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxPartNumber.Text)) & "%'"
							Else
								StringaWhereSQL = StringaWhereSQL & " ModelliHardware.PartNumber like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxPartNumber.Text)) & "%'"
							End If
						End If

						' Uses the Guid parsed earlier instead of the box text, so the SQL carries
						' Guid.ToString's hyphenated form whatever format was typed. Reaching this
						' line with a filled box means the parse succeeded, since a failure would
						' have set UUIDErrato and skipped the whole branch. The match is exact
						' equality, not a contains match.
						If Trim(TextBoxUUID.Text) <> "" Then
							If StringaWhereSQL <> "" Then
								StringaWhereSQL = StringaWhereSQL & ComboBoxTipoRicercaUUID.SelectedItem & " UUID = '" & UUId.ToString() & "'"
							Else
								StringaWhereSQL = StringaWhereSQL & " UUID = '" & UUId.ToString() & "'"
							End If
						End If

						' Second gate, needed because the first one only tests for typed text. It
						' catches the case where the only filled box held a date that could not be
						' read.
						If StringaWhereSQL <> "" Then


						'Stringa select COUNT
						StringaCountSQLRitorno = "Select count(*) as NumeroRecord"
						' The count statement repeats exactly the joins, WHERE clause and scope of
						' the select built below, so the number it returns matches that select's
						' rows. Any change to one statement needs the same change in the other.
						StringaCountSQLRitorno = StringaCountSQLRitorno & " from Hardware"
						' Inner joins drop every hardware row that lacks a matching organization,
						' workstation or model. Such rows appear in neither the count nor the
						' list.
						StringaCountSQLRitorno = StringaCountSQLRitorno & " inner join Organizzazioni"
						StringaCountSQLRitorno = StringaCountSQLRitorno & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
						StringaCountSQLRitorno = StringaCountSQLRitorno & " inner join Postazioni"
						' The workstation is matched on both organization and workstation SID.
						' This join is what makes the Postazioni columns named by the scope
						' available to the hardware search.
						StringaCountSQLRitorno = StringaCountSQLRitorno & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
						StringaCountSQLRitorno = StringaCountSQLRitorno & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
						StringaCountSQLRitorno = StringaCountSQLRitorno & " inner join ModelliHardware"
						' A model is identified by four keys together: organization, hardware
						' type, manufacturer and model SID. All four must match for a hardware row
						' to survive the join.
						StringaCountSQLRitorno = StringaCountSQLRitorno & "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
						StringaCountSQLRitorno = StringaCountSQLRitorno & "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
						StringaCountSQLRitorno = StringaCountSQLRitorno & "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
						StringaCountSQLRitorno = StringaCountSQLRitorno & "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)"

						' The WHERE clause is wrapped in parentheses before the scope is added, so
						' connectors taken from the combos cannot bind across the scope. Example:
						' a clause " A or B" with scope " X and Y" becomes " where ( A or B) and (
						' X and Y)", rather than letting " or B" escape the scope limits.
						If Trim(StringaAmbitoRicercaSQL) <> "" Then
							StringaCountSQLRitorno = StringaCountSQLRitorno & " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
						Else
							' With no scope set, the clause is used as it stands and every
							' organization's matching hardware is returned.
							StringaCountSQLRitorno = StringaCountSQLRitorno & " where " & StringaWhereSQL
						End If

						'Stringa select QUERY
						StringaQuerySQLRitorno = "Select Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, "
						' The select list carries the full location path from Postazioni plus
						' every hardware detail. It also returns the SID keys needed to identify
						' each row's organization, workstation, model, contract and support group.
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " Postazioni.SIDArea, Postazioni.SIDSito,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " Hardware.SIDPostazione, Hardware.SIDHardware,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " Hardware.DataUltimoAggiornamentoAutomatico, "
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " Hardware.NumeroCPU, Hardware.VelocitàCPU,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " Hardware.Matricola, Hardware.SerialNumber, Hardware.VersioneBIOS,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
						' suser_sname turns each stored operator SID into a login name on the
						' server, so the results show readable names instead of binary SIDs.
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " suser_sname(Hardware.SIDOperatoreModifica) as LoginOperatoreModifica, Hardware.DataModifica,"
						' The warranty expiry is not stored. It is computed for every returned row
						' by dbo.FNWarrantyExpiration from the row's organization and hardware
						' SID.
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " suser_sname(Hardware.SIDOperatoreCreazione) as LoginOperatoreCreazione, Hardware.DataCreazione,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " from Hardware"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " inner join Organizzazioni"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " inner join Postazioni"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " inner join ModelliHardware"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & "   on (Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware)"

						' The scope is handled exactly as in the count statement above, so both
						' statements cover the same set of rows.
						If Trim(StringaAmbitoRicercaSQL) <> "" Then
							StringaQuerySQLRitorno = StringaQuerySQLRitorno & " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
						Else
							StringaQuerySQLRitorno = StringaQuerySQLRitorno & " where " & StringaWhereSQL
						End If
						' Results are ordered only by organization description. Rows within one
						' organization have no order set here.
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " order by Organizzazioni.DescrizioneOrganizzazione"

						' Closing the form marks success. It is reached only after both strings
						' are complete, and the strings remain in the form's members after the
						' form closes.
						Me.Close()
						Else
							' Shown when typed text existed but produced no condition, which in
							' this branch means the only filled box held an unreadable date.
							MsgBox(My.Resources.Inserire_almeno_un_valore_per_eseguire_la_ricerca, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
						End If
					Else
						' Shown when every hardware box is blank. TipoQueryRicerca has already
						' been changed to the hardware type by this point.
						MsgBox(My.Resources.Inserire_almeno_un_valore_per_eseguire_la_ricerca, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
					End If

				Case TabPagePostazioni.Name
					' Every workstation field is a plain text check with no value that can be
					' dropped. Passing this gate therefore always produces a non-empty clause, and
					' this branch needs no second gate.
					If Trim(TextBoxDescrizionePostazione.Text) <> "" Or Trim(TextBoxUtenteDominioAssociato.Text) <> "" Or Trim(TextBoxTelefono.Text) <> "" Or Trim(TextBoxeMail.Text) <> "" Or Trim(TextBoxNotePostazione.Text) <> "" Then
						' Set only after the gate passes, unlike the Hardware and Calls branches,
						' which set their type before testing.
						TipoQueryRicerca = TipoRicerca.RICERCA_POSTAZIONE
						StringaWhereSQL = ""

						If Trim(TextBoxDescrizionePostazione.Text) <> "" Then
							' The workstation description opens the clause whenever it is filled,
							' so it has no connector combo of its own.
							StringaWhereSQL = StringaWhereSQL & " DescrizionePostazione like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxDescrizionePostazione.Text)) & "%'"
						End If

						If Trim(TextBoxUtenteDominioAssociato.Text) <> "" Then
							If StringaWhereSQL <> "" Then
								' suser_sid converts the typed login to its SID on the server and
								' compares it with the stored SIDUtenteDominioAssociato. The login
								' was already checked by IsUserAD before any SQL was built.
								StringaWhereSQL = StringaWhereSQL & ComboBoxTipoRicercaUtenteDominioAssociato.SelectedItem & " SIDUtenteDominioAssociato = suser_sid('" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxUtenteDominioAssociato.Text)) & "')"
							Else
								StringaWhereSQL = StringaWhereSQL & " SIDUtenteDominioAssociato = suser_sid('" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxUtenteDominioAssociato.Text)) & "')"
							End If
						End If

						If Trim(TextBoxTelefono.Text) <> "" Then
							If StringaWhereSQL <> "" Then
								StringaWhereSQL = StringaWhereSQL & ComboBoxTipoRicercaTelefono.SelectedItem & " Telefono like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefono.Text)) & "%'"
							Else
								StringaWhereSQL = StringaWhereSQL & " Telefono like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxTelefono.Text)) & "%'"
							End If
						End If

						If Trim(TextBoxeMail.Text) <> "" Then
							If StringaWhereSQL <> "" Then
								' The e-mail, phone and note conditions all use the contains
								' match, each with its own connector combo.
								StringaWhereSQL = StringaWhereSQL & ComboBoxTipoRicercaEMail.SelectedItem & " EMail like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxeMail.Text)) & "%'"
							Else
								StringaWhereSQL = StringaWhereSQL & " EMail like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxeMail.Text)) & "%'"
							End If
						End If

						If Trim(TextBoxNotePostazione.Text) <> "" Then
							If StringaWhereSQL <> "" Then
								StringaWhereSQL = StringaWhereSQL & ComboBoxTipoRicercaNotePostazione.SelectedItem & " NotePostazione like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxNotePostazione.Text)) & "%'"
							Else
								StringaWhereSQL = StringaWhereSQL & " NotePostazione like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxNotePostazione.Text)) & "%'"
							End If
						End If

						'Non deve visualizzare le postazioni di sistema
						StringaWhereSQL = "(" & StringaWhereSQL & ")   and SIDArea <> '" & GUID_SISTEMA.ToString & "'"


						'Stringa select COUNT
						StringaCountSQLRitorno = "Select count(*) as NumeroRecord"
						' Just above, the user's conditions were wrapped in parentheses before the
						' GUID_SISTEMA area test was appended. Connectors such as an "or" picked
						' in a combo therefore cannot override that test. These statements read
						' Postazioni alone, with no joins, and the scope's Postazioni columns
						' apply directly.
						StringaCountSQLRitorno = StringaCountSQLRitorno & " from Postazioni"
						' The WHERE clause already carries its own parentheses from the previous
						' step. It is wrapped again here so the scope combines with the whole
						' clause.
						If Trim(StringaAmbitoRicercaSQL) <> "" Then
							StringaCountSQLRitorno = StringaCountSQLRitorno & " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
						Else
							StringaCountSQLRitorno = StringaCountSQLRitorno & " where " & StringaWhereSQL
						End If

						'Stringa select QUERY
						StringaQuerySQLRitorno = "Select SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " SIDPiano, SIDRoom, SIDPostazione, DescrizionePostazione,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " suser_sname(SIDOperatoreModifica) as LoginOperatoreModifica,"
						' suser_sname turns the associated-user SID back into a login name, the
						' reverse of the suser_sid lookup used in the filter.
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " DataModifica, suser_sname(SIDUtenteDominioAssociato), EMail, Telefono, NotePostazione"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " from Postazioni"
						If Trim(StringaAmbitoRicercaSQL) <> "" Then
							StringaQuerySQLRitorno = StringaQuerySQLRitorno & " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
						Else
							StringaQuerySQLRitorno = StringaQuerySQLRitorno & " where " & StringaWhereSQL
						End If
						' Workstations are listed by description only, across all organizations in
						' the scope.
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " order by DescrizionePostazione"

						' Reached only after the count and the select are both complete, exactly
						' as in the Hardware branch.
						Me.Close()
					Else
						' Shown when all five workstation boxes are blank. In that case
						' TipoQueryRicerca keeps whatever value it had before the click.
						MsgBox(My.Resources.Inserire_almeno_un_valore_per_eseguire_la_ricerca, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
					End If


				Case TabPageChiamate.Name
					' Set before the gate, as in the Hardware branch, so it changes even when the
					' search is refused.
					TipoQueryRicerca = TipoRicerca.RICERCA_TICKET
					' This gate only checks for typed text. The two numeric boxes are read with
					' Val below, so text such as "abc" passes here but adds no condition, and the
					' second gate catches that case.
					If Trim(TextBoxNumeroChiamata.Text) <> "" Or Trim(TextBoxAnnoRiferimento.Text) <> "" Or Trim(TextBoxNoteGuasto.Text) <> "" Then
						StringaWhereSQL = ""

						' Val reads the leading number of the text and returns 0 when there is
						' none, so blank, zero and non-numeric input all leave the call number
						' out. Str puts the number back into text with a leading space for
						' non-negative values. Example: "42" gives " NumeroChiamata =  42", and
						' "12abc" is read as 12.
						If Val(TextBoxNumeroChiamata.Text) <> 0 Then
							StringaWhereSQL = StringaWhereSQL & " NumeroChiamata = " & Str(Val(TextBoxNumeroChiamata.Text))
						End If

						' The reference year follows the same Val and Str rules. A year of 0 is
						' treated as not entered, and its connector comes from
						' ComboBoxTipoRicercaAnnoRiferimento.
						If Val(TextBoxAnnoRiferimento.Text) <> 0 Then
							If StringaWhereSQL <> "" Then
								StringaWhereSQL = StringaWhereSQL & ComboBoxTipoRicercaAnnoRiferimento.SelectedItem & " AnnoRiferimento = " & Str(Val(TextBoxAnnoRiferimento.Text))
							Else
								StringaWhereSQL = StringaWhereSQL & " AnnoRiferimento = " & Str(Val(TextBoxAnnoRiferimento.Text))
							End If
						End If

						' The fault note is the only text condition in this branch. It uses the
						' same contains match as the other tabs.
						If Trim(TextBoxNoteGuasto.Text) <> "" Then
							If StringaWhereSQL <> "" Then
								StringaWhereSQL = StringaWhereSQL & ComboBoxTipoRicercaNoteGuasto.SelectedItem & " NoteGuasto like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxNoteGuasto.Text)) & "%'"
							Else
								StringaWhereSQL = StringaWhereSQL & " NoteGuasto like '%" & LSP.FormattaStringaPerQuerySQL(Trim(TextBoxNoteGuasto.Text)) & "%'"
							End If
						End If

						' Needed because the first gate accepts text that Val turns into 0.
						' Without this check, a lone non-numeric call number would produce a
						' statement ending in an empty " where ".
						If StringaWhereSQL <> "" Then


						'Stringa select COUNT
						StringaCountSQLRitorno = "Select count(*) as NumeroRecord"
						' Every statement in this branch joins the calls to Organizzazioni,
						' Hardware and Postazioni. Postazioni is reached through the hardware's
						' workstation, which is what lets the Postazioni-based scope filter calls.
						' A call whose hardware or workstation row is missing drops out of every
						' count and list.
						StringaCountSQLRitorno = StringaCountSQLRitorno & " from StoricoChiamate"
						StringaCountSQLRitorno = StringaCountSQLRitorno & " inner join Organizzazioni"
						StringaCountSQLRitorno = StringaCountSQLRitorno & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
						StringaCountSQLRitorno = StringaCountSQLRitorno & " inner join Hardware"
						StringaCountSQLRitorno = StringaCountSQLRitorno & " on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
						StringaCountSQLRitorno = StringaCountSQLRitorno & " and StoricoChiamate.SIDHardware = Hardware.SIDHardware)"
						StringaCountSQLRitorno = StringaCountSQLRitorno & " inner join Postazioni"
						StringaCountSQLRitorno = StringaCountSQLRitorno & " on (StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
						StringaCountSQLRitorno = StringaCountSQLRitorno & " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

						' The parenthesised clause and the scope combine exactly as in the other
						' branches. All six statements built in this branch receive the same
						' combination.
						If Trim(StringaAmbitoRicercaSQL) <> "" Then
							StringaCountSQLRitorno = StringaCountSQLRitorno & " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
						Else
							StringaCountSQLRitorno = StringaCountSQLRitorno & " where " & StringaWhereSQL
						End If

						' The select list covers the whole life of a call: opening, assignment,
						' suspension, closure, repair and the three flags, plus the contact
						' details.
						StringaQuerySQLRitorno = "Select StoricoChiamate.SIDOrganizzazione, StoricoChiamate.AnnoRiferimento,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " StoricoChiamate.NumeroChiamata, StoricoChiamate.SIDHardware,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " StoricoChiamate.NomeContatto, StoricoChiamate.TelefonoContatto,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " StoricoChiamate.EmailContatto,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " StoricoChiamate.SIDContratto, StoricoChiamate.SIDPriorità, StoricoChiamate.SIDCopertura,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " StoricoChiamate.DataApertura,"
						' Each operator SID in the call history is turned into a login name by
						' suser_sname, one for each stage of the call.
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " suser_sname(StoricoChiamate.SIDOperatoreApertura) as LoginOperatoreApertura,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " StoricoChiamate.SIDGuasto, StoricoChiamate.NoteGuasto,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " StoricoChiamate.SIDGruppoSupporto, StoricoChiamate.DataAssegnazione,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " suser_sname(StoricoChiamate.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " suser_sname(StoricoChiamate.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " StoricoChiamate.DataSospensione,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " suser_sname(StoricoChiamate.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " StoricoChiamate.SIDSospensione, StoricoChiamate.NoteSospensione, StoricoChiamate.DataChiusura,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " suser_sname(StoricoChiamate.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " StoricoChiamate.SIDRiparazione,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " StoricoChiamate.NoteRiparazione, StoricoChiamate.SIDFlag1, StoricoChiamate.NoteFlag1,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " StoricoChiamate.SIDFlag2, StoricoChiamate.NoteFlag2,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " StoricoChiamate.SIDFlag3, StoricoChiamate.NoteFlag3,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " suser_sname(StoricoChiamate.SIDOperatoreModifica) as LoginOperatoreModifica,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " StoricoChiamate.DataModifica,"
						' The response deadline is computed for each row by
						' dbo.FNDateResponseLimit. It receives the call's organization, year,
						' number, contract, coverage, priority, hardware and opening date.
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " dbo.FNDateResponseLimit(StoricoChiamate.SIDOrganizzazione,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " StoricoChiamate.AnnoRiferimento,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " StoricoChiamate.NumeroChiamata,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & "   StoricoChiamate.SIDContratto,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & "   StoricoChiamate.SIDCopertura,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & "   StoricoChiamate.SIDPriorità,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & "   StoricoChiamate.SIDHardware,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & "   StoricoChiamate.DataApertura) as DataResponseLimite,"
						' The fix deadline takes the same eight arguments as the response
						' deadline, passed through dbo.FNDateFixLimit.
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " dbo.FNDateFixLimit(StoricoChiamate.SIDOrganizzazione,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " StoricoChiamate.AnnoRiferimento,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " StoricoChiamate.NumeroChiamata,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & "   StoricoChiamate.SIDContratto,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & "   StoricoChiamate.SIDCopertura,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & "   StoricoChiamate.SIDPriorità,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & "   StoricoChiamate.SIDHardware,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & "   StoricoChiamate.DataApertura) as DataFixLimite"
						' Total suspension minutes need only the call's key of organization, year
						' and number. The leading comma separates this column from the fix
						' deadline above.
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & "  ,dbo.FNSuspensionTotalTime(StoricoChiamate.SIDOrganizzazione,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & "  StoricoChiamate.AnnoRiferimento,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & "  StoricoChiamate.NumeroChiamata) as MinutiSospensioneTotali"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " from StoricoChiamate"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " inner join Organizzazioni"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " inner join Hardware"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " and StoricoChiamate.SIDHardware = Hardware.SIDHardware)"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " inner join Postazioni"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " on (StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

						If Trim(StringaAmbitoRicercaSQL) <> "" Then
							StringaQuerySQLRitorno = StringaQuerySQLRitorno & " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
						Else
							StringaQuerySQLRitorno = StringaQuerySQLRitorno & " where " & StringaWhereSQL
						End If
						' Calls are ordered by organization description, then by reference year
						' and number, so each organization's calls appear in year and number
						' order.
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & " order by Organizzazioni.DescrizioneOrganizzazione,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & "   StoricoChiamate.AnnoRiferimento,"
						StringaQuerySQLRitorno = StringaQuerySQLRitorno & "   StoricoChiamate.NumeroChiamata"


						'Stringa select COUNT
						StringaCountChiamateFallBackApertePiùMieRitorno = "Select count(*) as NumeroRecord"
						' A second count and select pair is built with the same columns, joins,
						' WHERE clause, scope and ordering. It reads the view
						' VWStoricoChiamateNonAssegnateEAssegnateAMe in place of StoricoChiamate.
						' All three pairs are assigned on every successful calls search.
						StringaCountChiamateFallBackApertePiùMieRitorno = StringaCountChiamateFallBackApertePiùMieRitorno & " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
						StringaCountChiamateFallBackApertePiùMieRitorno = StringaCountChiamateFallBackApertePiùMieRitorno & " inner join Organizzazioni"
						StringaCountChiamateFallBackApertePiùMieRitorno = StringaCountChiamateFallBackApertePiùMieRitorno & "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
						StringaCountChiamateFallBackApertePiùMieRitorno = StringaCountChiamateFallBackApertePiùMieRitorno & " inner join Hardware"
						StringaCountChiamateFallBackApertePiùMieRitorno = StringaCountChiamateFallBackApertePiùMieRitorno & " on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione"
						StringaCountChiamateFallBackApertePiùMieRitorno = StringaCountChiamateFallBackApertePiùMieRitorno & " and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)"
						StringaCountChiamateFallBackApertePiùMieRitorno = StringaCountChiamateFallBackApertePiùMieRitorno & " inner join Postazioni"
						StringaCountChiamateFallBackApertePiùMieRitorno = StringaCountChiamateFallBackApertePiùMieRitorno & " on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
						StringaCountChiamateFallBackApertePiùMieRitorno = StringaCountChiamateFallBackApertePiùMieRitorno & " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

						' The same clause and scope are applied so this pair's count matches its
						' own select.
						If Trim(StringaAmbitoRicercaSQL) <> "" Then
							StringaCountChiamateFallBackApertePiùMieRitorno = StringaCountChiamateFallBackApertePiùMieRitorno & " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
						Else
							StringaCountChiamateFallBackApertePiùMieRitorno = StringaCountChiamateFallBackApertePiùMieRitorno & " where " & StringaWhereSQL
						End If

						'Stringa select QUERY
						StringaQueryChiamateFallBackApertePiùMieRitorno = "Select VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione, VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
						' The column list matches the main calls select column for column, so the
						' results of any of the three pairs have the same shape.
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata, VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " VWStoricoChiamateNonAssegnateEAssegnateAMe.NomeContatto, VWStoricoChiamateNonAssegnateEAssegnateAMe.TelefonoContatto,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " VWStoricoChiamateNonAssegnateEAssegnateAMe.EmailContatto,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto, VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità, VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGuasto, VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteGuasto,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto, VWStoricoChiamateNonAssegnateEAssegnateAMe.DataAssegnazione,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataSospensione,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDSospensione, VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteSospensione, VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDRiparazione,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteRiparazione, VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag1, VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag1,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag2, VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag2,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag3, VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag3,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataModifica,"
						' The computed deadline and suspension columns take their arguments from
						' the view's own columns, so they are computed for the rows the view
						' returns.
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " dbo.FNDateResponseLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataResponseLimite,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " dbo.FNDateFixLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataFixLimite"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & "  ,dbo.FNSuspensionTotalTime(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & "  VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & "  VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali"
						' The joins mirror the main calls statements, with the view's columns in
						' place of StoricoChiamate's.
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " inner join Organizzazioni"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " inner join Hardware"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " inner join Postazioni"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
						' The scope is applied in the same way, so this select returns the rows
						' its count above counts.
						If Trim(StringaAmbitoRicercaSQL) <> "" Then
							StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
						Else
							StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " where " & StringaWhereSQL
						End If
						' Ordered the same way as the main calls list.
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & " order by Organizzazioni.DescrizioneOrganizzazione,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
						StringaQueryChiamateFallBackApertePiùMieRitorno = StringaQueryChiamateFallBackApertePiùMieRitorno & "   VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata"


						'Stringa select COUNT
						StringaCountChiamateFallBackSoloMieRitorno = "Select count(*) as NumeroRecord"
						' A third pair reads VWStoricoChiamateAssegnateAMe, again with identical
						' columns, joins, WHERE clause, scope and ordering. A change to the calls
						' search must be repeated in all three pairs to keep them consistent.
						StringaCountChiamateFallBackSoloMieRitorno = StringaCountChiamateFallBackSoloMieRitorno & " from VWStoricoChiamateAssegnateAMe"
						StringaCountChiamateFallBackSoloMieRitorno = StringaCountChiamateFallBackSoloMieRitorno & " inner join Organizzazioni"
						StringaCountChiamateFallBackSoloMieRitorno = StringaCountChiamateFallBackSoloMieRitorno & "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
						StringaCountChiamateFallBackSoloMieRitorno = StringaCountChiamateFallBackSoloMieRitorno & " inner join Hardware"
						StringaCountChiamateFallBackSoloMieRitorno = StringaCountChiamateFallBackSoloMieRitorno & " on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione"
						StringaCountChiamateFallBackSoloMieRitorno = StringaCountChiamateFallBackSoloMieRitorno & " and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)"
						StringaCountChiamateFallBackSoloMieRitorno = StringaCountChiamateFallBackSoloMieRitorno & " inner join Postazioni"
						StringaCountChiamateFallBackSoloMieRitorno = StringaCountChiamateFallBackSoloMieRitorno & " on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
						StringaCountChiamateFallBackSoloMieRitorno = StringaCountChiamateFallBackSoloMieRitorno & " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

						' Same scope combination as the other pairs.
						If Trim(StringaAmbitoRicercaSQL) <> "" Then
							StringaCountChiamateFallBackSoloMieRitorno = StringaCountChiamateFallBackSoloMieRitorno & " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
						Else
							StringaCountChiamateFallBackSoloMieRitorno = StringaCountChiamateFallBackSoloMieRitorno & " where " & StringaWhereSQL
						End If

						'Stringa select QUERY
						StringaQueryChiamateFallBackSoloMieRitorno = "Select VWStoricoChiamateAssegnateAMe.SIDOrganizzazione, VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " VWStoricoChiamateAssegnateAMe.NumeroChiamata, VWStoricoChiamateAssegnateAMe.SIDHardware,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " VWStoricoChiamateAssegnateAMe.NomeContatto, VWStoricoChiamateAssegnateAMe.TelefonoContatto,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " VWStoricoChiamateAssegnateAMe.EmailContatto,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " VWStoricoChiamateAssegnateAMe.SIDContratto, VWStoricoChiamateAssegnateAMe.SIDPriorità, VWStoricoChiamateAssegnateAMe.SIDCopertura,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " VWStoricoChiamateAssegnateAMe.DataApertura,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " VWStoricoChiamateAssegnateAMe.SIDGuasto, VWStoricoChiamateAssegnateAMe.NoteGuasto,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto, VWStoricoChiamateAssegnateAMe.DataAssegnazione,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " VWStoricoChiamateAssegnateAMe.DataSospensione,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " VWStoricoChiamateAssegnateAMe.SIDSospensione, VWStoricoChiamateAssegnateAMe.NoteSospensione, VWStoricoChiamateAssegnateAMe.DataChiusura,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " VWStoricoChiamateAssegnateAMe.SIDRiparazione,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " VWStoricoChiamateAssegnateAMe.NoteRiparazione, VWStoricoChiamateAssegnateAMe.SIDFlag1, VWStoricoChiamateAssegnateAMe.NoteFlag1,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " VWStoricoChiamateAssegnateAMe.SIDFlag2, VWStoricoChiamateAssegnateAMe.NoteFlag2,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " VWStoricoChiamateAssegnateAMe.SIDFlag3, VWStoricoChiamateAssegnateAMe.NoteFlag3,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " VWStoricoChiamateAssegnateAMe.DataModifica,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " dbo.FNDateResponseLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " VWStoricoChiamateAssegnateAMe.NumeroChiamata,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & "   VWStoricoChiamateAssegnateAMe.SIDContratto,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & "   VWStoricoChiamateAssegnateAMe.SIDCopertura,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & "   VWStoricoChiamateAssegnateAMe.SIDPriorità,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & "   VWStoricoChiamateAssegnateAMe.SIDHardware,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataResponseLimite,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " dbo.FNDateFixLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " VWStoricoChiamateAssegnateAMe.NumeroChiamata,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & "   VWStoricoChiamateAssegnateAMe.SIDContratto,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & "   VWStoricoChiamateAssegnateAMe.SIDCopertura,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & "   VWStoricoChiamateAssegnateAMe.SIDPriorità,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & "   VWStoricoChiamateAssegnateAMe.SIDHardware,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataFixLimite"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & "  ,dbo.FNSuspensionTotalTime(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & "  VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & "  VWStoricoChiamateAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " from VWStoricoChiamateAssegnateAMe"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " inner join Organizzazioni"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " inner join Hardware"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " inner join Postazioni"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
						' This closes the last of the six statements built from the same WHERE
						' clause and scope.
						If Trim(StringaAmbitoRicercaSQL) <> "" Then
							StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
						Else
							StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " where " & StringaWhereSQL
						End If
						' Ordered by organization, year and number, like the other two call lists.
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & " order by Organizzazioni.DescrizioneOrganizzazione,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
						StringaQueryChiamateFallBackSoloMieRitorno = StringaQueryChiamateFallBackSoloMieRitorno & "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"

						' Closes only after all six call statements, three counts and three
						' selects, have been assigned.
						Me.Close()
						Else
							' Shown when the only typed values produced no condition, for example
							' a call number or year that Val reads as 0.
							MsgBox(My.Resources.Inserire_almeno_un_valore_per_eseguire_la_ricerca, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
						End If
					Else
						' Shown when all three call boxes are blank. TipoQueryRicerca has already
						' been set to the calls type by this point.
						MsgBox(My.Resources.Inserire_almeno_un_valore_per_eseguire_la_ricerca, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
					End If

			End Select

		End If

		' Runs on every path, including after Me.Close and after a refused search. It lets pending
		' window messages such as the close and repaint be handled before the click handler
		' returns.
		Application.DoEvents()

	End Sub

#End Region

#End Region

End Class
