' Builds the HTML fragment that shows one changed field of a call in a change log: the field's
' localized label, the old value struck through in gray, and the new value in bold maroon. A
' single method picks a branch by field code, then reads one of three argument pairs: the string
' pair for identifiers and free text, the date pair for timestamps, or the operator pair for
' operator fields. Identifiers become readable text through lookup functions scoped by
' SIDOrganizzazione_internal. Free text goes through CodificaValore, and unset identifiers or
' dates become StringaNulla_internal. Every branch appends in the same order (label, prefix, old
' value, middle markup, new value, closing tags), so each fragment's tags stay balanced.
Imports System.Data.SqlTypes
Imports System.Net
Imports LanleRix.StoredProcedures

Partial Public Class FormLogModifiche
	Inherits System.Windows.Forms.Form

#Region "Variabili"

#End Region

#Region "Procedure"
	''' <summary>
	''' Returns the fragment for a single field change. Only the argument pair that the chosen
	''' branch needs is read, and the others are ignored, so callers can pass any value in the
	''' unused slots. For lookup fields, the old value is resolved before the new one, so each call
	''' makes two lookups, each scoped by SIDOrganizzazione_internal. The result is markup, not
	''' plain text, so it must be shown in a control that renders HTML; a plain label would show the
	''' raw tags.
	''' </summary>
	Public Function NomeCampoChiamataModificato350(ByVal CodiceCampoModificato As CodiceCampoModificatoInChiamata350, _
	 ByVal OperatoreVecchio As String, _
	 ByVal OperatoreNuovo As String, _
	 ByVal ValoreStringaVecchio As String, _
	 ByVal ValoreStringaNuovo As String, _
	 ByVal ValoreDataVecchio As Date, _
	 ByVal ValoreDataNuovo As Date) As String

		' Starts as an empty string, so a field code that matches no Case returns "" rather than
		' Nothing, and callers can test the result by length.
		Dim DescrizioneCampo As String = ""
		' Opens the gray strikethrough run that wraps the old value. It is closed only by
		' DelSuffix, so every branch that appends this prefix must also append DelSuffix after the
		' old value.
		Dim DelPrefix As String = "<del><font color=""gray"">"
		' Closes the two tags opened by DelPrefix, then puts the text of My.Resources.A,
		' lowercased, in black between two non-breaking spaces. Finally it opens the maroon bold
		' run that holds the new value. Because the resource is read each time the method runs,
		' the joining word follows the current UI culture.
		Dim DelSuffix As String = "</font></del>&nbsp;<font color=""black"">" & My.Resources.A.ToLower & "</font>&nbsp;<font color=""maroon""><strong>"
		' Closes exactly the two tags that DelSuffix leaves open. If a branch left it out, the
		' maroon bold formatting would run into whatever markup the caller appends next.
		Dim EndSuffix As String = "</strong></font>"

		' The Select has no Case Else, so an unlisted field code skips every branch and the empty
		' string set above is returned.
		Select Case CodiceCampoModificato
			Case CodiceCampoModificatoInChiamata350.CampoStatusChiamata
				'- Recupero eventuali informazioni su pagina 3 chiamata (status)
				DescrizioneCampo = My.Resources.Status & " " & My.Resources.da & " " & DelPrefix
				' The stored status is text, so Val reads its leading number and CByte narrows it
				' before the cast to StatusChiamata. For example, "3" gives Val 3 and byte 3, and
				' "" or a non-numeric string gives 0. A value such as "2.6" is rounded by CByte to
				' 3. The ", " separator and True are passed through to
				' StatusChiamataDescrizione350 unchanged.
				DescrizioneCampo = DescrizioneCampo & ModuliComuni_internal.StatusChiamataDescrizione350(CType(CByte(Val(ValoreStringaVecchio)), StatusChiamata), ", ", True) & DelSuffix
				' Same conversion for the new status. A number outside 0 to 255, such as "300",
				' makes CByte throw an OverflowException, which leaves this method without a
				' result.
				DescrizioneCampo = DescrizioneCampo & ModuliComuni_internal.StatusChiamataDescrizione350(CType(CByte(Val(ValoreStringaNuovo)), StatusChiamata), ", ", True) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoTipoOggetto
				'- Recupero eventuali informazioni su pagina 4 chiamata (Tipo oggetto)
				DescrizioneCampo = My.Resources.Tipo_oggetto_della_chiamata & " " & My.Resources.da & " " & DelPrefix
				' The object type identifier goes to the lookup exactly as received, with no
				' Guid.Empty test. Whatever RecuperaDescrizioneTipoOggettoChiamata returns for an
				' empty or unset value is what appears.
				DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneTipoOggettoChiamata(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelSuffix
				' The new type is resolved with a second, separate lookup, so the two sides can
				' show different descriptions even when they belong to the same organization.
				DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneTipoOggettoChiamata(SIDOrganizzazione_internal, ValoreStringaNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoSIDOggetto
				'- Recupero eventuali informazioni su pagina 4 chiamata (Oggetto chiamata)
				DescrizioneCampo = My.Resources.Oggetto_della_chiamata & " " & My.Resources.da & " " & DelPrefix
				' Same pattern as the object type above, but RecuperaStringaOggettoChiamata turns
				' the identifier of the call's object into display text.
				DescrizioneCampo = DescrizioneCampo & RecuperaStringaOggettoChiamata(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & RecuperaStringaOggettoChiamata(SIDOrganizzazione_internal, ValoreStringaNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoSIDFornitoreSupporto
				'- Recupero eventuali informazioni su pagina 5 chiamata (Fornitore)
				DescrizioneCampo = My.Resources.Fornitore_supporto & " " & My.Resources.da & " " & DelPrefix
				' Guid.Empty.ToString yields the 36-character all-zero form with hyphens, and only
				' a string equal to it skips the lookup. A Nothing string compares like "" in
				' Visual Basic, so it is unequal and still reaches RecuperaDescrizioneFornitore,
				' as does a braced or otherwise differently formatted empty GUID.
				If ValoreStringaVecchio <> Guid.Empty.ToString Then
					DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneFornitore(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelSuffix
				Else
					' StringaNulla_internal is the same placeholder used for unset dates, so every
					' kind of "no value" looks alike in the log.
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If

				If ValoreStringaNuovo <> Guid.Empty.ToString Then
					' The new supplier is tested on its own, so one side can show a supplier name
					' while the other shows the placeholder.
					DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneFornitore(SIDOrganizzazione_internal, ValoreStringaNuovo) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoSIDContratto
				'- Recupero eventuali informazioni su pagina 5 chiamata (Contratto)
				DescrizioneCampo = My.Resources.Contratto & " " & My.Resources.da & " " & DelPrefix
				' The contract identifier is looked up without a Guid.Empty test, unlike the
				' supplier branch, so an empty identifier is passed to
				' RecuperaDescrizioneContratto.
				DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneContratto(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneContratto(SIDOrganizzazione_internal, ValoreStringaNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoSIDPriorità
				'- Recupero eventuali informazioni su pagina 5 chiamata (Tipo priorità)
				DescrizioneCampo = My.Resources.Tipo_priorità & " " & My.Resources.da & " " & DelPrefix
				' The priority type is resolved directly by RecuperaDescrizionePriorità, old value
				' first and then new, with no placeholder substitution here.
				DescrizioneCampo = DescrizioneCampo & RecuperaDescrizionePriorità(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & RecuperaDescrizionePriorità(SIDOrganizzazione_internal, ValoreStringaNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoSIDCopertura
				'- Recupero eventuali informazioni su pagina 6 chiamata (Tipo Copertura )
				DescrizioneCampo = My.Resources.Tipo_copertura & " " & My.Resources.da & " " & DelPrefix
				' The coverage type follows the same direct-lookup pattern; any placeholder text
				' has to come from RecuperaDescrizioneCopertura itself.
				DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneCopertura(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneCopertura(SIDOrganizzazione_internal, ValoreStringaNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoDataResponseLimit
				'- Recupero eventuali informazioni su pagina 6 chiamata (Data scadenza assegnazione)
				DescrizioneCampo = My.Resources.Data_scadenza_assegnazione & " " & My.Resources.da & " " & DelPrefix
				' SqlDateTime.MinValue is the lowest date SQL Server's datetime type can hold, and
				' here it means "not set", shown as StringaNulla_internal. Only that exact value
				' counts: a default Date (Nothing, the first day of year 1) is a different value
				' and gets formatted like any real date.
				If ValoreDataVecchio <> SqlDateTime.MinValue Then
					' Format applies the pattern in FormatoDataOraLunga_internal with the current
					' culture, so the same stored date can read differently under another regional
					' setting.
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataVecchio, FormatoDataOraLunga_internal) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If
				If ValoreDataNuovo <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataNuovo, FormatoDataOraLunga_internal) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoDataStartProcessingLimit
				'- Recupero eventuali informazioni su pagina 6 chiamata (Data scadenza inizio lavorazione)
				DescrizioneCampo = My.Resources.Data_scadenza_inizio_lavorazione & " " & My.Resources.da & " " & DelPrefix
				' Same sentinel test as the response-limit branch; only the label differs. The
				' start-of-processing deadline is read from the date pair, and both string
				' arguments are ignored.
				If ValoreDataVecchio <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataVecchio, FormatoDataOraLunga_internal) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If
				If ValoreDataNuovo <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataNuovo, FormatoDataOraLunga_internal) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoDataFixLimit
				'- Recupero eventuali informazioni su pagina 6 chiamata (Data scadenza chiusura)
				DescrizioneCampo = My.Resources.Data_scadenza_chiusura & " " & My.Resources.da & " " & DelPrefix
				' The closing deadline uses the same rule: the SqlDateTime.MinValue sentinel gives
				' the placeholder, and anything else is formatted with
				' FormatoDataOraLunga_internal.
				If ValoreDataVecchio <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataVecchio, FormatoDataOraLunga_internal) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If
				If ValoreDataNuovo <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataNuovo, FormatoDataOraLunga_internal) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoCodiceChiamataEsterna
				'- Recupero eventuali informazioni su pagina 6 chiamata (Codice del ticket esterno )
				DescrizioneCampo = My.Resources.Codice_del_ticket_esterno & " " & My.Resources.da & " " & DelPrefix
				' Free-text values are HTML-encoded so that characters such as <, > and & typed
				' into the ticket show as text and do not alter the surrounding markup.
				' CodificaValore returns Nothing for Nothing, and & treats Nothing as an
				' empty string, so a missing value leaves nothing between the tags.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoDataScadenzaAttività
				'- Recupero eventuali informazioni su pagina 7 chiamata (DataScadenzaAttivita)
				DescrizioneCampo = My.Resources.Data_scadenza_attività & " " & My.Resources.da & " " & DelPrefix
				' The activity due date is tested and formatted exactly like the other date
				' fields; old and new sides are decided independently, so a date can be shown
				' changing to or from the placeholder.
				If ValoreDataVecchio <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataVecchio, FormatoDataOraLunga_internal) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If
				If ValoreDataNuovo <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataNuovo, FormatoDataOraLunga_internal) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoPercentualeCompletamento
				'- Recupero eventuali informazioni su pagina 7 chiamata (% di completamento)
				DescrizioneCampo = My.Resources.Percentuale_completamento & " " & My.Resources.da & " " & DelPrefix
				' The percent sign is appended after encoding, outside the value. For example,
				' "40" and "75" render as 40% struck through and 75% in bold. An empty value still
				' prints a lone "%".
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaVecchio) & "%" & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaNuovo) & "%" & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoSIDTipoProblema1
				'- Recupero eventuali informazioni su pagina 8 chiamata (Tipo problema di primo livello)
				DescrizioneCampo = My.Resources.Tipo_problema_di_primo_livello & " " & My.Resources.da & " " & DelPrefix
				' The three problem-type levels share this pattern, each with its own lookup
				' function. An all-zero identifier shows the placeholder on that side only.
				If ValoreStringaVecchio <> Guid.Empty.ToString Then
					DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneTipoProblema1(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If
				If ValoreStringaNuovo <> Guid.Empty.ToString Then
					DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneTipoProblema1(SIDOrganizzazione_internal, ValoreStringaNuovo) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoSIDTipoProblema2
				'- Recupero eventuali informazioni su pagina 8 chiamata (Tipo problema di secondo livello)
				DescrizioneCampo = My.Resources.Tipo_problema_di_secondo_livello & " " & My.Resources.da & " " & DelPrefix
				If ValoreStringaVecchio <> Guid.Empty.ToString Then
					' The second-level problem type is resolved by
					' RecuperaDescrizioneTipoProblema2, so changing its lookup does not affect the
					' first or third level.
					DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneTipoProblema2(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If
				If ValoreStringaNuovo <> Guid.Empty.ToString Then
					DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneTipoProblema2(SIDOrganizzazione_internal, ValoreStringaNuovo) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoSIDTipoProblema3
				'- Recupero eventuali informazioni su pagina 8 chiamata (Tipo problema di terzo livello)
				DescrizioneCampo = My.Resources.Tipo_problema_di_terzo_livello & " " & My.Resources.da & " " & DelPrefix
				If ValoreStringaVecchio <> Guid.Empty.ToString Then
					' The third level calls RecuperaDescrizioneTipoProblema3 with the same
					' Guid.Empty guard for both sides.
					DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneTipoProblema3(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If
				If ValoreStringaNuovo <> Guid.Empty.ToString Then
					DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneTipoProblema3(SIDOrganizzazione_internal, ValoreStringaNuovo) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoTitoloProblema
				'- Recupero eventuali informazioni su pagina 8 chiamata (Titolo problema)
				DescrizioneCampo = My.Resources.Titolo_problema & " " & My.Resources.da & " " & DelPrefix
				' For example, old "Printer off" and new "Printer on" give the label, a space, the
				' "da" resource, a space, the gray struck "Printer off", the black joining word,
				' and then "Printer on" in bold maroon.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoNoteProblema
				'- Recupero eventuali informazioni su pagina 8 chiamata (Descrizione)
				DescrizioneCampo = My.Resources.Note_problema & " " & My.Resources.da & " " & DelPrefix
				' Problem notes are free text entered by users, so they get the same encoding as
				' the title before going between the tags.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoSIDPostazioneContatto
				'- Recupero eventuali informazioni su pagina 9 chiamata (Contatto del ticket)
				DescrizioneCampo = My.Resources.Contatto_del_ticket & " " & My.Resources.da & " " & DelPrefix
				If ValoreStringaVecchio <> Guid.Empty.ToString Then
					' The contact's workstation identifier is checked against the all-zero GUID
					' before RecuperaDescrizionePostazione is called. A cleared contact therefore
					' shows the placeholder instead of a lookup result.
					DescrizioneCampo = DescrizioneCampo & RecuperaDescrizionePostazione(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If
				If ValoreStringaNuovo <> Guid.Empty.ToString Then
					DescrizioneCampo = DescrizioneCampo & RecuperaDescrizionePostazione(SIDOrganizzazione_internal, ValoreStringaNuovo) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If


			Case CodiceCampoModificatoInChiamata350.CampoContattoAlternativoNome
				'- Recupero eventuali informazioni su pagina 9 chiamata (Nome nuovo contatto)
				DescrizioneCampo = My.Resources.Nome_contatto & " " & My.Resources.da & " " & DelPrefix
				' The alternative contact's fields are stored as plain strings, not identifiers,
				' so they are encoded and shown as typed, with no lookup.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoContattoAlternativoTelefono
				'- Recupero eventuali informazioni su pagina 9 chiamata (Telefono nuovo contatto)
				DescrizioneCampo = My.Resources.Telefono_contatto_alternativo & " " & My.Resources.da & " " & DelPrefix
				' The phone number is treated as free text too, so any spaces, signs or letters in
				' it are kept as entered.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoContattoAlternativoEmail
				'- Recupero eventuali informazioni su pagina 9 chiamata (Indirizzo e-Mail nuovo contatto)
				DescrizioneCampo = My.Resources.eMail_contatto_alternativo & " " & My.Resources.da & " " & DelPrefix
				' The e-mail address is encoded like any other text; no link markup is added
				' around it.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoContattoAlternativoIndirizzo
				'- Recupero eventuali informazioni su pagina 9 chiamata (Indirizzo nuovo contatto)
				DescrizioneCampo = My.Resources.Indirizzo_contatto & " " & My.Resources.da & " " & DelPrefix
				' The address string may hold characters such as & or <, which the encoding keeps
				' from being read as markup.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoContattoAlternativoNote
				'- Recupero eventuali informazioni su pagina 9 chiamata (Note nuovo contatto)
				DescrizioneCampo = My.Resources.Note_contatto & " " & My.Resources.da & " " & DelPrefix
				' The alternative contact's notes follow the same encode-and-show path as the
				' other contact fields.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoSIDTipoGruppoSupporto1
				'- Recupero eventuali informazioni su pagina 10 chiamata (Tipo gruppo supporto di primo livello )
				DescrizioneCampo = My.Resources.Tipo_gruppo_supporto_di_primo_livello & " " & My.Resources.da & " " & DelPrefix
				If ValoreStringaVecchio <> Guid.Empty.ToString Then
					' The three support-group-type levels mirror the problem-type levels: an
					' all-zero identifier gives the placeholder, and anything else goes to that
					' level's own lookup.
					DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneTipoGruppoSupporto1(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If
				If ValoreStringaNuovo <> Guid.Empty.ToString Then
					DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneTipoGruppoSupporto1(SIDOrganizzazione_internal, ValoreStringaNuovo) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoSIDTipoGruppoSupporto2
				'- Recupero eventuali informazioni su pagina 10 chiamata (Tipo gruppo supporto di secondo livello )
				DescrizioneCampo = My.Resources.Tipo_gruppo_supporto_di_secondo_livello & " " & My.Resources.da & " " & DelPrefix
				If ValoreStringaVecchio <> Guid.Empty.ToString Then
					' The second-level group type is resolved by
					' RecuperaDescrizioneTipoGruppoSupporto2, with the same empty-identifier test
					' applied to each side.
					DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneTipoGruppoSupporto2(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If
				If ValoreStringaNuovo <> Guid.Empty.ToString Then
					DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneTipoGruppoSupporto2(SIDOrganizzazione_internal, ValoreStringaNuovo) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoSIDGruppoSupporto
				'- Recupero eventuali informazioni su pagina 10 chiamata (Gruppo supporto)
				DescrizioneCampo = My.Resources.Gruppo_supporto & " " & My.Resources.da & " " & DelPrefix
				' The support group itself, unlike its type levels, is passed straight to
				' RecuperaDescrizioneGruppoSupporto with no Guid.Empty test.
				DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneGruppoSupporto(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneGruppoSupporto(SIDOrganizzazione_internal, ValoreStringaNuovo) & EndSuffix


			Case CodiceCampoModificatoInChiamata350.CampoSIDOperatoreAssegnato
				'- Recupero eventuali informazioni su pagina 11 chiamata (Operatore assegnato)
				DescrizioneCampo = My.Resources.Operatore_assegnato & " " & My.Resources.da & " " & DelPrefix
				' The operator branches ignore ValoreStringaVecchio and ValoreStringaNuovo and
				' read only OperatoreVecchio and OperatoreNuovo. The caller must therefore pass
				' operator names that are already resolved; this method does no lookup for them.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(OperatoreVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(OperatoreNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoDataPrimaAssegnazione
				'- Recupero eventuali informazioni su pagina 11 chiamata (Data prima assegnazione)
				DescrizioneCampo = My.Resources.Data_prima_assegnazione_a_operatore & " " & My.Resources.da & " " & DelPrefix
				' The date of first assignment comes from the date pair and follows the shared
				' sentinel rule.
				If ValoreDataVecchio <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataVecchio, FormatoDataOraLunga_internal) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If
				If ValoreDataNuovo <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataNuovo, FormatoDataOraLunga_internal) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoSIDOperatorePrimaAssegnazione
				'- Recupero eventuali informazioni su pagina 11 chiamata (Operatore prima assegnazione)
				DescrizioneCampo = My.Resources.Operatore_prima_assegnazione & " " & My.Resources.da & " " & DelPrefix
				' The first-assignment operator, like every operator field, is encoded text
				' supplied by the caller.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(OperatoreVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(OperatoreNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoDataAssegnazioneCorrente
				'- Recupero eventuali informazioni su pagina 11 chiamata (Data assegnazione corrente)
				DescrizioneCampo = My.Resources.Data_assegnazione_corrente & " " & My.Resources.da & " " & DelPrefix
				' The current-assignment date uses the same sentinel test, so reassigning a call
				' to nobody can show as a date changing to the placeholder.
				If ValoreDataVecchio <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataVecchio, FormatoDataOraLunga_internal) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If
				If ValoreDataNuovo <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataNuovo, FormatoDataOraLunga_internal) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoSIDOperatoreAssegnazione
				'- Recupero eventuali informazioni su pagina 11 chiamata (Operatore assegnazione corrente)
				DescrizioneCampo = My.Resources.Operatore_assegnazione & " " & My.Resources.da & " " & DelPrefix
				' Same operator-pair handling as above; only the label resource changes.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(OperatoreVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(OperatoreNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoDataPrimaLavorazione
				'- Recupero eventuali informazioni su pagina 11 chiamata (Data prima lavorazione)
				DescrizioneCampo = My.Resources.Data_prima_lavorazione & " " & My.Resources.da & " " & DelPrefix
				' The first-processing date is formatted with the shared long date-time pattern
				' when it is not the sentinel.
				If ValoreDataVecchio <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataVecchio, FormatoDataOraLunga_internal) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If
				If ValoreDataNuovo <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataNuovo, FormatoDataOraLunga_internal) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoSIDOperatorePrimaLavorazione
				'- Recupero eventuali informazioni su pagina 11 chiamata (Operatore prima lavorazione)
				DescrizioneCampo = My.Resources.Operatore_prima_lavorazione & " " & My.Resources.da & " " & DelPrefix
				' The first-processing operator is read from the operator pair and encoded.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(OperatoreVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(OperatoreNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoDataLavorazioneCorrente
				'- Recupero eventuali informazioni su pagina 11 chiamata (Data lavorazione corrente)
				DescrizioneCampo = My.Resources.Data_lavorazione_corrente & " " & My.Resources.da & " " & DelPrefix
				' The current-processing date follows the same two independent tests, one for the
				' old side and one for the new.
				If ValoreDataVecchio <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataVecchio, FormatoDataOraLunga_internal) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If
				If ValoreDataNuovo <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataNuovo, FormatoDataOraLunga_internal) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoSIDSospensione
				'- Recupero eventuali informazioni su pagina 12 chiamata (Sospensione)
				DescrizioneCampo = My.Resources.Sospensione & " " & My.Resources.da & " " & DelPrefix
				' The suspension identifier uses the Guid.Empty guard before
				' RecuperaDescrizioneSospensione is called, so lifting a suspension can show as a
				' reason changing to the placeholder.
				If ValoreStringaVecchio <> Guid.Empty.ToString Then
					DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneSospensione(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If
				If ValoreStringaNuovo <> Guid.Empty.ToString Then
					DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneSospensione(SIDOrganizzazione_internal, ValoreStringaNuovo) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoDataSospensione
				'- Recupero eventuali informazioni su pagina 12 chiamata (Data sospensione)
				DescrizioneCampo = My.Resources.Data_sospensione & " " & My.Resources.da & " " & DelPrefix
				' The suspension date is read from the date pair, and the SqlDateTime.MinValue
				' sentinel means no suspension date.
				If ValoreDataVecchio <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataVecchio, FormatoDataOraLunga_internal) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If
				If ValoreDataNuovo <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataNuovo, FormatoDataOraLunga_internal) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoSIDOperatoreSospensione
				'- Recupero eventuali informazioni su pagina 12 chiamata (Operatore sospensione)
				DescrizioneCampo = My.Resources.Operatore_sospensione & " " & My.Resources.da & " " & DelPrefix
				' The suspension operator comes from the operator pair, encoded like the other
				' operator fields.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(OperatoreVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(OperatoreNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.ELIMINATO_CampoNoteSospensione
				'- Recupero eventuali informazioni su pagina 12 chiamata (Note sospensione)
				DescrizioneCampo = My.Resources.Note_sospensione & " " & My.Resources.da & " " & DelPrefix
				' This enum member still has a branch, so any record carrying this code is
				' rendered as encoded free text under the Note_sospensione label instead of
				' returning an empty string.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoSIDFlag1
				'- Recupero eventuali informazioni su pagina 13 chiamata (Flag1)
				DescrizioneCampo = My.Resources.Flag1 & " " & My.Resources.da & " " & DelPrefix
				' Flag identifiers go straight to RecuperaDescrizioneFlag1 for both sides, with no
				' empty-identifier test.
				DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneFlag1(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneFlag1(SIDOrganizzazione_internal, ValoreStringaNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoNoteFlag1
				'- Recupero eventuali informazioni su pagina 13 chiamata (Note Flag1)
				DescrizioneCampo = My.Resources.Note_Flag1 & " " & My.Resources.da & " " & DelPrefix
				' Each flag's notes are a separate free-text field with its own label, encoded
				' before display.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoSIDFlag2
				'- Recupero eventuali informazioni su pagina 13 chiamata (Flag2)
				DescrizioneCampo = My.Resources.Flag2 & " " & My.Resources.da & " " & DelPrefix
				' Flag2 uses its own lookup function, so the description source can differ per
				' flag.
				DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneFlag2(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneFlag2(SIDOrganizzazione_internal, ValoreStringaNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoNoteFlag2
				'- Recupero eventuali informazioni su pagina 13 chiamata (Note Flag2)
				DescrizioneCampo = My.Resources.Note_Flag2 & " " & My.Resources.da & " " & DelPrefix
				' Notes for Flag2 follow the same encoding path as the other notes.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoSIDFlag3
				'- Recupero eventuali informazioni su pagina 13 chiamata (Flag3)
				DescrizioneCampo = My.Resources.Flag3 & " " & My.Resources.da & " " & DelPrefix
				' Flag3 is resolved by RecuperaDescrizioneFlag3, old value first and then new.
				DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneFlag3(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneFlag3(SIDOrganizzazione_internal, ValoreStringaNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoNoteFlag3
				'- Recupero eventuali informazioni su pagina 13 chiamata (Note Flag3)
				DescrizioneCampo = My.Resources.Note_Flag3 & " " & My.Resources.da & " " & DelPrefix
				' Notes for Flag3 are encoded in the same way as the other flag notes.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoSIDTipoSoluzione1
				'- Recupero eventuali informazioni su pagina 14 chiamata (Tipo soluzione di primo livello )
				DescrizioneCampo = My.Resources.Tipo_soluzione_di_primo_livello & " " & My.Resources.da & " " & DelPrefix
				' The three solution-type levels use the Guid.Empty guard, with a separate lookup
				' for each level.
				If ValoreStringaVecchio <> Guid.Empty.ToString Then
					DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneTipoSoluzione1(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If
				If ValoreStringaNuovo <> Guid.Empty.ToString Then
					DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneTipoSoluzione1(SIDOrganizzazione_internal, ValoreStringaNuovo) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoSIDTipoSoluzione2
				'- Recupero eventuali informazioni su pagina 14 chiamata (Tipo soluzione di secondo livello )
				DescrizioneCampo = My.Resources.Tipo_soluzione_di_secondo_livello & " " & My.Resources.da & " " & DelPrefix
				If ValoreStringaVecchio <> Guid.Empty.ToString Then
					' The second-level solution type is resolved by
					' RecuperaDescrizioneTipoSoluzione2 unless that side holds the all-zero
					' identifier.
					DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneTipoSoluzione2(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If

				If ValoreStringaNuovo <> Guid.Empty.ToString Then
					DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneTipoSoluzione2(SIDOrganizzazione_internal, ValoreStringaNuovo) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoSIDTipoSoluzione3
				'- Recupero eventuali informazioni su pagina 14 chiamata (Tipo soluzione di terzo livello )
				DescrizioneCampo = My.Resources.Tipo_soluzione_di_terzo_livello & " " & My.Resources.da & " " & DelPrefix
				If ValoreStringaVecchio <> Guid.Empty.ToString Then
					' The third level applies the same guard to both sides, each decided on its
					' own.
					DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneTipoSoluzione3(SIDOrganizzazione_internal, ValoreStringaVecchio) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If
				If ValoreStringaNuovo <> Guid.Empty.ToString Then
					DescrizioneCampo = DescrizioneCampo & RecuperaDescrizioneTipoSoluzione3(SIDOrganizzazione_internal, ValoreStringaNuovo) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoNoteSoluzione
				'- Recupero eventuali informazioni su pagina 14 chiamata (Note soluzione)
				DescrizioneCampo = My.Resources.Note_soluzione & " " & My.Resources.da & " " & DelPrefix
				' Solution notes are free text and are encoded so the wording shows literally.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoDataChiusura
				'- Recupero eventuali informazioni su pagina 17 chiamata (Data chiusura)
				DescrizioneCampo = My.Resources.Data_chiusura & " " & My.Resources.da & " " & DelPrefix
				' The closing date follows the shared sentinel rule. A call that has not been
				' closed shows the placeholder on that side.
				If ValoreDataVecchio <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataVecchio, FormatoDataOraLunga_internal) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If
				If ValoreDataNuovo <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataNuovo, FormatoDataOraLunga_internal) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoSIDOperatoreChiusura
				'- Recupero eventuali informazioni su pagina 17 chiamata (Operatore chiusura)
				DescrizioneCampo = My.Resources.Operatore_chiusura & " " & My.Resources.da & " " & DelPrefix
				' The closing operator is read from the operator pair and encoded.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(OperatoreVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(OperatoreNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoDataValutazione
				'- Recupero eventuali informazioni su pagina 17 chiamata (Data valutazione)
				DescrizioneCampo = My.Resources.Data_valutazione & " " & My.Resources.da & " " & DelPrefix
				' The evaluation date is formatted with FormatoDataOraLunga_internal when it is
				' not the sentinel.
				If ValoreDataVecchio <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataVecchio, FormatoDataOraLunga_internal) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If
				If ValoreDataNuovo <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataNuovo, FormatoDataOraLunga_internal) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoSIDOperatoreValutazione
				'- Recupero eventuali informazioni su pagina 17 chiamata (Operatore valutazione)
				DescrizioneCampo = My.Resources.Operatore_valutazione & " " & My.Resources.da & " " & DelPrefix
				' The evaluation operator comes from the operator pair, encoded.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(OperatoreVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(OperatoreNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoValutazione
				'- Recupero eventuali informazioni su pagina 17 chiamata (Valutazione)
				DescrizioneCampo = My.Resources.Valutazione & " " & My.Resources.da & " " & DelPrefix
				' The rating is taken from the string pair and encoded, with no lookup or numeric
				' formatting, so a value such as "4" appears exactly as stored.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoNoteValutazione
				'- Recupero eventuali informazioni su pagina 17 chiamata (Note Valutazione)
				DescrizioneCampo = My.Resources.Note_valutazione & " " & My.Resources.da & " " & DelPrefix
				' Evaluation notes are free text, encoded the same way as the other notes.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(ValoreStringaNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoDataRiapertura
				'- Recupero eventuali informazioni su pagina 17 chiamata (Data riapertura)
				DescrizioneCampo = My.Resources.Data & " " & My.Resources.Riapertura.ToLower & " " & My.Resources.da & " " & DelPrefix
				' The reopening date uses the same sentinel test and formatting as the other
				' dates.
				If ValoreDataVecchio <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataVecchio, FormatoDataOraLunga_internal) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If
				If ValoreDataNuovo <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataNuovo, FormatoDataOraLunga_internal) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoSIDOperatoreRiapertura
				'- Recupero eventuali informazioni su pagina 17 chiamata (Operatore riapertura)
				DescrizioneCampo = My.Resources.Operatore_riapertura & " " & My.Resources.da & " " & DelPrefix
				' The reopening operator is read from the operator pair and encoded.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(OperatoreVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(OperatoreNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoDataAnnullamento
				'- Recupero eventuali informazioni su pagina 17 chiamata (Data annullamento)
				DescrizioneCampo = My.Resources.Data_annullamento & " " & My.Resources.da & " " & DelPrefix
				' The cancellation date follows the shared sentinel rule. An active call shows the
				' placeholder on that side.
				If ValoreDataVecchio <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataVecchio, FormatoDataOraLunga_internal) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If
				If ValoreDataNuovo <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataNuovo, FormatoDataOraLunga_internal) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoSIDOperatoreAnnullamento
				'- Recupero eventuali informazioni su pagina 17 chiamata (Operatore Annullato)
				DescrizioneCampo = My.Resources.Operatore_annullamento & " " & My.Resources.da & " " & DelPrefix
				' The cancellation operator is read from the operator pair and encoded like the
				' others.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(OperatoreVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(OperatoreNuovo) & EndSuffix

			Case CodiceCampoModificatoInChiamata350.CampoDataApprovazione
				'- Recupero eventuali informazioni su pagina 17 chiamata (Data approvazione)
				DescrizioneCampo = My.Resources.Data_approvazione & " " & My.Resources.da & " " & DelPrefix
				' The approval date is formatted or replaced by the placeholder, with each side
				' decided on its own.
				If ValoreDataVecchio <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataVecchio, FormatoDataOraLunga_internal) & DelSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & DelSuffix
				End If
				If ValoreDataNuovo <> SqlDateTime.MinValue Then
					DescrizioneCampo = DescrizioneCampo & Format(ValoreDataNuovo, FormatoDataOraLunga_internal) & EndSuffix
				Else
					DescrizioneCampo = DescrizioneCampo & StringaNulla_internal & EndSuffix
				End If

			Case CodiceCampoModificatoInChiamata350.CampoSIDOperatoreApprovazione
				'- Recupero eventuali informazioni su pagina 17 chiamata (Operatore approvazione)
				DescrizioneCampo = My.Resources.Operatore_approvazione & " " & My.Resources.da & " " & DelPrefix
				' The approval operator is the last field code handled. Any code not listed above
				' leaves the result empty.
				DescrizioneCampo = DescrizioneCampo & CodificaValore(OperatoreVecchio) & DelSuffix
				DescrizioneCampo = DescrizioneCampo & CodificaValore(OperatoreNuovo) & EndSuffix

		End Select
		' Returns the assembled fragment, or "" when no branch matched. Callers that join several
		' fragments supply their own separators, since none is added here.
		Return DescrizioneCampo
	End Function

#End Region


End Class
