' Builds, for the node selected in the Albero tree, the pieces of a SQL query that lists hardware
' sitting in workstations of one workstation type chosen by the user, and hands them on through
' the RichiestaQueryHardware350 event. Control flows from the selected node's Tag, which supplies
' server, database, organization and structure version, to a type-picking dialog, then to a Select
' Case on the node kind that fills the join, where-clause and heading strings. Every branch uses
' the same from clause and the same inner joins to Organizzazioni and Postazioni, so only hardware
' linked to an existing workstation row can match. Branches differ only in the extra equality
' filters read from the node's Tag, and no database call is made here: the strings are only
' assembled and raised.
Imports LanleRix.Forms
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.IconeHardware

Imports LanleRixCon.MetodiRemoti
Imports BrariDex.MetodiRemoti

Partial Public Class Asset
	Inherits UserControl

#Region "   Enumerazione degli oggetti hardware presenti nel database per poterli gestire"

#Region "       Enumerazione di tutti gli oggetti hardware appartenenti a postazioni"

	''' <summary>
	''' Reads the selected node's context, asks for a workstation type, and raises one query request
	''' whose filters depend on the node kind. If the user picks no type, picks no supplier role, or
	''' the node kind has no matching Case, no event is raised.
	''' </summary>
	Private Sub EnumeraOggettiHardwareInPostazioniDiTipoSpecifico350()

		Dim NomeDatabase, NomeServer As String
		Dim NomeOggetto As String
		Dim GuidOrganizzazione, GuidTipoPostazione As Guid
		Dim NodoCorrente As TreeNode
		Dim TipoNodo As TipoNodoAlberoStruttura
		Dim VersioneStruttura As Version
		' Passed as False by every branch, so the request always asks for a filtered list rather
		' than every object.
		Dim AllObjects As Boolean = False
		' The query fragments start empty and are filled per branch. Each fragment string begins
		' with a space, so they can be placed one after another without adding separators.
		Dim NomeTabella As String = ""
		Dim JoinTabella As String = ""
		Dim CriterioTabella As String = ""
		Dim IntestazioneTabella As String = ""

		' Created before anything is read from the tree and released right after its dialog
		' returns, so it is disposed whether or not the user makes a choice.
		Dim FormScegliTipoPostazione350_ As New FormScegliTipoPostazione350

		' The method assumes a node is selected and that its Tag carries the members read below;
		' Tag is accessed late-bound, so a missing member only fails at run time, when the line
		' runs.
		NodoCorrente = Albero.SelectedNode
		' Structure version and node kind come from the same Tag object; the version is only
		' forwarded with the event, while the kind drives the Select Case further down.
		VersioneStruttura = NodoCorrente.Tag.VersioneDataBase
		TipoNodo = NodoCorrente.Tag.TipoNodo

		' Server, database and organization identify where the query must run; the organization
		' Guid also becomes the first filter of every where clause.
		NomeServer = NodoCorrente.Tag.NomeServer
		NomeDatabase = NodoCorrente.Tag.NomeDataBase
		GuidOrganizzazione = NodoCorrente.Tag.SIDOrganizzazione

		' The dialog gets the connection data and the organization, presumably to offer only the
		' workstation types of that organization, and returns the chosen type's Guid.
		GuidTipoPostazione = FormScegliTipoPostazione350_.ShowDialogConDati(NomeServer, NomeDatabase, ConnectionTimeOut_internal, GuidOrganizzazione)
		' Dispose comes before the check on the result, so the dialog is released on the cancel
		' path too.
		FormScegliTipoPostazione350_.Dispose()

		' GUID_NULLO marks that no workstation type was chosen; stopping here means no half-built
		' request is ever raised.
		If GuidTipoPostazione = GUID_NULLO Then Exit Sub

		' Every branch queries the Hardware table; the joins added below only narrow which
		' Hardware rows qualify.
		NomeTabella = " from Hardware"

		' Each Case declares its own locals inside its block, so names such as SIDFornitore can be
		' reused in several cases without clashing. Node kinds not listed here fall through the
		' Select and the method ends silently.
		Select Case TipoNodo

			' Organization node: only the two filters shared by every branch, organization and
			' workstation type.
			Case TipoNodoAlberoStruttura.organizzazione

				AllObjects = False

				' The Postazioni join matches on both organization and workstation ids, so a
				' workstation id is only recognised within the same organization; hardware whose
				' workstation row is missing is dropped by the inner join.
				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				' Guid.ToString gives the hyphenated 36-character form, so for an organization g1
				' and type g2 the clause reads " where Hardware.SIDOrganizzazione = 'g1'   and
				' Postazioni.SIDTipoPostazione = 'g2'", quoted as text literals.
				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				' The heading is a localized resource text, one space, then the node's visible
				' label, so the listing shows which tree node it was produced for.
				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_organizzazione & " " & NodoCorrente.Text

				' All nine values travel in this fixed order; the timeout is forwarded unchanged
				' from the control.
				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

			' Area node: the location filters here and in the following four location cases apply
			' to Postazioni columns, because it is the workstation that records where hardware is
			' placed.
			Case TipoNodoAlberoStruttura.area

				Dim SIDArea As Guid

				' The area id is read only in this branch; other branches never touch this Tag
				' member.
				SIDArea = NodoCorrente.Tag.SIDArea

				AllObjects = False

				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				' Three conditions joined with "and": organization, the workstation's area, then
				' the chosen workstation type, which stays last in every where clause except the
				' supplier one.
				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Postazioni.SIDArea = '" & SIDArea.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				' Only the resource prefix differs from the organization case; the label is still
				' the node text.
				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_area & " " & NodoCorrente.Text

				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

			' Site node: same shape as the area case, filtering the workstation's site column.
			Case TipoNodoAlberoStruttura.sito

				Dim SIDSito As Guid

				SIDSito = NodoCorrente.Tag.SIDSito

				AllObjects = False

				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				' A row matches only when its workstation is both in this site and of the chosen
				' type.
				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Postazioni.SIDSito = '" & SIDSito.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_sito & " " & NodoCorrente.Text

				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

			' Building node: same shape as the area case, filtering the workstation's building
			' column.
			Case TipoNodoAlberoStruttura.building

				Dim SIDBuilding As Guid

				SIDBuilding = NodoCorrente.Tag.SIDBuilding

				AllObjects = False

				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Postazioni.SIDBuilding = '" & SIDBuilding.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_building & " " & NodoCorrente.Text

				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

			' Floor node: same shape, filtering the workstation's floor column.
			Case TipoNodoAlberoStruttura.piano

				Dim SIDPiano As Guid

				SIDPiano = NodoCorrente.Tag.SIDPiano

				AllObjects = False

				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Postazioni.SIDPiano = '" & SIDPiano.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_piano & " " & NodoCorrente.Text

				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

			' Room node: same shape, filtering the workstation's room column; this is the
			' narrowest location filter handled here.
			Case TipoNodoAlberoStruttura.room

				Dim SIDRoom As Guid

				SIDRoom = NodoCorrente.Tag.SIDRoom

				AllObjects = False

				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Postazioni.SIDRoom = '" & SIDRoom.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_room & " " & NodoCorrente.Text

				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

			' Supplier node: a supplier can be linked to hardware either as purchase or as support
			' supplier, so the column to filter is decided at run time before the event is raised.
			Case TipoNodoAlberoStruttura.fornitore

				Dim SIDFornitore As Guid
				Dim ConfigurazioneLanleRix_ As ConfigurazioneLanleRix
				Dim TipoFornitore_ As TipoFornitore
				Dim FormSceltaFraFornitoreAcquistoEFornitoreSupporto_ As FormSceltaFraFornitoreAcquistoEFornitoreSupporto

				SIDFornitore = NodoCorrente.Tag.SIDFornitore
				' The configuration value stored on the node decides whether the user must be
				' asked which supplier role to use.
				ConfigurazioneLanleRix_ = CType(NodoCorrente.Tag.ConfigurazioneLanleRix, ConfigurazioneLanleRix)

				' Starting from NESSUNO means that, unless a branch below assigns a role, the
				' method exits without raising the event.
				TipoFornitore_ = TipoFornitore.NESSUNO
				' Created up front and disposed after the If, so it is released even in the
				' small-business path where it is never shown.
				FormSceltaFraFornitoreAcquistoEFornitoreSupporto_ = New FormSceltaFraFornitoreAcquistoEFornitoreSupporto

				AllObjects = False

				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				' Built without the supplier condition; the role-specific column is appended after
				' the user's choice, so in this branch the workstation-type filter is not the last
				' condition.
				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				' In the small-business configuration only the purchase supplier is considered, so
				' no question is asked.
				If ConfigurazioneLanleRix_ = ConfigurazioneLanleRix.SMALLBUSINESS Then

					TipoFornitore_ = TipoFornitore.FORNITORE_ACQUISTO

				Else

					' Otherwise the dialog returns the chosen role, or NESSUNO when nothing is
					' chosen.
					TipoFornitore_ = FormSceltaFraFornitoreAcquistoEFornitoreSupporto_.ShowDialogConDati(ConfigurazioneLanleRix_)

				End If
				' Released here, before the role is examined, so the early exit below leaves no
				' open dialog behind.
				FormSceltaFraFornitoreAcquistoEFornitoreSupporto_.Dispose()

				' The role decides which Hardware column receives the supplier id.
				Select Case TipoFornitore_

					Case Struttura.TipoFornitore.NESSUNO

						' No role chosen: the method stops and no query request is sent for the
						' supplier node.
						Exit Sub

					Case Struttura.TipoFornitore.FORNITORE_ACQUISTO

						' For supplier s the clause gains "   and Hardware.SIDFornitoreAcquisto =
						' 's'", i.e. hardware bought from that supplier.
						CriterioTabella = CriterioTabella & "   and Hardware.SIDFornitoreAcquisto = '" & SIDFornitore.ToString & "'"

					Case Struttura.TipoFornitore.FORNITORE_SUPPORTO

						' Same supplier id, but matched against the support supplier column
						' instead.
						CriterioTabella = CriterioTabella & "   and Hardware.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'"

				End Select

				' The heading does not say which role was applied; only the where clause carries
				' it.
				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_fornitore & " " & NodoCorrente.Text

				' Raised only after a role was set, since the NESSUNO case has already returned.
				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

			' Contract node: the Tag carries both the supplier and the contract, and both are
			' filtered.
			Case TipoNodoAlberoStruttura.contratto

				Dim SIDFornitore, SIDContratto As Guid

				SIDFornitore = NodoCorrente.Tag.SIDFornitore
				SIDContratto = NodoCorrente.Tag.SIDContratto

				AllObjects = False

				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				' The supplier is always matched on the support column here, never on the purchase
				' column, with no question to the user, and the contract id is checked alongside
				' it.
				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Hardware.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'" &
													"   and Hardware.SIDContratto = '" & SIDContratto.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_contratto & " " & NodoCorrente.Text

				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

			' Coverage node: it adds its own id to the supplier and contract filters inherited
			' from its parent levels.
			Case TipoNodoAlberoStruttura.copertura

				Dim SIDFornitore, SIDContratto, SIDCopertura As Guid

				SIDFornitore = NodoCorrente.Tag.SIDFornitore
				SIDContratto = NodoCorrente.Tag.SIDContratto
				SIDCopertura = NodoCorrente.Tag.SIDCopertura

				AllObjects = False

				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				' Four Hardware conditions plus the workstation type, so only hardware with this
				' support supplier, contract and coverage all set together qualifies.
				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Hardware.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'" &
													"   and Hardware.SIDContratto = '" & SIDContratto.ToString & "'" &
													"   and Hardware.SIDCopertura = '" & SIDCopertura.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_tipo_copertura & " " & NodoCorrente.Text

				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

			' Priority node: same chain as the coverage case, but the last Hardware condition uses
			' the priority id.
			Case TipoNodoAlberoStruttura.tipopriorita

				Dim SIDFornitore, SIDContratto, SIDPriorità As Guid

				SIDFornitore = NodoCorrente.Tag.SIDFornitore
				SIDContratto = NodoCorrente.Tag.SIDContratto
				' The Tag member and the Hardware column both carry an accented name, so they must
				' be referenced exactly as spelled.
				SIDPriorità = NodoCorrente.Tag.SIDPriorità

				AllObjects = False

				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				' Supplier, contract and priority are all required, so hardware of another
				' contract with the same priority does not match.
				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Hardware.SIDFornitoreSupporto = '" & SIDFornitore.ToString & "'" &
													"   and Hardware.SIDContratto = '" & SIDContratto.ToString & "'" &
													"   and Hardware.SIDPriorità = '" & SIDPriorità.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_tipo_priorità & " " & NodoCorrente.Text

				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

			' Hardware type node: the filter switches from workstation columns to Hardware
			' columns.
			Case TipoNodoAlberoStruttura.tipohardware

				Dim SIDTipoHardware As Guid

				SIDTipoHardware = NodoCorrente.Tag.SIDTipoHardware

				AllObjects = False

				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				' For a type t the clause adds "   and Hardware.SIDTipoHardware = 't'" between the
				' organization and workstation-type filters.
				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_tipo_hardware & " " & NodoCorrente.Text

				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

			' Manufacturer node: the type id is kept as well, so a manufacturer is filtered only
			' within the type it sits under in the tree.
			Case TipoNodoAlberoStruttura.produttorehardware

				Dim SIDTipoHardware, SIDProduttoreHardware As Guid

				SIDTipoHardware = NodoCorrente.Tag.SIDTipoHardware
				SIDProduttoreHardware = NodoCorrente.Tag.SIDProduttoreHardware

				AllObjects = False

				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				' Type and manufacturer together, e.g. type t and manufacturer p give two equality
				' tests on the same Hardware row.
				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'" &
													"   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_produttore & " " & NodoCorrente.Text

				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

			' Model node: adds the model to the type and manufacturer filters of its parent
			' levels.
			Case TipoNodoAlberoStruttura.modelloHardware

				Dim SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware As Guid

				SIDTipoHardware = NodoCorrente.Tag.SIDTipoHardware
				SIDProduttoreHardware = NodoCorrente.Tag.SIDProduttoreHardware
				SIDModelloHardware = NodoCorrente.Tag.SIDModelloHardware

				AllObjects = False

				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				' Three Hardware columns must all match, plus the workstation type through the
				' joined Postazioni row.
				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Hardware.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'" &
													"   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'" &
													"   and Hardware.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_modello & " " & NodoCorrente.Text

				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

			' Accessory model node: its ids are read from separate Tag members but are compared
			' against the same Hardware type, manufacturer and model columns as an ordinary model.
			Case TipoNodoAlberoStruttura.modelloHardwareAccessorio

				Dim SIDTipoHardwareAccessorio, SIDProduttoreHardwareAccessorio, SIDModelloHardwareAccessorio As Guid

				SIDTipoHardwareAccessorio = NodoCorrente.Tag.SIDTipoHardwareAccessorio
				SIDProduttoreHardwareAccessorio = NodoCorrente.Tag.SIDProduttoreHardwareAccessorio
				SIDModelloHardwareAccessorio = NodoCorrente.Tag.SIDModelloHardwareAccessorio

				AllObjects = False

				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				' Apart from where the ids come from, this clause has the same shape as the plain
				' model case.
				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Hardware.SIDTipoHardware = '" & SIDTipoHardwareAccessorio.ToString & "'" &
													"   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardwareAccessorio.ToString & "'" &
													"   and Hardware.SIDModelloHardware = '" & SIDModelloHardwareAccessorio.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				' Uses the same per-model heading as the plain model case, so the listing title
				' does not distinguish accessories.
				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_modello & " " & NodoCorrente.Text

				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

			' Master model node: again separate Tag members, matched against the same three
			' Hardware columns as the other model cases.
			Case TipoNodoAlberoStruttura.modelloHardwareMaster

				Dim SIDTipoHardwareMaster, SIDProduttoreHardwareMaster, SIDModelloHardwareMaster As Guid

				SIDTipoHardwareMaster = NodoCorrente.Tag.SIDTipoHardwareMaster
				SIDProduttoreHardwareMaster = NodoCorrente.Tag.SIDProduttoreHardwareMaster
				SIDModelloHardwareMaster = NodoCorrente.Tag.SIDModelloHardwareMaster

				AllObjects = False

				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Hardware.SIDTipoHardware = '" & SIDTipoHardwareMaster.ToString & "'" &
													"   and Hardware.SIDProduttoreHardware = '" & SIDProduttoreHardwareMaster.ToString & "'" &
													"   and Hardware.SIDModelloHardware = '" & SIDModelloHardwareMaster.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				' Same per-model heading as the plain and accessory model cases.
				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_modello & " " & NodoCorrente.Text

				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

			' First-level cost centre node: filters a single Hardware cost centre column.
			Case TipoNodoAlberoStruttura.centrocosto

				Dim SIDCentroCosto As Guid

				SIDCentroCosto = NodoCorrente.Tag.SIDCentroCosto

				AllObjects = False

				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_primo_livello & " " & NodoCorrente.Text

				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

			' Second-level cost centre node: the first-level id is still filtered, so the
			' sub-centre is matched only under its own parent.
			Case TipoNodoAlberoStruttura.centrosubcosto

				Dim SIDCentroCosto, SIDCentroSubCosto As Guid

				SIDCentroCosto = NodoCorrente.Tag.SIDCentroCosto
				SIDCentroSubCosto = NodoCorrente.Tag.SIDCentroSubCosto

				AllObjects = False

				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				' Both levels must match on the same Hardware row, plus the workstation type.
				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'" &
													"   and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_secondo_livello & " " & NodoCorrente.Text

				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

			' Third-level cost centre node: all three levels are filtered together.
			Case TipoNodoAlberoStruttura.centrosubsubcosto

				Dim SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto As Guid

				SIDCentroCosto = NodoCorrente.Tag.SIDCentroCosto
				SIDCentroSubCosto = NodoCorrente.Tag.SIDCentroSubCosto
				SIDCentroSubSubCosto = NodoCorrente.Tag.SIDCentroSubSubCosto

				AllObjects = False

				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				' Each deeper level adds one more "and" condition on top of the parent levels,
				' giving five conditions in total here.
				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Hardware.SIDCentroCosto = '" & SIDCentroCosto.ToString & "'" &
													"   and Hardware.SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'" &
													"   and Hardware.SIDCentroSubSubCosto = '" & SIDCentroSubSubCosto.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_centro_di_costo_di_terzo_livello & " " & NodoCorrente.Text

				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

			' First-level support group type node: filters one Hardware column.
			Case TipoNodoAlberoStruttura.tipogrupposupporto1

				Dim SIDTipoGruppoSupporto1 As Guid

				SIDTipoGruppoSupporto1 = NodoCorrente.Tag.SIDTipoGruppoSupporto1

				AllObjects = False

				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Hardware.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_tipo_di_gruppo_di_supporto_di_primo_livello & " " & NodoCorrente.Text

				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

			' Second-level support group type: keeps the first-level filter so the pair is matched
			' together.
			Case TipoNodoAlberoStruttura.tipogrupposupporto2

				Dim SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2 As Guid

				SIDTipoGruppoSupporto1 = NodoCorrente.Tag.SIDTipoGruppoSupporto1
				SIDTipoGruppoSupporto2 = NodoCorrente.Tag.SIDTipoGruppoSupporto2

				AllObjects = False

				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Hardware.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'" &
													"   and Hardware.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_tipo_di_gruppo_di_supporto_di_secondo_livello & " " & NodoCorrente.Text

				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

			' Support group node: filters both support group type levels and the group itself.
			Case TipoNodoAlberoStruttura.grupposupporto

				Dim SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto As Guid

				SIDTipoGruppoSupporto1 = NodoCorrente.Tag.SIDTipoGruppoSupporto1
				SIDTipoGruppoSupporto2 = NodoCorrente.Tag.SIDTipoGruppoSupporto2
				SIDGruppoSupporto = NodoCorrente.Tag.SIDGruppoSupporto

				AllObjects = False

				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				' Five conditions: organization, two type levels, the group and the workstation
				' type.
				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Hardware.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'" &
													"   and Hardware.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'" &
													"   and Hardware.SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_gruppo_di_supporto & " " & NodoCorrente.Text

				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

			' First flag node: the three flag cases share the same local name, each reading its
			' own Tag member and matching its own Hardware column.
			Case TipoNodoAlberoStruttura.flag1hardware

				Dim SIDFlagHardware As Guid

				SIDFlagHardware = NodoCorrente.Tag.SIDFlag1Hardware

				AllObjects = False

				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				' Only the flag number in the column name differs between the three flag cases.
				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Hardware.SIDFlag1Hardware = '" & SIDFlagHardware.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				' All three flag cases share this heading; only the node text tells them apart.
				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_flag & " " & NodoCorrente.Text

				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

			' Second flag node: reads the second flag's Tag member into the reused local and
			' filters the second flag column.
			Case TipoNodoAlberoStruttura.flag2hardware

				Dim SIDFlagHardware As Guid

				SIDFlagHardware = NodoCorrente.Tag.SIDFlag2Hardware

				AllObjects = False

				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Hardware.SIDFlag2Hardware = '" & SIDFlagHardware.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_flag & " " & NodoCorrente.Text

				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

			' Third flag node: as the other two, but on the third flag column; it is the last node
			' kind handled, and any other kind raises nothing.
			Case TipoNodoAlberoStruttura.flag3hardware

				Dim SIDFlagHardware As Guid

				SIDFlagHardware = NodoCorrente.Tag.SIDFlag3Hardware

				AllObjects = False

				JoinTabella = " inner join Organizzazioni" &
										  "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
											" inner join Postazioni" &
											"   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione" &
											"  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

				CriterioTabella = " where Hardware.SIDOrganizzazione = '" & GuidOrganizzazione.ToString & "'" &
													"   and Hardware.SIDFlag3Hardware = '" & SIDFlagHardware.ToString & "'" &
													"   and Postazioni.SIDTipoPostazione = '" & GuidTipoPostazione.ToString & "'"

				IntestazioneTabella = My.Resources.Elenco_oggetti_hardware_per_flag & " " & NodoCorrente.Text

				RaiseEvent RichiestaQueryHardware350(VersioneStruttura, NomeServer,
						                                 NomeDatabase, ConnectionTimeOut_internal,
						                                 AllObjects, NomeTabella, JoinTabella,
						                                 CriterioTabella, IntestazioneTabella)

		End Select

	End Sub

#End Region

#End Region

End Class
