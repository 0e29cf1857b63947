' Builds and drives a contract list window that inherits its grid and event plumbing from
' FormElencoContrattiEreditatoGenerico and fixes the database version at 3.5.0.
' InitializeComponent builds the grid's context menu. ShowNoDialogConDati first runs the one-time
' connection setup in InizializzaControllo, then stores the query fragments, progress bar and
' target and shows the form. The overridden EseguiLoad translates the menu texts and attaches the
' menu to GrigliaDatiVB. The mouse handlers then enable or disable menu entries according to what
' was clicked and how many rows are selected. Column reordering is copied into
' TabellaContratti_internal and written back on every change.
#Region " Imports "

Imports LanleRix.Registry
Imports LanleRix.Forms
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.IconeHardware.Icone
Imports LanleRix.Struttura
Imports System.ComponentModel
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry.RegsitryUtente
Imports LanleRix.ConfigurazioneConnettore.Strutture

#End Region

Partial Public Class FormElencoContrattiEreditato350
	Inherits FormElencoContrattiEreditatoGenerico

#Region " Codice generato dalla Progettazione guidata Windows Form "

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoContrattiEreditato350))
		Me.ContextMenuStripContratti = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.MenuStripContrattiProprietà = New System.Windows.Forms.ToolStripMenuItem
		Me.MenuStripContrattiTrova = New System.Windows.Forms.ToolStripMenuItem
		Me.MenuStripContrattiEstrai = New System.Windows.Forms.ToolStripMenuItem
		Me.MenuStripContrattiEsporta = New System.Windows.Forms.ToolStripMenuItem
		Me.MenuStripContrattiEsportaOggetto = New System.Windows.Forms.ToolStripMenuItem
		Me.MenuStripContrattiEsportaOggettoSalva = New System.Windows.Forms.ToolStripMenuItem
		Me.MenuStripContrattiEsportaOggettoInviaA = New System.Windows.Forms.ToolStripMenuItem
		Me.MenuStripContrattiEsportaQuery = New System.Windows.Forms.ToolStripMenuItem
		Me.MenuStripContrattiEsportaQuerySalva = New System.Windows.Forms.ToolStripMenuItem
		Me.MenuStripContrattiEsportaQueryInviaA = New System.Windows.Forms.ToolStripMenuItem
		Me.MenuStripContrattiFiller1 = New System.Windows.Forms.ToolStripSeparator
		Me.MenuStripContrattiAggiorna = New System.Windows.Forms.ToolStripMenuItem
		Me.MenuStripContrattiColonne = New System.Windows.Forms.ToolStripMenuItem
		Me.MenuStripContrattiColonneGestisci = New System.Windows.Forms.ToolStripMenuItem
		Me.MenuStripContrattiFiller2 = New System.Windows.Forms.ToolStripSeparator
		Me.MenuStripContrattiColonneLayout = New System.Windows.Forms.ToolStripMenuItem
		Me.MenuStripContrattiColonneLayoutSalva = New System.Windows.Forms.ToolStripMenuItem
		Me.MenuStripoContrattiFiller5 = New System.Windows.Forms.ToolStripSeparator
		Me.MenuStripContrattiColonneLayoutApplica = New System.Windows.Forms.ToolStripMenuItem
		Me.MenuStripContrattiColonneLayoutElimina = New System.Windows.Forms.ToolStripMenuItem
		Me.MenuStripContrattiFiller4 = New System.Windows.Forms.ToolStripSeparator
		Me.MenuStripContrattiElimina = New System.Windows.Forms.ToolStripMenuItem
		Me.MenuStripContrattiUnisciCon = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
		Me.ContextMenuStripContratti.SuspendLayout()
		Me.SuspendLayout()
		'
		'ContextMenuStripContratti
		'
		Me.ContextMenuStripContratti.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripContrattiProprietà, Me.MenuStripContrattiTrova, Me.MenuStripContrattiEsporta, Me.ToolStripMenuItem1, Me.MenuStripContrattiEstrai, Me.MenuStripContrattiUnisciCon, Me.MenuStripContrattiFiller1, Me.MenuStripContrattiAggiorna, Me.MenuStripContrattiColonne, Me.MenuStripContrattiFiller4, Me.MenuStripContrattiElimina})
		Me.ContextMenuStripContratti.Name = "ContextMenuStripServiziEnterprise"
		resources.ApplyResources(Me.ContextMenuStripContratti, "ContextMenuStripContratti")
		'
		'MenuStripContrattiProprietà
		'
		resources.ApplyResources(Me.MenuStripContrattiProprietà, "MenuStripContrattiProprietà")
		Me.MenuStripContrattiProprietà.Image = My.Resources.Resources.ICONA_PROPRIETA
		Me.MenuStripContrattiProprietà.Name = "MenuStripContrattiProprietà"
		'
		'MenuStripContrattiTrova
		'
		Me.MenuStripContrattiTrova.Image = My.Resources.Resources.ICONA_TROVA
		Me.MenuStripContrattiTrova.Name = "MenuStripContrattiTrova"
		resources.ApplyResources(Me.MenuStripContrattiTrova, "MenuStripContrattiTrova")
		'
		'MenuStripContrattiEstrai
		'
		Me.MenuStripContrattiEstrai.Name = "MenuStripContrattiEstrai"
		resources.ApplyResources(Me.MenuStripContrattiEstrai, "MenuStripContrattiEstrai")
		'
		'MenuStripContrattiEsporta
		'
		Me.MenuStripContrattiEsporta.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripContrattiEsportaOggetto, Me.MenuStripContrattiEsportaQuery})
		Me.MenuStripContrattiEsporta.Name = "MenuStripContrattiEsporta"
		resources.ApplyResources(Me.MenuStripContrattiEsporta, "MenuStripContrattiEsporta")
		'
		'MenuStripContrattiEsportaOggetto
		'
		Me.MenuStripContrattiEsportaOggetto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripContrattiEsportaOggettoSalva, Me.MenuStripContrattiEsportaOggettoInviaA})
		Me.MenuStripContrattiEsportaOggetto.Name = "MenuStripContrattiEsportaOggetto"
		resources.ApplyResources(Me.MenuStripContrattiEsportaOggetto, "MenuStripContrattiEsportaOggetto")
		'
		'MenuStripContrattiEsportaOggettoSalva
		'
		Me.MenuStripContrattiEsportaOggettoSalva.Image = My.Resources.Resources.ICONA_SALVA
		Me.MenuStripContrattiEsportaOggettoSalva.Name = "MenuStripContrattiEsportaOggettoSalva"
		resources.ApplyResources(Me.MenuStripContrattiEsportaOggettoSalva, "MenuStripContrattiEsportaOggettoSalva")
		'
		'MenuStripContrattiEsportaOggettoInviaA
		'
		Me.MenuStripContrattiEsportaOggettoInviaA.Image = My.Resources.Resources.ICONA_ALLEGA
		Me.MenuStripContrattiEsportaOggettoInviaA.Name = "MenuStripContrattiEsportaOggettoInviaA"
		resources.ApplyResources(Me.MenuStripContrattiEsportaOggettoInviaA, "MenuStripContrattiEsportaOggettoInviaA")
		'
		'MenuStripContrattiEsportaQuery
		'
		Me.MenuStripContrattiEsportaQuery.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripContrattiEsportaQuerySalva, Me.MenuStripContrattiEsportaQueryInviaA})
		Me.MenuStripContrattiEsportaQuery.Name = "MenuStripContrattiEsportaQuery"
		resources.ApplyResources(Me.MenuStripContrattiEsportaQuery, "MenuStripContrattiEsportaQuery")
		'
		'MenuStripContrattiEsportaQuerySalva
		'
		Me.MenuStripContrattiEsportaQuerySalva.Image = My.Resources.Resources.ICONA_SALVA
		Me.MenuStripContrattiEsportaQuerySalva.Name = "MenuStripContrattiEsportaQuerySalva"
		resources.ApplyResources(Me.MenuStripContrattiEsportaQuerySalva, "MenuStripContrattiEsportaQuerySalva")
		'
		'MenuStripContrattiEsportaQueryInviaA
		'
		Me.MenuStripContrattiEsportaQueryInviaA.Image = My.Resources.Resources.ICONA_ALLEGA
		Me.MenuStripContrattiEsportaQueryInviaA.Name = "MenuStripContrattiEsportaQueryInviaA"
		resources.ApplyResources(Me.MenuStripContrattiEsportaQueryInviaA, "MenuStripContrattiEsportaQueryInviaA")
		'
		'MenuStripContrattiFiller1
		'
		Me.MenuStripContrattiFiller1.Name = "MenuStripContrattiFiller1"
		resources.ApplyResources(Me.MenuStripContrattiFiller1, "MenuStripContrattiFiller1")
		'
		'MenuStripContrattiAggiorna
		'
		Me.MenuStripContrattiAggiorna.Image = My.Resources.Resources.ICONA_AGGIORNA
		Me.MenuStripContrattiAggiorna.Name = "MenuStripContrattiAggiorna"
		resources.ApplyResources(Me.MenuStripContrattiAggiorna, "MenuStripContrattiAggiorna")
		'
		'MenuStripContrattiColonne
		'
		Me.MenuStripContrattiColonne.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripContrattiColonneGestisci, Me.MenuStripContrattiFiller2, Me.MenuStripContrattiColonneLayout})
		Me.MenuStripContrattiColonne.Image = My.Resources.Resources.ICONA_COLONNE
		Me.MenuStripContrattiColonne.Name = "MenuStripContrattiColonne"
		resources.ApplyResources(Me.MenuStripContrattiColonne, "MenuStripContrattiColonne")
		'
		'MenuStripContrattiColonneGestisci
		'
		Me.MenuStripContrattiColonneGestisci.Image = My.Resources.Resources.ICONA_COLONNE_MOSTRA
		Me.MenuStripContrattiColonneGestisci.Name = "MenuStripContrattiColonneGestisci"
		resources.ApplyResources(Me.MenuStripContrattiColonneGestisci, "MenuStripContrattiColonneGestisci")
		'
		'MenuStripContrattiFiller2
		'
		Me.MenuStripContrattiFiller2.Name = "MenuStripContrattiFiller2"
		resources.ApplyResources(Me.MenuStripContrattiFiller2, "MenuStripContrattiFiller2")
		'
		'MenuStripContrattiColonneLayout
		'
		Me.MenuStripContrattiColonneLayout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStripContrattiColonneLayoutSalva, Me.MenuStripoContrattiFiller5, Me.MenuStripContrattiColonneLayoutApplica, Me.MenuStripContrattiColonneLayoutElimina})
		Me.MenuStripContrattiColonneLayout.Name = "MenuStripContrattiColonneLayout"
		resources.ApplyResources(Me.MenuStripContrattiColonneLayout, "MenuStripContrattiColonneLayout")
		'
		'MenuStripContrattiColonneLayoutSalva
		'
		Me.MenuStripContrattiColonneLayoutSalva.Image = My.Resources.Resources.ICONA_SALVA
		Me.MenuStripContrattiColonneLayoutSalva.Name = "MenuStripContrattiColonneLayoutSalva"
		resources.ApplyResources(Me.MenuStripContrattiColonneLayoutSalva, "MenuStripContrattiColonneLayoutSalva")
		'
		'MenuStripoContrattiFiller5
		'
		Me.MenuStripoContrattiFiller5.Name = "MenuStripoContrattiFiller5"
		resources.ApplyResources(Me.MenuStripoContrattiFiller5, "MenuStripoContrattiFiller5")
		'
		'MenuStripContrattiColonneLayoutApplica
		'
		Me.MenuStripContrattiColonneLayoutApplica.Name = "MenuStripContrattiColonneLayoutApplica"
		resources.ApplyResources(Me.MenuStripContrattiColonneLayoutApplica, "MenuStripContrattiColonneLayoutApplica")
		'
		'MenuStripContrattiColonneLayoutElimina
		'
		Me.MenuStripContrattiColonneLayoutElimina.Name = "MenuStripContrattiColonneLayoutElimina"
		resources.ApplyResources(Me.MenuStripContrattiColonneLayoutElimina, "MenuStripContrattiColonneLayoutElimina")
		'
		'MenuStripContrattiFiller4
		'
		Me.MenuStripContrattiFiller4.Name = "MenuStripContrattiFiller4"
		resources.ApplyResources(Me.MenuStripContrattiFiller4, "MenuStripContrattiFiller4")
		'
		'MenuStripContrattiElimina
		'
		Me.MenuStripContrattiElimina.Image = My.Resources.Resources.ICONA_ELIMINA
		Me.MenuStripContrattiElimina.Name = "MenuStripContrattiElimina"
		resources.ApplyResources(Me.MenuStripContrattiElimina, "MenuStripContrattiElimina")
		'
		'MenuStripContrattiUnisciCon
		'
		Me.MenuStripContrattiUnisciCon.Name = "MenuStripContrattiUnisciCon"
		resources.ApplyResources(Me.MenuStripContrattiUnisciCon, "MenuStripContrattiUnisciCon")
		'
		'ToolStripMenuItem1
		'
		Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
		resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
		'
		'FormElencoContrattiEreditato350
		'
		resources.ApplyResources(Me, "$this")
		Me.Name = "FormElencoContrattiEreditato350"
		Me.ContextMenuStripContratti.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region

#Region " Global "

	''' <summary>
	''' Runs its body only on the first call, guarded by SwControlloInizializzato_internal, so a
	''' later call with a different server or database keeps the values from the first call.
	''' </summary>
	Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

		If Me.SwControlloInizializzato_internal = False Then

			' The flag is raised before any object is built, so a failure further down still
			' leaves the form marked as initialized.
			Me.SwControlloInizializzato_internal = True

			'globalizzazione lanlerix
			Me.TipoQuerySQL_internal = TipoQuerySQL.ELENCO_CONTRATTI

			'impostazione variabili 
			Me.NomeServer_internal = NomeServer
			Me.NomeDataBase_internal = NomeDatabase
			Me.h = ConnectionTimeOut
			Me.ConnectionTimeOut_internal = ConnectionTimeOut

			' The SP, Icone and ModuliComuni helpers all receive the same timeout passed in by the
			' caller.
			Me.LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
			Me.Icone_internal = New LanleRix.IconeHardware.Icone
			Me.ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)

			' Must come after the SP object is created, because the application configuration is
			' read through it using the server and database just stored.
			Me.ConfigurazioneLanleRix_internal = Me.LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)

		End If

	End Sub

	''' <summary>
	''' Always initializes the connection state first, even when it then refuses. If no grid load is
	''' running it stores the query parts, shows the form without blocking and returns True;
	''' otherwise it shows an error box and returns False. The ByRef arguments are only read, never
	''' reassigned.
	''' </summary>
	Public Function ShowNoDialogConDati(ByVal NomeServer As String, _
										ByVal NomeDataBase As String, _
										ByVal ConnectionTimeOut As Short, _
										ByVal SwQueryWithDistinct As Boolean, _
										ByVal StringaFromSQL As String, _
										ByVal StringaJoinSQL As String, _
										ByVal StringaWhereSQL As String, _
										ByRef ProgressBarCaricamentoDati As ProgressBar, _
										ByVal Titolo As String, _
										ByRef PuntatoreStruttura As Asset, _
										ByRef SwMostraSchedaAutomaticamenteSeUnicaRiga As Boolean) As Boolean

		Me.InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

		If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then

			' Every window opened through this path reports database version 3.5.0, whatever the
			' connected database is.
			VersioneDataBase_internal = New System.Version(3, 5, 0)

			' A fresh TabellaContratti replaces any earlier one, so column order held from a
			' previous query is dropped.
			Me.TabellaContratti_internal = New TabellaContratti

			Me.SwMostraSchedaAutomatica_internal = SwMostraSchedaAutomaticamenteSeUnicaRiga
			Me.SwSelectWithDistinct_internal = SwQueryWithDistinct
			Me.StringaFromSQL_internal = StringaFromSQL
			Me.StringaJoinSQL_internal = StringaJoinSQL
			Me.StringaWhereSQL_internal = StringaWhereSQL
			' Marks that the FROM/JOIN/WHERE fragments above come from the caller.
			Me.SwQuerySQLCollegata_internal = True

			Me.ProgressBarCaricamentoDati_internal = ProgressBarCaricamentoDati

			Me.TitoloFinestra_internal = Titolo
			Me.PuntatoreStruttura_internal = PuntatoreStruttura

			' Show returns at once; the data is not loaded here, only the state the loading code
			' will read is prepared.
			Me.Show()

			Return True

		Else

			' Reached while SwCaricamentoGrigliaDatiInEsecuzione_internal is True, so only one
			' query can load per form at a time.
			MsgBox(My.Resources.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
			Return False

		End If


	End Function

	''' <summary>
	''' Overwrites the designer and resource texts with strings from My.Resources. The three "save
	''' as" entries and both "send to" entries share one resource each, with " ..." appended.
	''' </summary>
	Public Overloads Sub GlobalizzaControlli()

		Me.Text = My.Resources.Resources.Elenco_oggetti

		Me.MenuStripContrattiProprietà.Text = My.Resources.Resources.Proprietà
		Me.MenuStripContrattiTrova.Text = My.Resources.Resources.Trova
		Me.MenuStripContrattiEsporta.Text = My.Resources.Resources.Esporta
		Me.MenuStripContrattiEsportaOggetto.Text = My.Resources.Resources.Oggetto
		Me.MenuStripContrattiEsportaOggettoSalva.Text = My.Resources.Resources.Salva_come & " ..."
		Me.MenuStripContrattiEsportaOggettoInviaA.Text = My.Resources.Resources.Invia_a & " ..."
		Me.MenuStripContrattiEsportaQuery.Text = My.Resources.Resources.Query
		Me.MenuStripContrattiEsportaQuerySalva.Text = My.Resources.Resources.Salva_come & " ..."
		Me.MenuStripContrattiEsportaQueryInviaA.Text = My.Resources.Resources.Invia_a & " ..."
		Me.MenuStripContrattiEstrai.Text = My.Resources.Resources.Estrai
		Me.MenuStripContrattiUnisciCon.Text = My.Resources.Resources.Unisci_con & " ..."
		Me.MenuStripContrattiAggiorna.Text = My.Resources.Resources.Aggiorna
		Me.MenuStripContrattiColonne.Text = My.Resources.Resources.Colonne
		Me.MenuStripContrattiColonneGestisci.Text = My.Resources.Resources.Gestisci
		Me.MenuStripContrattiColonneLayout.Text = My.Resources.Resources.Layout
		Me.MenuStripContrattiColonneLayoutSalva.Text = My.Resources.Resources.Salva_come & " ..."
		Me.MenuStripContrattiColonneLayoutApplica.Text = My.Resources.Resources.Applica_layout
		Me.MenuStripContrattiColonneLayoutElimina.Text = My.Resources.Resources.Elimina_layout
		Me.MenuStripContrattiElimina.Text = My.Resources.Resources.Elimina

	End Sub


#End Region

	Private Sub FormElencoContrattiEreditato350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

	End Sub

	''' <summary>
	''' Order matters: the base load runs first, then the window is sized, the texts are set and the
	''' grid is configured. Clearing the rows leaves the grid empty until data is loaded.
	''' </summary>
	Public Overrides Sub EseguiLoad()

		MyBase.EseguiLoad()

		Me.Tag = TipoMDIChild.ELENCO_CONTRATTI

		'configurazione form
		Me.CalcolaDimensioniInizialiFinestra()

		Me.GlobalizzaControlli()

		'configurazione griglia
		Me.GrigliaDatiVB.Visible = True
		' Right-clicking the grid opens this menu; the mouse-down handlers below set which entries
		' are enabled before it appears.
		Me.GrigliaDatiVB.ContextMenuStrip = Me.ContextMenuStripContratti
		Me.GrigliaDatiVB.AllowUserToOrderColumns = True
		Me.GrigliaDatiVB.MultiSelect = True
		Me.GrigliaDatiVB.SelectionMode = DataGridViewSelectionMode.FullRowSelect
		Me.GrigliaDatiVB.Rows.Clear()

	End Sub

	''' <summary>
	''' The base closing logic runs first, then the close-request flag is set and the progress bar
	''' passed to ShowNoDialogConDati is reset and hidden.
	''' </summary>
	Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)

		MyBase.EseguiClosing(sender, e)

		Me.SwRichiestaChiusuraForm_internal = True


		Me.ProgressBarCaricamentoDati_internal.Value = 0
		Me.ProgressBarCaricamentoDati_internal.Visible = False

	End Sub

	Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

		MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)

		' A row index of -1 means the header row, which is ignored.
		If e.RowIndex >= 0 Then

			'mostra scheda(tab) informazioni
			Dim PuntatoreOggettoContratto As PuntatoreOggettoContratto = Me.GrigliaDatiVB.SelectedRows(0).Tag
			' The target comes from the Tag of the first selected row, not from the clicked row's
			' index; the Tag supplies the organization and contract IDs.
			MostraOggettoContratto(PuntatoreOggettoContratto.SIDOrganizzazione, PuntatoreOggettoContratto.SIDContratto)

		End If

	End Sub

	Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

		MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

		Dim MyPoint As New Point

		MyPoint.X = e.X
		MyPoint.Y = e.Y

		' When no child control lies under the pointer, the row-specific entries are disabled,
		' while refresh and the column/layout entries stay enabled.
		If Me.GrigliaDatiVB.GetChildAtPoint(MyPoint) Is Nothing Then

			Me.MenuStripContrattiProprietà.Enabled = False
			Me.MenuStripContrattiTrova.Enabled = False

			Me.MenuStripContrattiEstrai.Enabled = False

			Me.MenuStripContrattiEsporta.Enabled = False
			Me.MenuStripContrattiEsportaOggetto.Enabled = False
			Me.MenuStripContrattiEsportaOggettoSalva.Enabled = False
			Me.MenuStripContrattiEsportaOggettoInviaA.Enabled = False
			Me.MenuStripContrattiEsportaQuery.Enabled = False
			Me.MenuStripContrattiEsportaQuerySalva.Enabled = False
			Me.MenuStripContrattiEsportaQueryInviaA.Enabled = False

			Me.MenuStripContrattiAggiorna.Enabled = True
			Me.MenuStripContrattiColonne.Enabled = True
			Me.MenuStripContrattiColonneGestisci.Enabled = True
			Me.MenuStripContrattiColonneLayout.Enabled = True
			Me.MenuStripContrattiColonneLayoutSalva.Enabled = True
			Me.MenuStripContrattiColonneLayoutApplica.Enabled = True
			Me.MenuStripContrattiColonneLayoutElimina.Enabled = True

			Me.MenuStripContrattiElimina.Enabled = False

		End If


	End Sub

	Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

		MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)

		If e.RowIndex >= 0 Then

			'gestione selezione righe in base al tasto premuto su riga
			If e.Button = MouseButtons.Right Then

				If Me.GrigliaDatiVB.Rows(e.RowIndex).Selected = False _
					AndAlso Control.ModifierKeys <> Keys.Control Then

					For i As Integer = 0 To Me.GrigliaDatiVB.Rows.Count - 1

						Me.GrigliaDatiVB.Rows(i).Selected = False

					Next 'i

				End If

				Me.GrigliaDatiVB.Rows(e.RowIndex).Selected = True

			End If

			Dim PuntatoreOggettoContratto As PuntatoreOggettoContratto = Me.GrigliaDatiVB.Rows(e.RowIndex).Tag

			' With exactly one row selected, every entry is enabled. With several rows selected,
			' extract and delete stay enabled, while properties, find and the whole export subtree
			' are disabled.
			If Me.GrigliaDatiVB.SelectedRows.Count = 1 Then


				Me.MenuStripContrattiProprietà.Enabled = True
				Me.MenuStripContrattiTrova.Enabled = True

				Me.MenuStripContrattiEstrai.Enabled = True

				Me.MenuStripContrattiEsporta.Enabled = True
				Me.MenuStripContrattiEsportaOggetto.Enabled = True
				Me.MenuStripContrattiEsportaOggettoSalva.Enabled = True
				Me.MenuStripContrattiEsportaOggettoInviaA.Enabled = True
				Me.MenuStripContrattiEsportaQuery.Enabled = True
				Me.MenuStripContrattiEsportaQuerySalva.Enabled = True
				Me.MenuStripContrattiEsportaQueryInviaA.Enabled = True


				Me.MenuStripContrattiAggiorna.Enabled = True
				Me.MenuStripContrattiColonne.Enabled = True
				Me.MenuStripContrattiColonneGestisci.Enabled = True
				Me.MenuStripContrattiColonneLayout.Enabled = True
				Me.MenuStripContrattiColonneLayoutSalva.Enabled = True
				Me.MenuStripContrattiColonneLayoutApplica.Enabled = True
				Me.MenuStripContrattiColonneLayoutElimina.Enabled = True

				Me.MenuStripContrattiElimina.Enabled = True

			Else

				Me.MenuStripContrattiProprietà.Enabled = False
				Me.MenuStripContrattiTrova.Enabled = False

				Me.MenuStripContrattiEstrai.Enabled = True

				Me.MenuStripContrattiEsporta.Enabled = False
				Me.MenuStripContrattiEsportaOggetto.Enabled = False
				Me.MenuStripContrattiEsportaOggettoSalva.Enabled = False
				Me.MenuStripContrattiEsportaOggettoInviaA.Enabled = False
				Me.MenuStripContrattiEsportaQuery.Enabled = False
				Me.MenuStripContrattiEsportaQuerySalva.Enabled = False
				Me.MenuStripContrattiEsportaQueryInviaA.Enabled = False

				Me.MenuStripContrattiAggiorna.Enabled = True
				Me.MenuStripContrattiColonne.Enabled = True
				Me.MenuStripContrattiColonneGestisci.Enabled = True
				Me.MenuStripContrattiColonneLayout.Enabled = True
				Me.MenuStripContrattiColonneLayoutSalva.Enabled = True
				Me.MenuStripContrattiColonneLayoutApplica.Enabled = True
				Me.MenuStripContrattiColonneLayoutElimina.Enabled = True

				Me.MenuStripContrattiElimina.Enabled = True

			End If

		Else

			' A click on the header row is handled like a click on empty space: only refresh and
			' the column/layout entries stay usable.
			Me.MenuStripContrattiProprietà.Enabled = False
			Me.MenuStripContrattiTrova.Enabled = False

			Me.MenuStripContrattiEstrai.Enabled = False

			Me.MenuStripContrattiEsporta.Enabled = False
			Me.MenuStripContrattiEsportaOggetto.Enabled = False
			Me.MenuStripContrattiEsportaOggettoSalva.Enabled = False
			Me.MenuStripContrattiEsportaOggettoInviaA.Enabled = False
			Me.MenuStripContrattiEsportaQuery.Enabled = False
			Me.MenuStripContrattiEsportaQuerySalva.Enabled = False
			Me.MenuStripContrattiEsportaQueryInviaA.Enabled = False

			Me.MenuStripContrattiAggiorna.Enabled = True
			Me.MenuStripContrattiColonne.Enabled = True
			Me.MenuStripContrattiColonneGestisci.Enabled = True
			Me.MenuStripContrattiColonneLayout.Enabled = True
			Me.MenuStripContrattiColonneLayoutSalva.Enabled = True
			Me.MenuStripContrattiColonneLayoutApplica.Enabled = True
			Me.MenuStripContrattiColonneLayoutElimina.Enabled = True

			Me.MenuStripContrattiElimina.Enabled = False

		End If

	End Sub

	''' <summary>
	''' Runs on every single display-index change. It copies each column's current DisplayIndex into
	''' TabellaContratti_internal by column name and then persists the whole order. It depends on
	''' TabellaContratti_internal having been created by ShowNoDialogConDati.
	''' </summary>
	Public Overrides Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)

		MyBase.EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)

		'riordinamento colonne
		For i As Integer = 0 To Me.GrigliaDatiVB.Columns.Count - 1

			Me.TabellaContratti_internal.ImpostaOrdineColonnaPerNome(Me.GrigliaDatiVB.Columns(i).Name, Me.GrigliaDatiVB.Columns(i).DisplayIndex)

		Next 'i


		'scrittura layout colonne su registry
		Me.TabellaContratti_internal.ScriviChiaveOrdineColonne("")

	End Sub

End Class
