' Fills one row of the enterprise-services grid from an OggettoServizioEnterprise350: it adds a
' new row when NumeroRiga is -1, otherwise it rewrites the cells of the existing row at that
' index. Each column is handled only when its entry in TabellaServiziEnterprise_internal has
' SwMostraColonna set, and its cell is found by the column's uppercased NomeColonna. Plain columns
' get a value copied from the object. Lookup columns call a FunzioniTabelle.LeggiDescrizione*
' function with the organization SID plus the chain of parent SIDs, then choose text colour and
' icon from its Boolean result. Nothing is done while SwRichiestaChiusuraForm_internal is True,
' and the method ends by resizing the columns when the row lies within the visible range.
Imports System.ServiceProcess
Imports Microsoft.Win32

Imports LanleRix.ModuliComuni
Imports LanleRix.UnitaMisuraInformatica
Imports LanleRix.ModuloFunzioniGrafiche

Partial Public Class FormElencoServiziEnterpriseEreditato350
	Inherits FormElencoServiziEnterpriseEreditatoGenerico

	''' <summary>
	''' NumeroRiga is passed ByVal, so the index produced by Rows.Add for a new row stays local and
	''' is not handed back to the caller; the caller must find the row again through its Tag if it
	''' needs it later. The ByRef object is only read here, never reassigned.
	''' </summary>
	Sub AggiungiOModificaRigaTabellaServiziEnterprise(ByVal NumeroRiga As Integer, ByRef OggettoServizioEnterpriseCorrente As OggettoServizioEnterprise350)

		' Holds plain cells (flags, health values, notes, logins, dates) whose content is set
		' through Value rather than through image and text.
		Dim CellaCorrente As DataGridViewCell

		' Grid cells are assigned to this derived type without an explicit cast, so each column
		' filled through this variable must really contain DataGridViewImageAndTextCell cells, or
		' the assignment fails at runtime.
		Dim CellaServizioEnterpriseCorrente As LanleRix.ImageControls.DataGridViewImageAndTextCell
		' Built only for new rows and stored in the row's Tag, so that a row can later be tied
		' back to its organization and enterprise service SIDs without reading the displayed text.
		Dim PuntatoreOggettoServizioEnterpriseCorrente As Lanlerix.StoredProcedures.PuntatoreOggettoServizioEnterprise

		' Receives the position result from LeggiPosizioneServizioEnterprise in the service-group
		' branch; it starts empty so the call never gets an unassigned string.
		Dim StringaMareriale As String

		' Passed to LeggiDescrizionePostazione350 just before the description string, then used as
		' the key for the workstation-type icon.
		Dim SIDTipoPostazione As System.Guid

		' One buffer shared by every lookup column; each branch resets it to "" before its lookup,
		' so text from an earlier column cannot appear in a later one if a lookup leaves the
		' buffer unwritten.
		Dim StringaDescrizione As String

		StringaDescrizione = ""

		StringaMareriale = ""

		' When the form has been asked to close, the whole update is skipped, so no row is added
		' and no database lookups are made against a grid that is going away.
		If SwRichiestaChiusuraForm_internal = False Then
			'se l'indice della riga della tabella è diverso da -1 allora la riga della tabella è già stata aggiunta precedentemente
			' e quindi si vuole modificare soltanto il contenuto della riga
			If NumeroRiga = -1 Then
				'iNserimento nuova riga nel datagridview
				NumeroRiga = GrigliaDatiVB.Rows.Add

				'qui aggiungo l'oggetto puntatore organizzazione alla collection Tag della riga creata
				Dim NuovaRiga As DataGridViewRow
				' Rows.Add returns the index of the row it created, which replaces the -1 so that
				' every later cell access in this call targets the new row.
				NuovaRiga = GrigliaDatiVB.Rows(NumeroRiga)
				' The pointer is keyed by organization SID and enterprise service SID only; an
				' existing row keeps the Tag set when it was created, because this block runs only
				' for -1.
				PuntatoreOggettoServizioEnterpriseCorrente = New Lanlerix.StoredProcedures.PuntatoreOggettoServizioEnterprise(OggettoServizioEnterpriseCorrente.SIDOrganizzazione, OggettoServizioEnterpriseCorrente.SIDServizioEnterprise)
				NuovaRiga.Tag = PuntatoreOggettoServizioEnterpriseCorrente
			End If

			' ********** DESCRIZIONE ORGANIZZAZIONE **********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then
				' ********** ... IMMAGINE + TESTO **********
				CellaServizioEnterpriseCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna.ToUpper).Index, NumeroRiga)
				' The organization column needs no database access: it always shows the fixed
				' organization icon and the description already held by the object.
				CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
				CellaServizioEnterpriseCorrente.Testo = OggettoServizioEnterpriseCorrente.DescrizioneOrganizzazione
			End If

			' ********** DESCRIZIONE GRUPPO DI SERVIZI **********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_GRUPPO_DI_SERVIZI).SwMostraColonna Then
				' ********** ... IMMAGINE + TESTO **********
				'qui faccio la ricerca della posizione dell'oggetto servizio enterprise in questione
				ModuliComuni_internal.LeggiPosizioneServizioEnterprise(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, OggettoServizioEnterpriseCorrente.SIDOrganizzazione, OggettoServizioEnterpriseCorrente.SIDServizioEnterprise, OggettoServizioEnterpriseCorrente.SIDGruppoDiServizi, StringaMareriale)

				' For this column the position lookup runs first, then the group description is
				' read separately with the organization and group SIDs.
				CellaServizioEnterpriseCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_GRUPPO_DI_SERVIZI).NomeColonna.ToUpper).Index, NumeroRiga)

				StringaDescrizione = ""

				' Three outcomes: lookup succeeds with non-blank text gives black text and the
				' group icon; success with blank text gives the empty image and leaves the colour
				' as it was; failure gives red text and the forbidden-group icon. The text is
				' written after the branch in all three cases.
				If FunzioniTabelle.LeggiDescrizioneGruppoDiServizi302(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoServizioEnterpriseCorrente.SIDOrganizzazione, OggettoServizioEnterpriseCorrente.SIDGruppoDiServizi) = True Then
					If StringaDescrizione.Trim <> "" Then
						CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Black
						CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPO_SERVIZI)
					Else
						' No colour is set here, so a reused row keeps whatever ForeColor this
						' cell had from an earlier fill.
						CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_VUOTA)
					End If
				Else
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Red
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPO_SERVIZI_VIETATO)
				End If

				' Written after the colour and icon choice so that the same assignment serves
				' success and failure; on failure this is whatever the lookup left in the buffer,
				' possibly "".
				CellaServizioEnterpriseCorrente.Testo = StringaDescrizione

				' FontStyle.Regular is zero, so OR-ing it leaves the grid font's style as it is: a
				' grid style of Bold (1) gives 1 Or 0 = 1, still Bold. The effect is to give the
				' cell its own Font object matching the grid font.
				CellaServizioEnterpriseCorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

			End If

			' ********** DESCRIZIONE SERVIZIO ENTERPRISE **********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_SERVIZIO_ENTERPRISE).SwMostraColonna Then
				' ********** ... IMMAGINE + TESTO **********
				CellaServizioEnterpriseCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_SERVIZIO_ENTERPRISE).NomeColonna.ToUpper).Index, NumeroRiga)
				' Text comes straight from the object, while the icon below is resolved per
				' service from the server, database, organization and service SIDs.
				CellaServizioEnterpriseCorrente.Testo = OggettoServizioEnterpriseCorrente.DescrizioneServizioEnterprise
				CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDServizioEnterprise(NomeServer_internal, NomeDataBase_internal, OggettoServizioEnterpriseCorrente.SIDOrganizzazione, OggettoServizioEnterpriseCorrente.SIDServizioEnterprise))
			End If

			' ********** PUBLIC **********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.SW_PUBLIC).SwMostraColonna Then
				' Checkbox-style value copied as is from SwPublic; no lookup or conversion is
				' applied.
				CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.SW_PUBLIC).NomeColonna.ToUpper).Index, NumeroRiga)
				CellaCorrente.Value = OggettoServizioEnterpriseCorrente.SwPublic
			End If

			' ********** ASSISTENZA **********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.ATTIVA_ASSISTENZA).SwMostraColonna Then
				' Same direct copy for AttivaAssistenza; the cell type decides how the value is
				' rendered.
				CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.ATTIVA_ASSISTENZA).NomeColonna.ToUpper).Index, NumeroRiga)
				CellaCorrente.Value = OggettoServizioEnterpriseCorrente.AttivaAssistenza
			End If

			' ********** HEALTH **********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.HEALTH).SwMostraColonna Then
				' Health, its threshold and its description are copied unchanged from the object
				' into three separate plain cells.
				CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.HEALTH).NomeColonna.ToUpper).Index, NumeroRiga)
				CellaCorrente.Value = OggettoServizioEnterpriseCorrente.Health
			End If

			' ********** THRESHOLD **********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.HEALTH_THRESHOLD).SwMostraColonna Then
				CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.HEALTH_THRESHOLD).NomeColonna.ToUpper).Index, NumeroRiga)
				CellaCorrente.Value = OggettoServizioEnterpriseCorrente.HealthThreshold
			End If

			' ********** DESCRIZIONE **********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.HEALTH_DESCRIPTION).SwMostraColonna Then
				CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.HEALTH_DESCRIPTION).NomeColonna.ToUpper).Index, NumeroRiga)
				CellaCorrente.Value = OggettoServizioEnterpriseCorrente.HealthDescription
			End If

			' ********** DESCRIZIONE POSTAZIONE PROPRIETARIO **********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_POSTAZIONE_PROPRIETARIO).SwMostraColonna Then

				' Rows whose owner workstation is one of the two special SIDs (CARICO or
				' SCARICO_250) show an empty text instead of a looked-up description. Both
				' comparisons are always evaluated because the condition uses And rather than
				' AndAlso.
				CellaServizioEnterpriseCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_POSTAZIONE_PROPRIETARIO).NomeColonna.ToUpper).Index, NumeroRiga)

				'questo serve ad impedire che nella carella della postazione per servizio enterprise nella tavella servizi enterprise
				'vada a finire il tipo di postazione speciale CARICO... quello realtivo ai lavori con copia asincrona
				'questo nonostante sia possibile associare un tipo di postazione CARICO ad un servizio enterprise in fase di creazione servizio enterprise

				If OggettoServizioEnterpriseCorrente.SIDPostazioneProprietario <> ModuloInizio.GUID_POSTAZIONE_CARICO And OggettoServizioEnterpriseCorrente.SIDPostazioneProprietario <> ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then

					' Reset so that the description from the previous lookup column cannot be
					' displayed for the workstation.
					StringaDescrizione = ""

					' Unlike the other lookups, this call also supplies SIDTipoPostazione, which
					' the success branch needs to pick a workstation-type icon instead of a fixed
					' image.
					If FunzioniTabelle.LeggiDescrizionePostazione350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDTipoPostazione, StringaDescrizione, OggettoServizioEnterpriseCorrente.SIDOrganizzazione, OggettoServizioEnterpriseCorrente.SIDPostazioneProprietario) = True Then
						If StringaDescrizione.Trim <> "" Then
							CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Black
							CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDataBase_internal, OggettoServizioEnterpriseCorrente.SIDOrganizzazione, SIDTipoPostazione))
						Else
							CellaServizioEnterpriseCorrente.Testo = ""
						End If
					Else
						' A failed lookup marks the cell with red text and the
						' forbidden-workstation icon, the same pattern used by the other lookup
						' columns.
						CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Red
						CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
					End If

					CellaServizioEnterpriseCorrente.Testo = StringaDescrizione

					CellaServizioEnterpriseCorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
				Else
					' For the excluded special workstations only the text is cleared; image,
					' colour and font keep whatever the cell already had.
					CellaServizioEnterpriseCorrente.Testo = ""
				End If


			End If

			' ********** DESCRIZIONE CENTRO COSTO **********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CENTRO_COSTO).SwMostraColonna Then
				' ********** ... IMMAGINE + TESTO **********
				CellaServizioEnterpriseCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CENTRO_COSTO).NomeColonna.ToUpper).Index, NumeroRiga)

				StringaDescrizione = ""

				' The cost-centre levels are looked up with their whole parent chain: level one
				' uses organization and cost centre, level two adds the sub cost centre, level
				' three adds the sub-sub cost centre.
				If FunzioniTabelle.LeggiDescrizioneCentroCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoServizioEnterpriseCorrente.SIDOrganizzazione, OggettoServizioEnterpriseCorrente.SIDCentroCosto) = True Then
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Black
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROCOSTO)
				Else
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Red
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO)
				End If

				CellaServizioEnterpriseCorrente.Testo = StringaDescrizione

				CellaServizioEnterpriseCorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

			End If

			' ********** DESCRIZIONE CENTRO SUB COSTO **********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CENTRO_SUB_COSTO).SwMostraColonna Then
				' ********** ... IMMAGINE + TESTO **********
				CellaServizioEnterpriseCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CENTRO_SUB_COSTO).NomeColonna.ToUpper).Index, NumeroRiga)

				StringaDescrizione = ""

				' Needs both the parent cost-centre SID and its own SID; a sub cost centre is
				' identified within its parent, not on its own.
				If FunzioniTabelle.LeggiDescrizioneCentroSubCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoServizioEnterpriseCorrente.SIDOrganizzazione, OggettoServizioEnterpriseCorrente.SIDCentroCosto, OggettoServizioEnterpriseCorrente.SIDCentroSubCosto) = True Then
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Black
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBCOSTO)
				Else
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Red
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO)
				End If

				CellaServizioEnterpriseCorrente.Testo = StringaDescrizione

				CellaServizioEnterpriseCorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

			End If

			' ********** DESCRIZIONE CENTRO SUB SUB COSTO **********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CENTRO_SUB_SUB_COSTO).SwMostraColonna Then
				' ********** ... IMMAGINE + TESTO **********
				CellaServizioEnterpriseCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CENTRO_SUB_SUB_COSTO).NomeColonna.ToUpper).Index, NumeroRiga)

				StringaDescrizione = ""

				' Deepest level of the chain: all three cost-centre SIDs are passed, so a mismatch
				' at any level can make this lookup fail and turn the cell red.
				If FunzioniTabelle.LeggiDescrizioneCentroSubSubCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoServizioEnterpriseCorrente.SIDOrganizzazione, OggettoServizioEnterpriseCorrente.SIDCentroCosto, OggettoServizioEnterpriseCorrente.SIDCentroSubCosto, OggettoServizioEnterpriseCorrente.SIDCentroSubSubCosto) = True Then
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Black
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO)
				Else
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Red
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO)
				End If

				CellaServizioEnterpriseCorrente.Testo = StringaDescrizione

				CellaServizioEnterpriseCorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

			End If

			' ********** DESCRIZIONE TIPO GRUPPO SUPPORTO 1 LIVELLO **********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO).SwMostraColonna Then
				' ********** ... IMMAGINE + TESTO **********
				CellaServizioEnterpriseCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_1_LIVELLO).NomeColonna.ToUpper).Index, NumeroRiga)

				StringaDescrizione = ""

				' Level-one support group type is looked up by organization and its own SID only.
				If FunzioniTabelle.LeggiDescrizioneTipoGruppoSupporto1(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoServizioEnterpriseCorrente.SIDOrganizzazione, OggettoServizioEnterpriseCorrente.SIDTipoGruppoSupporto1) = True Then
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Black
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
				Else
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Red
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
				End If

				CellaServizioEnterpriseCorrente.Testo = StringaDescrizione

				CellaServizioEnterpriseCorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

			End If

			' ********** DESCRIZIONE TIPO GRUPPO SUPPORTO 2 LIVELLO **********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO).SwMostraColonna Then
				' ********** ... IMMAGINE + TESTO **********
				CellaServizioEnterpriseCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO_2_LIVELLO).NomeColonna.ToUpper).Index, NumeroRiga)

				StringaDescrizione = ""

				' Level-two support group type is also looked up independently of level one, using
				' only the organization and its own SID.
				If FunzioniTabelle.LeggiDescrizioneTipoGruppoSupporto2(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoServizioEnterpriseCorrente.SIDOrganizzazione, OggettoServizioEnterpriseCorrente.SIDTipoGruppoSupporto2) = True Then
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Black
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
				Else
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Red
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
				End If

				CellaServizioEnterpriseCorrente.Testo = StringaDescrizione

				CellaServizioEnterpriseCorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

			End If

			' ********** DESCRIZIONE GRUPPO SUPPORTO **********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_GRUPPO_SUPPORTO).SwMostraColonna Then
				' ********** ... IMMAGINE + TESTO **********
				CellaServizioEnterpriseCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_GRUPPO_SUPPORTO).NomeColonna.ToUpper).Index, NumeroRiga)

				StringaDescrizione = ""

				' The support group is identified by both support-group-type SIDs plus its own, so
				' changing either type on the object affects whether this cell turns red.
				If FunzioniTabelle.LeggiDescrizioneGruppoSupporto350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoServizioEnterpriseCorrente.SIDOrganizzazione, OggettoServizioEnterpriseCorrente.SIDTipoGruppoSupporto1, OggettoServizioEnterpriseCorrente.SIDTipoGruppoSupporto2, OggettoServizioEnterpriseCorrente.SIDGruppoSupporto) = True Then
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Black
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
				Else
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Red
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
				End If

				CellaServizioEnterpriseCorrente.Testo = StringaDescrizione

				CellaServizioEnterpriseCorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

			End If

			' ********** DESCRIZIONE FORNITORE SUPPORTO ***********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FORNITORE_SUPPORTO).SwMostraColonna Then
				' ********** ... IMMAGINE + TESTO **********
				CellaServizioEnterpriseCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FORNITORE_SUPPORTO).NomeColonna.ToUpper).Index, NumeroRiga)

				StringaDescrizione = ""

				' The supplier is looked up by organization and supplier SID; the contract,
				' priority and coverage columns below reuse this supplier SID as a parent key.
				If FunzioniTabelle.LeggiDescrizioneFornitore(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoServizioEnterpriseCorrente.SIDOrganizzazione, OggettoServizioEnterpriseCorrente.SIDFornitoreSupporto) = True Then
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Black
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
				Else
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Red
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
				End If

				CellaServizioEnterpriseCorrente.Testo = StringaDescrizione

				CellaServizioEnterpriseCorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

			End If

			' ********** DESCRIZIONE CONTRATTO ***********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CONTRATTO).SwMostraColonna Then
				' ********** ... IMMAGINE + TESTO **********
				CellaServizioEnterpriseCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_CONTRATTO).NomeColonna.ToUpper).Index, NumeroRiga)

				StringaDescrizione = ""

				' A contract is resolved within its supplier, so the supplier SID is passed
				' alongside the contract SID.
				If FunzioniTabelle.LeggiDescrizioneContratto350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoServizioEnterpriseCorrente.SIDOrganizzazione, OggettoServizioEnterpriseCorrente.SIDFornitoreSupporto, OggettoServizioEnterpriseCorrente.SIDContratto) = True Then
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Black
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
				Else
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Red
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
				End If

				CellaServizioEnterpriseCorrente.Testo = StringaDescrizione

				CellaServizioEnterpriseCorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

			End If

			' ********** DESCRIZIONE PRIORITA ***********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_PRIORITA).SwMostraColonna Then
				' ********** ... IMMAGINE + TESTO **********
				CellaServizioEnterpriseCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_PRIORITA).NomeColonna.ToUpper).Index, NumeroRiga)

				StringaDescrizione = ""

				' Priority hangs under supplier and contract: all three SIDs (plus organization)
				' must match for the black text and normal icon.
				If FunzioniTabelle.LeggiDescrizionePriorità350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoServizioEnterpriseCorrente.SIDOrganizzazione, OggettoServizioEnterpriseCorrente.SIDFornitoreSupporto, OggettoServizioEnterpriseCorrente.SIDContratto, OggettoServizioEnterpriseCorrente.SIDPriorità) = True Then
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Black
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
				Else
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Red
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
				End If

				CellaServizioEnterpriseCorrente.Testo = StringaDescrizione

				CellaServizioEnterpriseCorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

			End If

			' ********** DESCRIZIONE COPERTURA ***********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_COPERTURA).SwMostraColonna Then
				' ********** ... IMMAGINE + TESTO **********
				CellaServizioEnterpriseCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_COPERTURA).NomeColonna.ToUpper).Index, NumeroRiga)

				StringaDescrizione = ""

				' Coverage uses the same supplier and contract chain as priority, with its own SID
				' last.
				If FunzioniTabelle.LeggiDescrizioneCopertura350(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoServizioEnterpriseCorrente.SIDOrganizzazione, OggettoServizioEnterpriseCorrente.SIDFornitoreSupporto, OggettoServizioEnterpriseCorrente.SIDContratto, OggettoServizioEnterpriseCorrente.SIDCopertura) = True Then
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Black
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
				Else
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Red
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
				End If

				CellaServizioEnterpriseCorrente.Testo = StringaDescrizione

				CellaServizioEnterpriseCorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

			End If

			'FLAG 1 SERVIZIO ENTERPRISE

			' ********** DESCRIZIONE FLAG 1 SERVIZIO ENTERPRISE **********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FLAG1_SERVIZIO_ENTERPRISE).SwMostraColonna Then
				' ********** ... IMMAGINE + TESTO **********
				CellaServizioEnterpriseCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FLAG1_SERVIZIO_ENTERPRISE).NomeColonna.ToUpper).Index, NumeroRiga)

				StringaDescrizione = ""

				' The three flag columns share one pair of icons (normal and forbidden), so only
				' the text tells them apart visually.
				If FunzioniTabelle.LeggiDescrizioneFlag1ServizioEnterprise(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoServizioEnterpriseCorrente.SIDOrganizzazione, OggettoServizioEnterpriseCorrente.SIDFlag1ServizioEnterprise) = True Then
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Black
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE)
				Else
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Red
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE_VIETATO)
				End If

				CellaServizioEnterpriseCorrente.Testo = StringaDescrizione

				CellaServizioEnterpriseCorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

			End If

			' ********** NOTE FLAG 1 SERVIZIO ENTERPRISE **********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.NOTE_FLAG1_SERVIZIO_ENTERPRISE).SwMostraColonna Then
				' ********** ... TESTO **********
				CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.NOTE_FLAG1_SERVIZIO_ENTERPRISE).NomeColonna.ToUpper).Index, NumeroRiga)
				' Free-text notes pass through NormalizzaCampoFreeText before display, unlike the
				' descriptions from the lookups, which are shown as returned.
				CellaCorrente.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(OggettoServizioEnterpriseCorrente.NoteFlag1ServizioEnterprise)
			End If


			'FLAG 2 SERVIZIO ENTERPRISE

			' ********** DESCRIZIONE FLAG 2 SERVIZIO ENTERPRISE **********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FLAG2_SERVIZIO_ENTERPRISE).SwMostraColonna Then
				' ********** ... IMMAGINE + TESTO **********
				CellaServizioEnterpriseCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FLAG2_SERVIZIO_ENTERPRISE).NomeColonna.ToUpper).Index, NumeroRiga)

				StringaDescrizione = ""

				' Same lookup pattern as flag 1, with the second flag's dedicated description
				' function and SID.
				If FunzioniTabelle.LeggiDescrizioneFlag2ServizioEnterprise(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoServizioEnterpriseCorrente.SIDOrganizzazione, OggettoServizioEnterpriseCorrente.SIDFlag2ServizioEnterprise) = True Then
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Black
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE)
				Else
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Red
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE_VIETATO)
				End If

				CellaServizioEnterpriseCorrente.Testo = StringaDescrizione

				CellaServizioEnterpriseCorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

			End If

			' ********** NOTE FLAG 2 SERVIZIO ENTERPRISE **********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.NOTE_FLAG2_SERVIZIO_ENTERPRISE).SwMostraColonna Then
				' ********** ... TESTO **********
				CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.NOTE_FLAG2_SERVIZIO_ENTERPRISE).NomeColonna.ToUpper).Index, NumeroRiga)
				' Flag-2 notes are normalized the same way as flag-1 notes before being shown.
				CellaCorrente.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(OggettoServizioEnterpriseCorrente.NoteFlag2ServizioEnterprise)
			End If


			'FLAG 3 SERVIZIO ENTERPRISE


			' ********** DESCRIZIONE FLAG 3 SERVIZIO ENTERPRISE **********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FLAG3_SERVIZIO_ENTERPRISE).SwMostraColonna Then
				' ********** ... IMMAGINE + TESTO **********
				CellaServizioEnterpriseCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DESCRIZIONE_FLAG3_SERVIZIO_ENTERPRISE).NomeColonna.ToUpper).Index, NumeroRiga)

				StringaDescrizione = ""

				' Third flag follows the identical black/normal or red/forbidden scheme.
				If FunzioniTabelle.LeggiDescrizioneFlag3ServizioEnterprise(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDescrizione, OggettoServizioEnterpriseCorrente.SIDOrganizzazione, OggettoServizioEnterpriseCorrente.SIDFlag3ServizioEnterprise) = True Then
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Black
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE)
				Else
					CellaServizioEnterpriseCorrente.Style.ForeColor = Color.Red
					CellaServizioEnterpriseCorrente.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE_VIETATO)
				End If

				CellaServizioEnterpriseCorrente.Testo = StringaDescrizione

				CellaServizioEnterpriseCorrente.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

			End If

			' ********** NOTE FLAG 3 SERVIZIO ENTERPRISE **********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.NOTE_FLAG3_SERVIZIO_ENTERPRISE).SwMostraColonna Then
				' ********** ... TESTO **********
				CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.NOTE_FLAG3_SERVIZIO_ENTERPRISE).NomeColonna.ToUpper).Index, NumeroRiga)
				' Flag-3 notes, normalized like the other free-text fields.
				CellaCorrente.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(OggettoServizioEnterpriseCorrente.NoteFlag3ServizioEnterprise)
			End If


			' ********** NOTE **********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.NOTE).SwMostraColonna Then
				' ********** ... TESTO **********
				CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.NOTE).NomeColonna.ToUpper).Index, NumeroRiga)
				' General notes of the service, normalized before display like the flag notes.
				CellaCorrente.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(OggettoServizioEnterpriseCorrente.Note)
			End If

			' ********** LOGIN OPERATORE MODIFICA**********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.LOGIN_OPERATORE_MODIFICA).SwMostraColonna Then
				' Login of the last modifier is copied without any placeholder check, unlike the
				' dates below.
				CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.LOGIN_OPERATORE_MODIFICA).NomeColonna.ToUpper).Index, NumeroRiga)
				CellaCorrente.Value = OggettoServizioEnterpriseCorrente.LoginOperatoreModifica
			End If

			' ********** DATA MODIFICA**********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DATA_MODIFICA).SwMostraColonna Then
				' DATA_DUMMY marks a modification date that has no real value; in that case the
				' cell is not written, so a new row shows it empty and an existing row keeps its
				' current content.
				If OggettoServizioEnterpriseCorrente.DataModifica <> ModuloInizio.DATA_DUMMY Then
					CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DATA_MODIFICA).NomeColonna.ToUpper).Index, NumeroRiga)
					CellaCorrente.Value = OggettoServizioEnterpriseCorrente.DataModifica
				End If
			End If

			' ********** LOGIN OPERATORE CREAZIONE**********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.LOGIN_OPERATORE_CREAZIONE).SwMostraColonna Then
				' Creator login, copied directly into its cell.
				CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.LOGIN_OPERATORE_CREAZIONE).NomeColonna.ToUpper).Index, NumeroRiga)
				CellaCorrente.Value = OggettoServizioEnterpriseCorrente.LoginOperatoreCreazione
			End If

			' ********** DATA CREAZIONE**********
			If TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DATA_CREAZIONE).SwMostraColonna Then
				CellaCorrente = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaServiziEnterprise_internal(IndiceColonnaTabellaServiziEnterprise.DATA_CREAZIONE).NomeColonna.ToUpper).Index, NumeroRiga)
				' The creation date is converted to SqlDateTime and compared with
				' SqlDateTime.MinValue, which acts as the "no date" marker here; the conversion
				' needs the value to fall within the SqlDateTime range.
				If CType(OggettoServizioEnterpriseCorrente.DataCreazione, SqlTypes.SqlDateTime) <> SqlTypes.SqlDateTime.MinValue Then
					CellaCorrente.Value = OggettoServizioEnterpriseCorrente.DataCreazione
				End If
			End If

			' ********************************************
			'Ottimizzo le dimensioni delle colonne se la riga eventualmente aggiunta per ultima è visibile..
			If NumeroRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
				' AutoResizeColumns with no arguments measures all cells of every column, so it
				' runs once at the end, after all cells of the row have their final text, images
				' and fonts.
				GrigliaDatiVB.AutoResizeColumns()
			End If

		End If

	End Sub

End Class
