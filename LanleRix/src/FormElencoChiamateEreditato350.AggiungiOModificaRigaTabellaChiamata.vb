' Writes one ticket, held in an OggettoChiamata350, into a row of the GrigliaDatiVB grid, either
' appending a new row or overwriting an existing one. For each column it asks one of two column
' tables whether the column is shown. SwChiamateAperte picks the open-tickets table or the
' closed-tickets table, and that table also gives the column name used to find the cell. Plain
' values are copied, sentinel dates and null keys become empty cells, and many descriptions are
' fetched by key through lookup calls. Each lookup's Boolean result picks either black text with a
' normal icon or red text with a denied icon. Columns are auto-resized only when the row can be on
' screen.
Option Explicit On
Option Infer Off

Imports LanleRix.DataGridViewColonna
Imports LanleRix.IndiceColonnaTabellaChiamate
Imports LanleRix.ImageControls.DataGridViewImageAndTextCell
Imports LanleRix.ImageControls.DataGridViewImageAndTextColumn
Imports LanleRix.ImageControls
Imports LanleRix.ModuloFunzioniSYS
Imports LanleRix.ModuloXML
Imports LanleRix.Registry.ModuloRegistry
Imports LanleRix.ModuloInizio
Imports System.Runtime.InteropServices
Imports LanleRix.StoredProcedures.StoredProcedures
Imports LanleRixCon.MetodiRemoti.MetodiRemoti
Imports System.Convert
Imports System.Math
Imports LanleRix.Realtà
Partial Public Class FormElencoChiamateEreditato350
    Inherits FormElencoChiamateEreditatoGenerico

	''' <summary>
	''' NumeroRiga is either -1, to append a row, or the index of an existing row to overwrite.
	''' SwChiamateAperte picks which column table decides visibility and column names. The ticket
	''' object is only read here. Each shown column is written on its own, so a lookup that fails
	''' only marks its own cell in red and the blocks after it still run. Columns that are hidden,
	''' or skipped by their extra conditions, keep whatever the cell already held.
	''' </summary>
	Public Sub AggiungiOModificaRigaTabellaChiamata( _
						ByVal NumeroRiga As Integer, _
						ByRef OggettoChiamataCorrente As OggettoChiamata350, _
						ByVal SwChiamateAperte As Boolean _
						)

		' Holds the organisation description handed to the first lookup. Unlike
		' DescrizioneTabellare1, it is not set to "" before its call. It starts as Nothing, the
		' default of a fresh String local, so the text written later is whatever the variable
		' holds once the lookup returns.
		Dim DescrizioneOrganizzazione As String
		' Casella serves columns that show a plain value. CellaConTesto serves columns whose cells
		' also carry an icon, through the Immagine and Testo members of
		' DataGridViewImageAndTextCell. Each block reassigns the one it needs, so no block depends
		' on the cell an earlier block left in these variables.
		Dim Casella As DataGridViewCell
		Dim CellaConTesto As DataGridViewImageAndTextCell
		' Shared buffer for every description lookup and for the status text. Each lookup block
		' sets it to "" before calling. That way a lookup that leaves it untouched shows an empty
		' text, not the description of the column handled just before.
		Dim DescrizioneTabellare1 As String

		' While SwRichiestaChiusuraForm_internal is set, the whole body is skipped: no row is
		' appended, no cell is written and no columns are resized.
		If Not SwRichiestaChiusuraForm_internal Then

			' Se è richiesta l'aggiunta di una riga, determina il prossimo numero di riga...
			If NumeroRiga = -1 Then
				NumeroRiga = GrigliaDatiVB.Rows.Add()
				' The Tag gets a pointer built from the organisation key, the ticket type key, the
				' reference year and the ticket number. The year is converted to Short with CType,
				' which throws for a value outside -32768 to 32767. The row has already been added
				' by then, so it would stay in the grid, empty and without a Tag.
				Dim Riga As DataGridViewRow = GrigliaDatiVB.Rows(NumeroRiga)
				Riga.Tag = New LanleRix.StoredProcedures.PuntatoreOggettoTicket( _
						OggettoChiamataCorrente.SIDOrganizzazione, _
						OggettoChiamataCorrente.SIDTipoChiamata, _
						CType(OggettoChiamataCorrente.AnnoRiferimento, Short), _
						OggettoChiamataCorrente.NumeroChiamata)
			End If

			' Guards every cell write. An index at or past Rows.Count, or any negative value other
			' than the -1 handled above, skips all filling but still reaches the resize test at
			' the end. Example: with 10 rows, NumeroRiga 9 is filled and NumeroRiga 10 is not.
			If NumeroRiga >= 0 And NumeroRiga < GrigliaDatiVB.Rows.Count Then

				' Organizzazione
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna) Or _
						(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna) Then        ' 20050101

					' Getting here means the column is shown in the table for the current mode.
					' That test, like every visibility test below, uses And and Or instead of
					' AndAlso and OrElse, so both ColonnaPerIndice calls run whatever
					' SwChiamateAperte holds. Each column index used must therefore resolve in the
					' open table and in the closed table alike, even though only the table
					' matching the mode decides the outcome.
					If SwChiamateAperte Then
						' The cell is found by the column name the table stores. This block, like
						' the suspension duration and object type blocks, passes that name as
						' stored, while every other block passes it through UCase. The named
						' column has to exist in the grid. Its cell has to be a
						' DataGridViewImageAndTextCell, because this assignment converts the cell
						' to that type at run time.
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna).Index, NumeroRiga)
					End If

					' The lookup's Boolean result only chooses the styling. True gives black text
					' with the organisation icon; False gives red text with the denied
					' organisation icon. The text is set afterwards on both paths.
					If LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, ConnectionTimeOut_internal, DescrizioneOrganizzazione, OggettoChiamataCorrente.SIDOrganizzazione) Then
						CellaConTesto.Style.ForeColor = System.Drawing.Color.Black
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
					Else
						CellaConTesto.Style.ForeColor = System.Drawing.Color.Red
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
					End If
					' The text comes from the variable passed to the lookup, read after the call,
					' so on the failure path it holds whatever the lookup left there.
					CellaConTesto.Testo = DescrizioneOrganizzazione

				End If

				' Anno riferimento
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.ANNO_RIFERIMENTO).NomeColonna)).Index, NumeroRiga)
					End If

					' The reference year, and the ticket number below, are copied unchanged with
					' no sentinel test, so a zero or default value is displayed as it is.
					Casella.Value = OggettoChiamataCorrente.AnnoRiferimento

				End If

				' Numero chiamata
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NUMERO_CHIAMATA).NomeColonna)).Index, NumeroRiga)
					End If

					Casella.Value = OggettoChiamataCorrente.NumeroChiamata

				End If

				' Data di apertura
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_APERTURA).SwMostraColonna) Or _
					(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_APERTURA).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_APERTURA).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_APERTURA).NomeColonna)).Index, NumeroRiga)
					End If

					' DATA_DUMMY marks an unset date. Any date equal to it is shown as an empty
					' string instead of a date. The comparison is exact, so a date that differs
					' from the sentinel by any amount is displayed. Most date columns below follow
					' this same rule.
					If OggettoChiamataCorrente.DataApertura <> DATA_DUMMY Then
						Casella.Value = OggettoChiamataCorrente.DataApertura
					Else
						' Writing "" clears a date left by an earlier fill of the same row. The
						' suspension and closing date blocks further down have no such branch.
						Casella.Value = ""
					End If
				End If

				' Operatore apertura
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA).SwMostraColonna) Then        ' 20050130

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_APERTURA).NomeColonna)).Index, NumeroRiga)
					End If

					' The login is written as given, untrimmed. The icon test uses the VB Trim
					' function, which returns "" for Nothing, so a login of only spaces gets its
					' text but no icon.
					CellaConTesto.Testo = OggettoChiamataCorrente.LoginOperatoreApertura
					' When the login is blank no image is assigned, and the cell keeps any image
					' it already had from an earlier fill of the same row. The other operator
					' login blocks behave the same way.
					If Trim(OggettoChiamataCorrente.LoginOperatoreApertura) <> "" Then
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_OPERATORE)
					End If

				End If

				' Prossima scadenza
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA).SwMostraColonna) Then        ' 20050130

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.PROSSIMA_SCADENZA).NomeColonna)).Index, NumeroRiga)
					End If

					' Without a due date the cell shows "---" in regular black. With one, the date
					' is compared with an alarm threshold. The threshold is the current time plus
					' ChiaviRegistro_public.AllarmeChiamate minutes.
					If (OggettoChiamataCorrente.DataProssimaScadenza <> DATA_DUMMY) Then
						Casella.Value = OggettoChiamataCorrente.DataProssimaScadenza
						' Example: with AllarmeChiamate 30 and the time 10:00, the threshold is
						' 10:30. A deadline of 10:45 is regular black, and exactly 10:30 is also
						' black because the test is >=. A deadline of 10:20, or any past deadline,
						' is bold red. DateTime.Now is read on each call, so refilling the same
						' row later can turn a black cell red.
						If (OggettoChiamataCorrente.DataProssimaScadenza >= DateAdd(DateInterval.Minute, ChiaviRegistro_public.AllarmeChiamate, DateTime.Now)) Then
							' FontStyle.Regular has the value zero, so Or with it keeps the grid
							' font's own style, while Or with Bold adds bold on top of it. A new
							' Font is built for each styled cell, here and in every block below.
							Casella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
							Casella.Style.ForeColor = Color.Black
						Else
							Casella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
							Casella.Style.ForeColor = Color.Red
						End If
					Else
						' The no-deadline path resets both font and colour, so a row refilled
						' after its deadline is removed loses the bold red from before.
						Casella.Value = "---"
						Casella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
						Casella.Style.ForeColor = Color.Black
					End If

				End If

				' Status chiamata
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.STATO_CHIAMATA).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.STATO_CHIAMATA).SwMostraColonna) Then        ' 20050130

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.STATO_CHIAMATA).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.STATO_CHIAMATA).NomeColonna)).Index, NumeroRiga)
					End If

					' The status text is computed once with ", " as separator and reused by every
					' branch below. The branches differ only in font and colour.
					DescrizioneTabellare1 = ModuliComuni_internal.StatusChiamataDescrizione350(OggettoChiamataCorrente.StatoChiamata, ", ", False)
					' Statuses fall into groups by appearance (011's StatusChiamata): open and not yet
					' assigned are bold red, closed are regular red, being worked or suspended are regular blue.
					Select Case OggettoChiamataCorrente.StatoChiamata
						Case LanleRix.StoredProcedures.StatusChiamata.APERTA, LanleRix.StoredProcedures.StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE, LanleRix.StoredProcedures.StatusChiamata.APERTA_APPROVATA     ' 20120106
							' Aperte
							Casella.Value = DescrizioneTabellare1
							' Every Case writes the same text and sets both font and colour, so a
							' refill always replaces the previous status styling.
							Casella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
							Casella.Style.ForeColor = Color.Red
						Case LanleRix.StoredProcedures.StatusChiamata.CHIUSA, LanleRix.StoredProcedures.StatusChiamata.CHIUSA_IN_ATTESA_DI_VALUTAZIONE, LanleRix.StoredProcedures.StatusChiamata.CHIUSA_APPROVATA, LanleRix.StoredProcedures.StatusChiamata.CHIUSA_APPROVATA_IN_ATTESA_DI_VALUTAZIONE, LanleRix.StoredProcedures.StatusChiamata.CHIUSA_NON_APPROVATA
							' Chiuse
							Casella.Value = DescrizioneTabellare1
							Casella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
							Casella.Style.ForeColor = Color.Red
						Case LanleRix.StoredProcedures.StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE, LanleRix.StoredProcedures.StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA_IN_LAVORAZIONE, LanleRix.StoredProcedures.StatusChiamata.APERTA_APPROVATA_ASSEGNATA_IN_LAVORAZIONE, LanleRix.StoredProcedures.StatusChiamata.APERTA_SOSPESA, LanleRix.StoredProcedures.StatusChiamata.APERTA_ASSEGNATA_SOSPESA
							' Aperte lavorate
							Casella.Value = DescrizioneTabellare1
							Casella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
							Casella.Style.ForeColor = Color.Blue
						Case Else
							' Any status outside the three listed groups ends up here and is shown
							' in regular black.
							Casella.Value = DescrizioneTabellare1
							Casella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
							Casella.Style.ForeColor = Color.Black
					End Select
				End If

				' Gruppo di supporto
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_GRUPPO_SUPPORTO).NomeColonna)).Index, NumeroRiga)
					End If

					DescrizioneTabellare1 = ""
					' The support group is identified by four keys together: organisation, support
					' group type 1, support group type 2 and the group key. True gives black text
					' with the group icon, False gives red text with the denied group icon.
					If LeggiDescrizioneGruppoSupporto350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
						DescrizioneTabellare1, _
						OggettoChiamataCorrente.SIDOrganizzazione, _
						OggettoChiamataCorrente.SIDTipoGruppoSupporto1, _
						OggettoChiamataCorrente.SIDTipoGruppoSupporto2, _
						OggettoChiamataCorrente.SIDGruppoSupporto) Then
						CellaConTesto.Style.ForeColor = Color.Black
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
					Else
						CellaConTesto.Style.ForeColor = Color.Red
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
					End If
					CellaConTesto.Testo = DescrizioneTabellare1
					' The font is always reset to the grid's own style, replacing any font set
					' earlier on this cell. The colour is set on both paths above, so the cell
					' never keeps an old colour.
					CellaConTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

				End If

				' Data prima assegnazione
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_PRIMA_ASSEGNAZIONE).NomeColonna)).Index, NumeroRiga)
					End If

					If OggettoChiamataCorrente.DataPrimaAssegnazione <> DATA_DUMMY Then
						Casella.Value = OggettoChiamataCorrente.DataPrimaAssegnazione
					Else
						Casella.Value = ""
					End If

				End If

				' Operatore prima assegnazione
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE).SwMostraColonna) Then        ' 20050130

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNAZIONE).NomeColonna)).Index, NumeroRiga)
					End If

					CellaConTesto.Testo = OggettoChiamataCorrente.LoginOperatoreAssegnazione
					' This block and the assigned operator block below follow the opening
					' operator's rule. The assigned operator block uses the .Trim method instead
					' of the Trim function.
					If Trim(OggettoChiamataCorrente.LoginOperatoreAssegnazione) <> "" Then
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_OPERATORE)
					End If

				End If

				' Operatore assegnato
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO).SwMostraColonna) Then        ' 20050130

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ASSEGNATO).NomeColonna)).Index, NumeroRiga)
					End If

					CellaConTesto.Testo = OggettoChiamataCorrente.LoginOperatoreAssegnato
					' .Trim is called as a method here, so LoginOperatoreAssegnato must not be
					' Nothing. The VB Trim function used in the two blocks above returns "" for
					' Nothing instead.
					If OggettoChiamataCorrente.LoginOperatoreAssegnato.Trim <> "" Then
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_OPERATORE)
					End If

				End If

				' Descrizione operatore assegnazione corrente
				If ((SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO).SwMostraColonna)) _
						AndAlso OggettoChiamataCorrente.DataAssegnazioneCorrente <> DATA_DUMMY Then        ' 20050101

					' Reached only when the column is shown and DataAssegnazioneCorrente is a real
					' date. Without that date, AndAlso stops before any cell lookup, and the cell
					' keeps exactly what it held.
					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_OPERATORE_ASSEGNATO).NomeColonna)).Index, NumeroRiga)
					End If

					DescrizioneTabellare1 = ""
					' The assigned operator's description is found through the ticket itself, by
					' organisation, reference year and ticket number, not through a login stored
					' on the ticket object. True gives black text with the operator icon; False
					' gives red text with the denied operator icon.
					If LeggiDescrizioneOperatoreAssegnato(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
							DescrizioneTabellare1, _
							OggettoChiamataCorrente.SIDOrganizzazione, _
							OggettoChiamataCorrente.AnnoRiferimento, _
							OggettoChiamataCorrente.NumeroChiamata _
							) Then
						CellaConTesto.Style.ForeColor = Color.Black
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_OPERATORE)
					Else
						CellaConTesto.Style.ForeColor = Color.Red
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
					End If
					CellaConTesto.Testo = DescrizioneTabellare1
					' The font is reset on both paths, as in the other lookup columns.
					CellaConTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

				End If

				' Data sospensione
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)
					End If

					' This block has no else branch. When the suspension date is the sentinel, the
					' cell keeps whatever value it already had. The closing date block below
					' behaves the same way.
					If OggettoChiamataCorrente.DataSospensione <> DATA_DUMMY Then
						Casella.Value = OggettoChiamataCorrente.DataSospensione
					End If

				End If

				' Operatore sospensione
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE).SwMostraColonna) Or _
						(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE).SwMostraColonna) Then

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)
					End If

					' The text here is the trimmed login, and the icon test trims the same way, so
					' text and icon agree even for logins padded with spaces. .Trim requires the
					' login not to be Nothing.
					CellaConTesto.Testo = OggettoChiamataCorrente.LoginOperatoreSospensione.Trim
					If OggettoChiamataCorrente.LoginOperatoreSospensione.Trim <> "" Then
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_OPERATORE)
					End If

				End If

				' Descrizione sospensione
				If ((SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE).SwMostraColonna)) _
						AndAlso OggettoChiamataCorrente.DataSospensione <> DATA_DUMMY Then

					' Reached only when the column is shown and a suspension date exists.
					' Otherwise the cell is left untouched.
					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_SOSPENSIONE).NomeColonna)).Index, NumeroRiga)
					End If

					DescrizioneTabellare1 = ""
					' The suspension record is found by organisation and SIDSospensione. A failed
					' lookup gives red text with the denied suspension icon.
					If LeggiDescrizioneSospensione(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
							DescrizioneTabellare1, _
							OggettoChiamataCorrente.SIDOrganizzazione, _
							OggettoChiamataCorrente.SIDSospensione _
							) Then
						' A successful lookup with an empty description sets no colour and no new
						' icon. The image currently held by the cell is cleared, and the text
						' becomes "". The empty test here is on the untrimmed text, so a
						' description of only spaces still gets the black colour and the icon.
						If DescrizioneTabellare1 <> "" Then
							CellaConTesto.Style.ForeColor = Color.Black
							CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_SOSPENSIONE)
						Else
							CellaConTesto.Immagine = Nothing
						End If
					Else
						CellaConTesto.Style.ForeColor = Color.Red
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_SOSPENSIONE_VIETATA)
					End If
					CellaConTesto.Testo = DescrizioneTabellare1
					CellaConTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

				End If

				' Data chiusura
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_CHIUSURA).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_CHIUSURA).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_CHIUSURA).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_CHIUSURA).NomeColonna)).Index, NumeroRiga)
					End If

					' A sentinel closing date leaves the cell as it was, because there is no else
					' branch.
					If OggettoChiamataCorrente.DataChiusura <> DATA_DUMMY Then
						Casella.Value = OggettoChiamataCorrente.DataChiusura
					End If

				End If

				' Operatore chiusura
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA).SwMostraColonna) Or _
						(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA).SwMostraColonna) Then

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_CHIUSURA).NomeColonna)).Index, NumeroRiga)
					End If

					' Same rule as the suspension operator: the text is trimmed and the icon test
					' trims too.
					CellaConTesto.Testo = OggettoChiamataCorrente.LoginOperatoreChiusura.Trim
					If OggettoChiamataCorrente.LoginOperatoreChiusura.Trim <> "" Then
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_OPERATORE)
					End If

				End If

				' Contratto
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_CONTRATTO).NomeColonna)).Index, NumeroRiga)
					End If

					DescrizioneTabellare1 = ""
					' A null contract key skips the lookup. Image and text are cleared, but colour
					' and font are left as they were, so a red colour from an earlier failed fill
					' of the same row stays.
					If OggettoChiamataCorrente.SIDContratto = GUID_NULLO Then
						CellaConTesto.Immagine = Nothing
						CellaConTesto.Testo = ""
					Else
						' The contract lookup is scoped by organisation and support supplier as
						' well as the contract key. The priority and coverage lookups below pass
						' the same organisation, supplier and contract keys ahead of their own
						' key.
						If LeggiDescrizioneContratto350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
								DescrizioneTabellare1, _
								OggettoChiamataCorrente.SIDOrganizzazione, _
								OggettoChiamataCorrente.SIDFornitoreSupporto, _
								OggettoChiamataCorrente.SIDContratto _
								) Then
							CellaConTesto.Style.ForeColor = Color.Black
							CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_CONTRATTO)
						Else
							CellaConTesto.Style.ForeColor = Color.Red
							CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
						End If
						' On the non-null path the text and the regular font are set after the
						' colour and icon, whatever the result was.
						CellaConTesto.Testo = DescrizioneTabellare1
						CellaConTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
					End If

				End If

				' Priorità
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_PRIORITA).NomeColonna)).Index, NumeroRiga)
					End If

					DescrizioneTabellare1 = ""
					' Priority follows the contract pattern: GUID_NULLO clears image and text
					' without a call. Only SIDPriorità is tested. A priority key with a null
					' contract key still calls the lookup, passing that null contract key.
					If OggettoChiamataCorrente.SIDPriorità = GUID_NULLO Then
						CellaConTesto.Immagine = Nothing
						CellaConTesto.Testo = ""
					Else
						' True gives black text with the priority icon; False gives red text with
						' the denied priority icon.
						If LeggiDescrizionePriorità350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
							DescrizioneTabellare1, _
								OggettoChiamataCorrente.SIDOrganizzazione, _
								OggettoChiamataCorrente.SIDFornitoreSupporto, _
								OggettoChiamataCorrente.SIDContratto, _
								OggettoChiamataCorrente.SIDPriorità _
								) Then
							CellaConTesto.Style.ForeColor = Color.Black
							CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_PRIORITA)
						Else
							CellaConTesto.Style.ForeColor = Color.Red
							CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
						End If
						CellaConTesto.Testo = DescrizioneTabellare1
						CellaConTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
					End If

				End If

				' Copertura
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA).SwMostraColonna) Or _
						(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA).SwMostraColonna) Then

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_COPERTURA).NomeColonna)).Index, NumeroRiga)
					End If

					DescrizioneTabellare1 = ""
					' Coverage follows the same null-key rule as contract and priority. A null
					' SIDCopertura clears the cell without calling the lookup.
					If OggettoChiamataCorrente.SIDCopertura = GUID_NULLO Then
						CellaConTesto.Immagine = Nothing
						CellaConTesto.Testo = ""
					Else
						' The coverage lookup takes organisation, supplier, contract and coverage
						' keys. Its result picks the normal or denied coverage icon and the black
						' or red text.
						If LeggiDescrizioneCopertura350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
								DescrizioneTabellare1, _
								OggettoChiamataCorrente.SIDOrganizzazione, _
								OggettoChiamataCorrente.SIDFornitoreSupporto, _
								OggettoChiamataCorrente.SIDContratto, _
								OggettoChiamataCorrente.SIDCopertura _
								) Then
							CellaConTesto.Style.ForeColor = Color.Black
							CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_COPERTURA)
						Else
							CellaConTesto.Style.ForeColor = Color.Red
							CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
						End If
						CellaConTesto.Testo = DescrizioneTabellare1
						CellaConTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
					End If

				End If

				' Flag1
				If ((SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1).SwMostraColonna)) _
						AndAlso OggettoChiamataCorrente.SIDFlag1 <> GUID_SISTEMA Then        ' 20050101

					' Flag columns are skipped when the flag key equals GUID_SISTEMA. AndAlso
					' tests that after visibility, and a skipped cell keeps what it held. The
					' other two flags work the same way.
					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG1).NomeColonna)).Index, NumeroRiga)
					End If

					DescrizioneTabellare1 = ""
					' Each flag is looked up by organisation and its own key. All three flags
					' share one pair of icons, normal and denied, so only the column tells them
					' apart.
					If LeggiDescrizioneFlag1(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
							DescrizioneTabellare1, _
							OggettoChiamataCorrente.SIDOrganizzazione, _
							OggettoChiamataCorrente.SIDFlag1 _
							) Then
						CellaConTesto.Style.ForeColor = Color.Black
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FLAG)
					Else
						CellaConTesto.Style.ForeColor = Color.Red
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FLAG_VIETATO)
					End If
					' The text and the regular font are applied after the lookup whatever its
					' result. On failure the text is the buffer's content, "" unless the call
					' wrote to it.
					CellaConTesto.Testo = DescrizioneTabellare1
					CellaConTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

				End If

				' Note flag1
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG1).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG1).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG1).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG1).NomeColonna)).Index, NumeroRiga)
					End If

					' The note is trimmed and then passed through NormalizzaCampoFreeText, and the
					' result is what the cell shows. The original note is compared with that
					' result just below to decide the tooltip.
					Casella.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(OggettoChiamataCorrente.NoteFlag1.Trim)

					' When the shown value differs from the trimmed note, the tooltip carries the
					' note. When they match, the tooltip is emptied, which also removes a tooltip
					' left by an earlier fill. The first and second flag notes put the untrimmed
					' note in the tooltip; the third flag note uses the trimmed one.
					If Casella.Value <> OggettoChiamataCorrente.NoteFlag1.Trim Then
						Casella.ToolTipText = OggettoChiamataCorrente.NoteFlag1
					Else
						Casella.ToolTipText = ""
					End If

				End If

				' Flag2
				If ((SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2).SwMostraColonna)) _
						AndAlso OggettoChiamataCorrente.SIDFlag2 <> GUID_SISTEMA Then        ' 20050101

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG2).NomeColonna)).Index, NumeroRiga)
					End If

					DescrizioneTabellare1 = ""
					If LeggiDescrizioneFlag2(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
							DescrizioneTabellare1, _
							OggettoChiamataCorrente.SIDOrganizzazione, _
							OggettoChiamataCorrente.SIDFlag2 _
							) Then
						CellaConTesto.Style.ForeColor = Color.Black
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FLAG)
					Else
						CellaConTesto.Style.ForeColor = Color.Red
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FLAG_VIETATO)
					End If
					CellaConTesto.Testo = DescrizioneTabellare1
					CellaConTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

				End If

				' Note flag2
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG2).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG2).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG2).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG2).NomeColonna)).Index, NumeroRiga)
					End If

					' The second flag note uses the same display rule as the first one.
					Casella.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(OggettoChiamataCorrente.NoteFlag2.Trim)

					If Casella.Value <> OggettoChiamataCorrente.NoteFlag2.Trim Then
						Casella.ToolTipText = OggettoChiamataCorrente.NoteFlag2
					Else
						Casella.ToolTipText = ""
					End If

				End If

				' Flag3
				If ((SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3).SwMostraColonna)) _
						AndAlso OggettoChiamataCorrente.SIDFlag3 <> GUID_SISTEMA Then        ' 20050101

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FLAG3).NomeColonna)).Index, NumeroRiga)
					End If

					DescrizioneTabellare1 = ""
					If LeggiDescrizioneFlag3(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
							DescrizioneTabellare1, _
							OggettoChiamataCorrente.SIDOrganizzazione, _
							OggettoChiamataCorrente.SIDFlag3 _
							) Then
						CellaConTesto.Style.ForeColor = Color.Black
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FLAG)
					Else
						CellaConTesto.Style.ForeColor = Color.Red
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FLAG_VIETATO)
					End If
					CellaConTesto.Testo = DescrizioneTabellare1
					CellaConTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

				End If

				' Note flag3
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG3).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG3).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG3).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_FLAG3).NomeColonna)).Index, NumeroRiga)
					End If

					' The third flag note uses the same display rule, but its tooltip gets the
					' trimmed note.
					Casella.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(OggettoChiamataCorrente.NoteFlag3.Trim)

					If Casella.Value <> OggettoChiamataCorrente.NoteFlag3.Trim Then
						Casella.ToolTipText = OggettoChiamataCorrente.NoteFlag3.Trim
					Else
						Casella.ToolTipText = ""
					End If

				End If

				' Durata sospensione
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						' Like the organisation block, this block finds the column by the stored
						' name without UCase.
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE).NomeColonna).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DURATA_SOSPENSIONE).NomeColonna).Index, NumeroRiga)
					End If

					' The total suspension time is copied raw, with no formatting and no sentinel
					' check.
					Casella.Value = OggettoChiamataCorrente.TempoSospensioneTotale

				End If

				' Codice tipo chiamata
				If ((SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA).SwMostraColonna) Or _
						(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA).SwMostraColonna)) Then

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.CODICE_TIPO_CHIAMATA).NomeColonna)).Index, NumeroRiga)
					End If

					DescrizioneTabellare1 = ""
					' The ticket type code is looked up by organisation and ticket type. A failed
					' lookup gives red text with the fixed denied ticket type icon.
					If LeggiCodiceTipoChiamata(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
						DescrizioneTabellare1, _
						OggettoChiamataCorrente.SIDOrganizzazione, OggettoChiamataCorrente.SIDTipoChiamata) Then
						' An empty code on a successful lookup clears the cell's current image
						' and assigns no new one, and the text becomes "".
						If DescrizioneTabellare1 <> "" Then
							CellaConTesto.Style.ForeColor = Color.Black
							' The icon on success is not fixed.
							' CodiceIconaDinamicaPerSIDTipoChiamata chooses it from the ticket
							' type, and the result indexes ImageListDinamica. That function is
							' called again in every block that uses it, taking server, database,
							' organisation and ticket type.
							CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.CodiceIconaDinamicaPerSIDTipoChiamata(NomeServer, NomeDataBase, OggettoChiamataCorrente.SIDOrganizzazione, OggettoChiamataCorrente.SIDTipoChiamata))
						Else
							CellaConTesto.Immagine = Nothing
						End If
					Else
						CellaConTesto.Style.ForeColor = Color.Red
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_CHIAMATA_VIETATO)
					End If
					CellaConTesto.Testo = DescrizioneTabellare1
					CellaConTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

				End If

				' Tipo chiamata
				If ((SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_CHIAMATA).SwMostraColonna) Or _
						(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_CHIAMATA).SwMostraColonna)) Then

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_CHIAMATA).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_CHIAMATA).NomeColonna)).Index, NumeroRiga)
					End If

					DescrizioneTabellare1 = ""
					' Same shape as the code block above, but using the description lookup. The
					' icon is again chosen from the ticket type, so the code and description
					' columns show the same icon. The empty test is on the untrimmed text, so a
					' description of only spaces still gets black text and the icon.
					If LeggiDescrizioneTipoChiamata(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
						DescrizioneTabellare1, _
						OggettoChiamataCorrente.SIDOrganizzazione, OggettoChiamataCorrente.SIDTipoChiamata) Then
						If DescrizioneTabellare1 <> "" Then
							CellaConTesto.Style.ForeColor = Color.Black
							CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.CodiceIconaDinamicaPerSIDTipoChiamata(NomeServer, NomeDataBase, OggettoChiamataCorrente.SIDOrganizzazione, OggettoChiamataCorrente.SIDTipoChiamata))
						Else
							CellaConTesto.Immagine = Nothing
						End If
					Else
						CellaConTesto.Style.ForeColor = Color.Red
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_CHIAMATA_VIETATO)
					End If
					CellaConTesto.Testo = DescrizioneTabellare1
					CellaConTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

				End If

				' Data assegnazione corrente
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_ASSEGNAZIONE_CORRENTE).NomeColonna)).Index, NumeroRiga)
					End If

					If OggettoChiamataCorrente.DataAssegnazioneCorrente <> DATA_DUMMY Then
						Casella.Value = OggettoChiamataCorrente.DataAssegnazioneCorrente
					Else
						Casella.Value = ""
					End If

				End If

				' Tipo oggetto
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.TIPO_OGGETTO).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.TIPO_OGGETTO).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						' Like the organisation block, this block finds the column by the stored
						' name without UCase.
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.TIPO_OGGETTO).NomeColonna).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.TIPO_OGGETTO).NomeColonna).Index, NumeroRiga)
					End If

					' The three known object kinds are shown as resource strings. Any other
					' TipoOggetto matches no Case, so the cell keeps its previous value.
					Select Case OggettoChiamataCorrente.TipoOggetto
						Case LanleRix.StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE
							Casella.Value = My.Resources.Resources.Oggetto_hardware
						Case LanleRix.StoredProcedures.TipoOggettoChiamata.postazione
							Casella.Value = My.Resources.Resources.Postazione
						Case LanleRix.StoredProcedures.TipoOggettoChiamata.SERVIZIO_ENTERPRISE
							Casella.Value = My.Resources.Resources.Servizio_enterprise
					End Select

				End If

				' Descrizione oggetto
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_OGGETTO).NomeColonna)).Index, NumeroRiga)
					End If

					' Each object kind has its own lookup and its own icon source, all keyed by
					' organisation and SIDOggetto. An unknown kind matches no Case and leaves this
					' cell untouched, style included.
					Select Case OggettoChiamataCorrente.TipoOggetto
						Case LanleRix.StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE

							' The call's result only decides red or black text. The icon is set
							' from CodiceIconaDinamicaPerSIDHardware on both outcomes, and this
							' branch does not reset the font.
							If Not Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer, NomeDataBase, OggettoChiamataCorrente.SIDOrganizzazione, OggettoChiamataCorrente.SIDOggetto) Then
								CellaConTesto.Style.ForeColor = Color.Red
							Else
								CellaConTesto.Style.ForeColor = Color.Black
							End If
							CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.CodiceIconaDinamicaPerSIDHardware(NomeServer, NomeDataBase, OggettoChiamataCorrente.SIDOrganizzazione, OggettoChiamataCorrente.SIDOggetto))
							' The text is read from Icone_internal.StringaHardwareCorrente after
							' GeneraStringaEstesaDescrizioneOggettoHardware has run for this
							' object. Keep that order if the branch is changed.
							CellaConTesto.Testo = Icone_internal.StringaHardwareCorrente

						Case LanleRix.StoredProcedures.TipoOggettoChiamata.postazione

							DescrizioneTabellare1 = ""
							' This call receives GUID_NULLO in the slot where the contact block
							' below passes its type-key variable. Here the icon comes from
							' CodiceIconaDinamicaPerSIDPostazione, which also takes
							' VersioneDataBase_internal.
							If LeggiDescrizionePostazione350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
								GUID_NULLO, DescrizioneTabellare1, _
								OggettoChiamataCorrente.SIDOrganizzazione, _
								OggettoChiamataCorrente.SIDOggetto) Then
								' The empty test trims first, so a description of only spaces is
								' treated as empty. Its image is then cleared and no icon is set.
								If DescrizioneTabellare1.Trim <> "" Then
									CellaConTesto.Style.ForeColor = Color.Black
									CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.CodiceIconaDinamicaPerSIDPostazione(NomeServer, NomeDataBase, VersioneDataBase_internal, OggettoChiamataCorrente.SIDOrganizzazione, OggettoChiamataCorrente.SIDOggetto))
								Else
									CellaConTesto.Immagine = Nothing
								End If
							Else
								CellaConTesto.Style.ForeColor = Color.Red
								CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
							End If
							' The text is written as returned, so a description of only spaces is
							' shown as spaces, with no image.
							CellaConTesto.Testo = DescrizioneTabellare1
							CellaConTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)


						Case LanleRix.StoredProcedures.TipoOggettoChiamata.SERVIZIO_ENTERPRISE

							DescrizioneTabellare1 = ""
							' Service lookups have no empty-description test. Any success gives
							' black text and the per-service icon from
							' CodiceIconaDinamicaPerSIDServizioEnterprise; failure gives red text
							' with the denied service icon.
							If LeggiDescrizioneServizioEnterprise302(NomeServer, NomeDataBase, ConnectionTimeOut_internal, DescrizioneTabellare1, OggettoChiamataCorrente.SIDOrganizzazione, OggettoChiamataCorrente.SIDOggetto) Then
								CellaConTesto.Style.ForeColor = Color.Black
								CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.CodiceIconaDinamicaPerSIDServizioEnterprise(NomeServer, NomeDataBase, OggettoChiamataCorrente.SIDOrganizzazione, OggettoChiamataCorrente.SIDOggetto))
							Else
								CellaConTesto.Style.ForeColor = Color.Red
								CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)
							End If
							CellaConTesto.Testo = DescrizioneTabellare1
							CellaConTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

					End Select

				End If

				' Descrizione postazione contatto
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO).SwMostraColonna) Then        ' 20050101

					' Declared inside the block, so it starts as GUID_NULLO on every call. It is
					' passed to the lookup, and afterwards it chooses the icon through
					' CodiceIconaDinamicaPerSIDTipoPostazione. Whatever value it holds after the
					' call is the key used for that icon.
					Dim SIDTIPOPOSTAZIONE350 As Guid = GUID_NULLO

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_POSTAZIONE_CONTATTO).NomeColonna)).Index, NumeroRiga)
					End If

					DescrizioneTabellare1 = ""
					' The contact's postazione uses the same lookup as the object branch, keyed by
					' SIDPostazioneContatto. A failure shows the same denied postazione icon as
					' the object branch.
					If LeggiDescrizionePostazione350(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
						SIDTIPOPOSTAZIONE350, DescrizioneTabellare1, _
						OggettoChiamataCorrente.SIDOrganizzazione, _
						OggettoChiamataCorrente.SIDPostazioneContatto) Then
						If DescrizioneTabellare1.Trim <> "" Then
							CellaConTesto.Style.ForeColor = Color.Black
							' The icon here comes from the postazione type, not from the
							' postazione itself as in the object branch. The same postazione can
							' therefore show a different icon in the two columns.
							CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer, NomeDataBase, OggettoChiamataCorrente.SIDOrganizzazione, SIDTIPOPOSTAZIONE350))
						Else
							CellaConTesto.Immagine = Nothing
						End If
					Else
						CellaConTesto.Style.ForeColor = Color.Red
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
					End If
					CellaConTesto.Testo = DescrizioneTabellare1
					CellaConTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

				End If

				' Nome contatto alternativo
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOME_CONTATTO_ALTERNATIVO).NomeColonna)).Index, NumeroRiga)
					End If

					' The five alternative-contact fields are copied trimmed, with no
					' normalisation and no tooltip, unlike the note columns. .Trim requires each
					' of these properties not to be Nothing.
					Casella.Value = OggettoChiamataCorrente.NomeContattoAlternativo.Trim

				End If

				' Telefono contatto alternativo
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.TELEFONO_CONTATTO_ALTERNATIVO).NomeColonna)).Index, NumeroRiga)
					End If

					Casella.Value = OggettoChiamataCorrente.TelefonoContattoAlternativo.Trim

				End If

				' eMail contatto alternativo
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.EMAIL_CONTATTO_ALTERNATIVO).NomeColonna)).Index, NumeroRiga)
					End If

					Casella.Value = OggettoChiamataCorrente.EMailContattoAlternativo.Trim

				End If

				' Indirizzo contatto alternativo
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.INDIRIZZO_CONTATTO_ALTERNATIVO).NomeColonna)).Index, NumeroRiga)
					End If

					' The address and the contact notes follow the same trim-only rule, so long
					' notes here get no tooltip.
					Casella.Value = OggettoChiamataCorrente.IndirizzoContattoAlternativo.Trim

				End If

				' Note contatto alternativo
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_CONTATTO_ALTERNATIVO).NomeColonna)).Index, NumeroRiga)
					End If

					Casella.Value = OggettoChiamataCorrente.NoteContattoAlternativo.Trim

				End If

				' Tipo problema1
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA1).NomeColonna)).Index, NumeroRiga)
					End If

					DescrizioneTabellare1 = ""
					' Each of the three problem types is looked up by organisation and its own
					' key, with its own normal and denied icons. There is no empty-description
					' test, so a successful lookup with an empty result still shows black with the
					' normal icon.
					If LeggiDescrizioneTipoProblema1(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
							DescrizioneTabellare1, _
							OggettoChiamataCorrente.SIDOrganizzazione, _
							OggettoChiamataCorrente.SIDTipoProblema1 _
							) Then
						CellaConTesto.Style.ForeColor = Color.Black
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_PROBLEMA1)
					Else
						CellaConTesto.Style.ForeColor = Color.Red
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_PROBLEMA1_VIETATO)
					End If
					CellaConTesto.Testo = DescrizioneTabellare1
					CellaConTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

				End If

				' Tipo problema2
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA2).NomeColonna)).Index, NumeroRiga)
					End If

					DescrizioneTabellare1 = ""
					If LeggiDescrizioneTipoProblema2(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
							DescrizioneTabellare1, _
							OggettoChiamataCorrente.SIDOrganizzazione, _
							OggettoChiamataCorrente.SIDTipoProblema2 _
							) Then
						CellaConTesto.Style.ForeColor = Color.Black
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_PROBLEMA2)
					Else
						CellaConTesto.Style.ForeColor = Color.Red
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_PROBLEMA2_VIETATO)
					End If
					CellaConTesto.Testo = DescrizioneTabellare1
					CellaConTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

				End If

				' Tipo problema3
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_PROBLEMA3).NomeColonna)).Index, NumeroRiga)
					End If

					DescrizioneTabellare1 = ""
					If LeggiDescrizioneTipoProblema3(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
							DescrizioneTabellare1, _
							OggettoChiamataCorrente.SIDOrganizzazione, _
							OggettoChiamataCorrente.SIDTipoProblema3 _
							) Then
						CellaConTesto.Style.ForeColor = Color.Black
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_PROBLEMA3)
					Else
						CellaConTesto.Style.ForeColor = Color.Red
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_PROBLEMA3_VIETATO)
					End If
					CellaConTesto.Testo = DescrizioneTabellare1
					CellaConTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

				End If

				' Titolo
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.TITOLO_PROBLEMA).NomeColonna)).Index, NumeroRiga)
					End If

					' The title is trimmed only, with no normalisation and no tooltip.
					Casella.Value = OggettoChiamataCorrente.TitoloProblema.Trim

				End If

				' Note problema
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_PROBLEMA).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_PROBLEMA).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_PROBLEMA).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_PROBLEMA).NomeColonna)).Index, NumeroRiga)
					End If

					' Problem notes use the note rule of the flag columns. The trimmed note
					' becomes the tooltip whenever the normalised value differs from it.
					Casella.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(OggettoChiamataCorrente.NoteProblema.Trim)

					If Casella.Value <> OggettoChiamataCorrente.NoteProblema.Trim Then
						Casella.ToolTipText = OggettoChiamataCorrente.NoteProblema.Trim
					Else
						Casella.ToolTipText = ""
					End If

				End If

				' Tipo gruppo di supporto 1
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO1).NomeColonna)).Index, NumeroRiga)
					End If

					DescrizioneTabellare1 = ""
					' Support group types 1 and 2 are each looked up by organisation and their own
					' key, with their own icon pairs, and a success always shows the icon.
					If LeggiDescrizioneTipoGruppoSupporto1(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
							DescrizioneTabellare1, _
							OggettoChiamataCorrente.SIDOrganizzazione, _
							OggettoChiamataCorrente.SIDTipoGruppoSupporto1 _
							) Then
						CellaConTesto.Style.ForeColor = Color.Black
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
					Else
						CellaConTesto.Style.ForeColor = Color.Red
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
					End If
					CellaConTesto.Testo = DescrizioneTabellare1
					CellaConTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

				End If

				' Tipo gruppo di supporto 2
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_GRUPPO_SUPPORTO2).NomeColonna)).Index, NumeroRiga)
					End If

					DescrizioneTabellare1 = ""
					If LeggiDescrizioneTipoGruppoSupporto2(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
							DescrizioneTabellare1, _
							OggettoChiamataCorrente.SIDOrganizzazione, _
							OggettoChiamataCorrente.SIDTipoGruppoSupporto2 _
							) Then
						CellaConTesto.Style.ForeColor = Color.Black
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
					Else
						CellaConTesto.Style.ForeColor = Color.Red
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
					End If
					CellaConTesto.Testo = DescrizioneTabellare1
					CellaConTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

				End If

				' Data annullamento
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_ANNULLAMENTO).NomeColonna)).Index, NumeroRiga)
					End If

					' The cancellation date and the two processing dates below blank the cell on
					' the sentinel, the same as the opening date.
					If OggettoChiamataCorrente.DataAnnullamento <> DATA_DUMMY Then
						Casella.Value = OggettoChiamataCorrente.DataAnnullamento
					Else
						Casella.Value = ""
					End If

				End If

				' Operatore annullamento
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO).SwMostraColonna) Then

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_ANNULLAMENTO).NomeColonna)).Index, NumeroRiga)
					End If

					' The cancellation operator uses the trimmed text and trimmed icon test of the
					' suspension operator.
					CellaConTesto.Testo = OggettoChiamataCorrente.LoginOperatoreAnnullamento.Trim
					If OggettoChiamataCorrente.LoginOperatoreAnnullamento.Trim <> "" Then
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_OPERATORE)
					End If

				End If

				' Data prima lavorazione
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_PRIMA_LAVORAZIONE).NomeColonna)).Index, NumeroRiga)
					End If

					If OggettoChiamataCorrente.DataPrimaLavorazione <> DATA_DUMMY Then
						Casella.Value = OggettoChiamataCorrente.DataPrimaLavorazione
					Else
						Casella.Value = ""
					End If

				End If

				' Data ultima lavorazione
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_LAVORAZIONE_CORRENTE).NomeColonna)).Index, NumeroRiga)
					End If

					If OggettoChiamataCorrente.DataLavorazioneCorrente <> DATA_DUMMY Then
						Casella.Value = OggettoChiamataCorrente.DataLavorazioneCorrente
					Else
						Casella.Value = ""
					End If

				End If

				' Durata lavorazione
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DURATA_LAVORAZIONE).NomeColonna)).Index, NumeroRiga)
					End If

					' The total processing time is copied raw, like the suspension duration.
					Casella.Value = OggettoChiamataCorrente.TempoLavorazioneTotale

				End If

				' Tipo soluzione1
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE1).NomeColonna)).Index, NumeroRiga)
					End If

					DescrizioneTabellare1 = ""
					If LeggiDescrizioneTipoSoluzione1(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
							DescrizioneTabellare1, _
							OggettoChiamataCorrente.SIDOrganizzazione, _
							OggettoChiamataCorrente.SIDTipoSoluzione1 _
							) Then
						' A description of only spaces counts as empty. The image is cleared,
						' nothing new is assigned, and the blank text is written as returned.
						If DescrizioneTabellare1.Trim <> "" Then
							CellaConTesto.Style.ForeColor = Color.Black
							CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
						Else
							CellaConTesto.Immagine = Nothing
						End If
					Else
						CellaConTesto.Style.ForeColor = Color.Red
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
					End If
					CellaConTesto.Testo = DescrizioneTabellare1
					CellaConTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

				End If

				' Tipo soluzione2
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE2).NomeColonna)).Index, NumeroRiga)
					End If

					DescrizioneTabellare1 = ""
					' Solution types 2 and 3 repeat the first solution type's pattern, each with
					' its own key and its own icon pair.
					If LeggiDescrizioneTipoSoluzione2(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
							DescrizioneTabellare1, _
							OggettoChiamataCorrente.SIDOrganizzazione, _
							OggettoChiamataCorrente.SIDTipoSoluzione2 _
							) Then
						If DescrizioneTabellare1.Trim <> "" Then
							CellaConTesto.Style.ForeColor = Color.Black
							CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
						Else
							CellaConTesto.Immagine = Nothing
						End If
					Else
						CellaConTesto.Style.ForeColor = Color.Red
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
					End If
					CellaConTesto.Testo = DescrizioneTabellare1
					CellaConTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

				End If

				' Tipo soluzione3
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_TIPO_SOLUZIONE3).NomeColonna)).Index, NumeroRiga)
					End If

					DescrizioneTabellare1 = ""
					If LeggiDescrizioneTipoSoluzione3(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
							DescrizioneTabellare1, _
							OggettoChiamataCorrente.SIDOrganizzazione, _
							OggettoChiamataCorrente.SIDTipoSoluzione3 _
							) Then
						If DescrizioneTabellare1.Trim <> "" Then
							CellaConTesto.Style.ForeColor = Color.Black
							CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
						Else
							CellaConTesto.Immagine = Nothing
						End If
					Else
						CellaConTesto.Style.ForeColor = Color.Red
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
					End If
					CellaConTesto.Testo = DescrizioneTabellare1
					CellaConTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)

				End If

				' Note soluzione
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.NOTE_SOLUZIONE).NomeColonna)).Index, NumeroRiga)
					End If

					' Solution notes use the same normalised display and trimmed tooltip as the
					' problem notes.
					Casella.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(OggettoChiamataCorrente.NoteSoluzione.Trim)

					If Casella.Value <> OggettoChiamataCorrente.NoteSoluzione.Trim Then
						Casella.ToolTipText = OggettoChiamataCorrente.NoteSoluzione.Trim
					Else
						Casella.ToolTipText = ""
					End If

				End If

				' Data valutazione
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_VALUTAZIONE).NomeColonna)).Index, NumeroRiga)
					End If

					' The evaluation date blanks on the sentinel. The evaluation operator below
					' uses the trimmed text and trimmed icon test.
					If OggettoChiamataCorrente.DataValutazione <> DATA_DUMMY Then
						Casella.Value = OggettoChiamataCorrente.DataValutazione
					Else
						Casella.Value = ""
					End If

				End If

				' Operatore valutazione
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE).SwMostraColonna) Then

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_VALUTAZIONE).NomeColonna)).Index, NumeroRiga)
					End If

					CellaConTesto.Testo = OggettoChiamataCorrente.LoginOperatoreValutazione.Trim
					If OggettoChiamataCorrente.LoginOperatoreValutazione.Trim <> "" Then
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_OPERATORE)
					End If

				End If

				' Valutazione chiamata
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.VALUTAZIONE).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.VALUTAZIONE).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.VALUTAZIONE).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.VALUTAZIONE).NomeColonna)).Index, NumeroRiga)
					End If

					' The rating, the external ticket code and the completion percentage further
					' down are copied as they are, with no trimming and no sentinel test.
					Casella.Value = OggettoChiamataCorrente.Valutazione

				End If

				' Fornitore supporto
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DESCRIZIONE_FORNITORE_SUPPORTO).NomeColonna)).Index, NumeroRiga)
					End If

					DescrizioneTabellare1 = ""
					' Supplier follows the contract pattern: a null key clears image and text
					' without calling the lookup, and keeps the previous colour and font.
					If OggettoChiamataCorrente.SIDFornitoreSupporto = GUID_NULLO Then
						CellaConTesto.Immagine = Nothing
						CellaConTesto.Testo = ""
					Else
						' The supplier is looked up by organisation and supplier key. Its result
						' picks the normal or denied supplier icon and black or red text.
						If LeggiDescrizioneFornitore(NomeServer, NomeDataBase, ConnectionTimeOut_internal, _
								DescrizioneTabellare1, _
								OggettoChiamataCorrente.SIDOrganizzazione, _
								OggettoChiamataCorrente.SIDFornitoreSupporto _
								) Then
							CellaConTesto.Style.ForeColor = Color.Black
							CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FORNITORE)
						Else
							CellaConTesto.Style.ForeColor = Color.Red
							CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
						End If
						CellaConTesto.Testo = DescrizioneTabellare1
						CellaConTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Regular)
					End If

				End If

				' Codice chiamata esterna
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.CODICE_CHIAMATA_ESTERNA).NomeColonna)).Index, NumeroRiga)
					End If

					Casella.Value = OggettoChiamataCorrente.CodiceChiamataEsterna

				End If

				' Data scadenza attività
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_SCADENZA_ATTIVITA).NomeColonna)).Index, NumeroRiga)
					End If

					' A sentinel activity deadline blanks the cell. Unlike the next due date
					' column, no colour is applied however close the date is.
					If OggettoChiamataCorrente.DataScadenzaAttività <> DATA_DUMMY Then
						Casella.Value = OggettoChiamataCorrente.DataScadenzaAttività
					Else
						Casella.Value = ""
					End If

				End If

				' Percentuale completamento
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.PERCENTUALE_COMPLETAMENTO).NomeColonna)).Index, NumeroRiga)
					End If

					Casella.Value = OggettoChiamataCorrente.PercentualeCompletamento

				End If

				' Data ultima modifica
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_MODIFICA).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_MODIFICA).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_MODIFICA).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_MODIFICA).NomeColonna)).Index, NumeroRiga)
					End If

					' The last modification date blanks on the sentinel. The modification operator
					' below follows the trimmed login rule.
					If OggettoChiamataCorrente.DataModifica <> DATA_DUMMY Then
						Casella.Value = OggettoChiamataCorrente.DataModifica
					Else
						Casella.Value = ""
					End If
				End If

				' Login operatore ultima modifica
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA).SwMostraColonna) Then        ' 20050101

					If SwChiamateAperte Then
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA).NomeColonna)).Index, NumeroRiga)
					Else
						CellaConTesto = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.LOGIN_OPERATORE_MODIFICA).NomeColonna)).Index, NumeroRiga)
					End If

					CellaConTesto.Testo = OggettoChiamataCorrente.LoginOperatoreModifica.Trim
					If OggettoChiamataCorrente.LoginOperatoreModifica.Trim <> "" Then
						CellaConTesto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_OPERATORE)
					End If

				End If

				' Data limite di response
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE).SwMostraColonna) Then        ' 20060418

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_RESPONSE_LIMITE).NomeColonna)).Index, NumeroRiga)
					End If

					' The three limit dates, for response, start of processing and fix, are plain
					' dates. Each is shown as stored or blanked when equal to DATA_DUMMY, with
					' none of the alarm colouring used for the next due date.
					If OggettoChiamataCorrente.DataResponseLimite <> DATA_DUMMY Then
						Casella.Value = OggettoChiamataCorrente.DataResponseLimite
					Else
						Casella.Value = ""
					End If

				End If

				' Data START PROCESSING limite
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE).SwMostraColonna) Then        ' 20060418

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_START_PROCESSING_LIMITE).NomeColonna)).Index, NumeroRiga)
					End If

					If OggettoChiamataCorrente.DataStartProcessingLimite <> DATA_DUMMY Then
						Casella.Value = OggettoChiamataCorrente.DataStartProcessingLimite
					Else
						Casella.Value = ""
					End If

				End If

				' Data FIX limite
				If (SwChiamateAperte And TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE).SwMostraColonna) Or _
							(Not SwChiamateAperte And TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE).SwMostraColonna) Then        ' 20060418

					If SwChiamateAperte Then
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateAperte_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE).NomeColonna)).Index, NumeroRiga)
					Else
						Casella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaChiamateChiuse_internal.ColonnaPerIndice(IndiceColonnaTabellaChiamate.DATA_FIX_LIMITE).NomeColonna)).Index, NumeroRiga)
					End If

					If OggettoChiamataCorrente.DataFixLimite <> DATA_DUMMY Then
						Casella.Value = OggettoChiamataCorrente.DataFixLimite
					Else
						Casella.Value = ""
					End If

				End If


			End If

			' The test has only an upper bound. It is the first displayed row plus the count of
			' fully shown rows, since False leaves out partly shown rows. Example: first displayed
			' row 20 and 10 full rows give a bound of 30. Rows 5, 25 and 30 trigger the resize,
			' row 31 does not. The test runs even when the range check skipped the fill.
			If NumeroRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
				' AutoResizeColumns sizes every column of the grid to its content, not just this
				' row's cells, so each qualifying call measures the whole grid.
				GrigliaDatiVB.AutoResizeColumns()
			End If

		End If

	End Sub

End Class
