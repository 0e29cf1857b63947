' Lets the user pick a supplier and one of its contracts, then records that pair as authorized for
' a problem type at level 1, 2 or 3. The level is the deepest problem-type SID that is not
' GUID_NULLO. ShowDialogConDati stores the caller's SIDs, fills the supplier combo with that
' level's loader, and only then shows the form modally. Each change of supplier refills the
' contract combo through the matching contract loader. OK passes the chosen contract item to that
' level's wrapper on the shared SP object. Levels 2 and 3 keep only rows for which a database
' function, given the parent levels' SIDs, returns true.
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix
Imports System.Data.SqlClient

''' <summary>
''' Modal picker form. It is driven from outside through ShowDialogConDati, and its result reaches
''' the caller only as the Boolean that method returns.
''' </summary>
Public Class FormAggiungiFornitoreContrattoAutorizzato
#Region " Proprietà rentador di inizializzazione "

	''' <summary>
	''' Set on the first call to InizializzaControllo so that the connection settings and helper
	''' objects are created once per form instance.
	''' </summary>
	Private SwControlloInizializzato_internal As Boolean = False

	''' <summary>
	''' Server, database and timeout are kept here because every loader opens its own short-lived
	''' connection from them, and the OK handler passes server and database to the stored-procedure
	''' wrapper.
	''' </summary>
	Private NomeServer_internal As String = ""
	Private NomeDatabase_internal As String = ""
	Private ConnectionTimeOut_internal As Int16 = 30

	''' <summary>
	''' The organization SID filters every supplier and contract query and is the first argument of
	''' the authorization function and of the save call.
	''' </summary>
	Private SIDOrganizzazione_internal As Guid = GUID_NULLO
	''' <summary>
	''' These three SIDs select the level. A value of GUID_NULLO in SIDTipoProblema2 means level 1;
	''' otherwise GUID_NULLO in SIDTipoProblema3 means level 2; otherwise level 3.
	''' ShowDialogConDati, the supplier selection handler and the OK handler all apply this same
	''' test, so they must be changed together.
	''' </summary>
	Private SIDTipoProblema1_internal As Guid = GUID_NULLO
	Private SIDTipoProblema2_internal As Guid = GUID_NULLO
	Private SIDTipoProblema3_internal As Guid = GUID_NULLO

	''' <summary>
	''' Supplier that the loaders try to preselect. When it is GUID_NULLO, the leading "all" item at
	''' index 0 is preselected.
	''' </summary>
	Private SIDFornitoreSelezionato_internal As Guid = GUID_NULLO

	''' <summary>
	''' Supplies the image list from which every combo item takes its supplier or contract icon, so
	''' it must exist before any loader runs.
	''' </summary>
	Private Icone_internal As Icone

	''' <summary>
	''' Builds the connection string for the loaders and runs the save procedures; its
	''' ErroreProcedura and DescrizioneErrore are read right after each save.
	''' </summary>
	Private LogiXSP_internal As SP

#End Region

#Region " Inizializzazione del controllo "
	''' <summary>
	''' Creates the SP and Icone objects and copies the connection settings. Every loader depends on
	''' them, so this runs before any loader.
	''' </summary>
	Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)
		' Only the first call has any effect. A second ShowDialogConDati on the same instance with
		' a different server or timeout still uses the values from the first call.
		If Not SwControlloInizializzato_internal Then
			SwControlloInizializzato_internal = True

			NomeServer_internal = NomeServer
			NomeDatabase_internal = NomeDatabase
			ConnectionTimeOut_internal = ConnectionTimeOut

			' The timeout reaches SP at construction time; ConnectionTimeOut_internal itself is
			' not read again in the code shown.
			LogiXSP_internal = New SP(ConnectionTimeOut)
			Icone_internal = New Icone
		End If
	End Sub
#End Region

#Region " Dichiarazione delle proprietà pubbliche usate per la formattazione "
#End Region

#Region " Esecuzione / modifica della form "
	''' <summary>
	''' Returns True only when the user saved successfully, which sets DialogResult.OK. If the
	''' supplier loader fails, the error box has already been shown, the form is never displayed and
	''' the function keeps its default value False.
	''' </summary>
	Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, _
	ByVal SIDOrganizzazione As Guid, _
	ByVal SIDTipoProblema1 As Guid, _
	ByVal SIDTipoProblema2 As Guid, _
	ByVal SIDTipoProblema3 As Guid, _
	ByVal SIDFornitoreSelezionato As Guid, _
	ByVal SwFornitoreBloccato As Boolean) As Boolean
		InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
		SIDOrganizzazione_internal = SIDOrganizzazione
		SIDTipoProblema1_internal = SIDTipoProblema1
		SIDTipoProblema2_internal = SIDTipoProblema2
		SIDTipoProblema3_internal = SIDTipoProblema3
		SIDFornitoreSelezionato_internal = SIDFornitoreSelezionato
		' With the flag set, the user cannot change the supplier and chooses only among the
		' contracts of the preselected supplier. A False flag does not re-enable the combo.
		If SwFornitoreBloccato Then
			ImageComboFornitori.Enabled = False
		End If
		' Example: SIDTipoProblema1 = A, SIDTipoProblema2 = B, SIDTipoProblema3 = GUID_NULLO fails
		' this test, passes the next one, and runs the level-2 loader.
		If SIDTipoProblema2 = GUID_NULLO Then
			' tempo 1
			If CaricaFornitoriPerTipoProblema1() Then
				' The supplier list is filled before ShowDialog, so the Load handler, which runs
				' inside ShowDialog, sees a populated combo.
				ShowDialogConDati = (Me.ShowDialog() = System.Windows.Forms.DialogResult.OK)
			End If
		ElseIf SIDTipoProblema3 = GUID_NULLO Then
			' tempo 2
			If CaricaFornitoriPerTipoProblema2() Then
				ShowDialogConDati = (Me.ShowDialog() = System.Windows.Forms.DialogResult.OK)
			End If
		Else
			' tempo 3
			If CaricaFornitoriPerTipoProblema3() Then
				ShowDialogConDati = (Me.ShowDialog() = System.Windows.Forms.DialogResult.OK)
			End If
		End If
	End Function

#Region " Controllo della form "
	''' <summary>
	''' Runs when ShowDialog first displays the form, after the supplier loader has already filled
	''' the combos.
	''' </summary>
	Private Sub FormAggiungiTipoSoluzioneAutorizzato_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		GlobalizzaControlli()

		LabelDescrizioneFornitore.BackColor = Color.Transparent
		LabelDescrizioneContratto.BackColor = Color.Transparent

		' Tab order is set here at run time: supplier combo, contract combo, OK, then Cancel,
		' numbered from 0 upward.
		Dim TabIndexAttuale As Int32 = 0
		ImageComboFornitori.TabIndex = TabIndexAttuale : TabIndexAttuale += 1
		ImageComboContratti.TabIndex = TabIndexAttuale : TabIndexAttuale += 1
		ButtonOK.TabIndex = TabIndexAttuale : TabIndexAttuale += 1
		ButtonAnnulla.TabIndex = TabIndexAttuale
	End Sub

	''' <summary>
	''' Public, so a caller can reapply the localized captions from My.Resources. It changes only
	''' texts, never data.
	''' </summary>
	Public Sub GlobalizzaControlli()
		Me.Text = My.Resources.Selezionare_un_elemento
		LabelDescrizioneFornitore.Text = My.Resources.Fornitore
		LabelDescrizioneContratto.Text = My.Resources.Contratto
		ButtonOK.Text = My.Resources.OK
		ButtonAnnulla.Text = My.Resources.Annulla
	End Sub
#End Region

#Region " Gestione 1° tempo "
	''' <summary>
	''' Level-1 supplier loader. Its order is fixed: the "all" item, then the GUID_SISTEMA supplier
	''' if it exists, then the other suppliers of the organization sorted by description. No
	''' authorization filter applies, so every supplier of the organization appears.
	''' </summary>
	Private Function CaricaFornitoriPerTipoProblema1() As Boolean
		Dim SQLConnection As SqlConnection 'dichiarazione della connessione al database
		Dim SQLCommand As SqlCommand 'dichiarazione della query
		Dim SQLReader As SqlDataReader = Nothing 'dichiarazione del datareader 

		Dim SwErrore As Boolean = False

		Dim DescrizioneErrore As String = ""
		Dim SQLString As String = ""

		' ******************************************************************************
		' ** Valori letti dal datareader
		' ******************************************************************************
		Dim IndiceFornitoreSelezionato As Integer = -1
		' Counts the items added to the combo so far, so that its value after an add is that
		' item's index in the combo.
		Dim IndiceFornitore As Integer = 0
		Dim SIDFornitore As Guid
		Dim DescrizioneFornitore As String = ""

		' ******************************************************************************
		' ** Connessione al db
		' ******************************************************************************
		SQLConnection = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
		' An open failure is not rethrown. It sets SwErrore and skips all queries, and the error
		' box at the end reports the message.
		Try
			SQLConnection.Open()
		Catch ex As Exception
			SwErrore = True
			DescrizioneErrore = ex.Message
		End Try

		If Not SwErrore Then
			' ******************************************************************************
			' 1) tutti i fornitori e replico anche il tutti
			' ******************************************************************************
			Dim OggettoFornitore As New OggettoFornitore(GUID_NULLO, My.Resources.TUTTI_GLI_ELEMENTI)
			Dim ImageControlItem As New ImageControlItem
			ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
			ImageControlItem.Text = OggettoFornitore.DescrizioneFornitore
			ImageControlItem.Tag = OggettoFornitore
			ImageComboFornitori.AddItem(ImageControlItem)

			' Index 0 is preselected when the caller passed GUID_NULLO as the supplier.
			IndiceFornitore = 0
			If SIDFornitoreSelezionato_internal = GUID_NULLO Then
				IndiceFornitoreSelezionato = IndiceFornitore
			End If

			' The first query takes only the GUID_SISTEMA supplier, so it sits right after the
			' "all" item whatever its description.
			SQLString = "select SIDFornitore, DescrizioneFornitore, NoteFornitore"
			SQLString += "  from Fornitori"
			SQLString += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
			SQLString += "    and SIDFornitore = '" & GUID_SISTEMA.ToString & "'"
			SQLString += "  order by DescrizioneFornitore"
			SQLCommand = New SqlCommand(SQLString, SQLConnection)
			Try
				SQLReader = SQLCommand.ExecuteReader()
			Catch ex As Exception
				DescrizioneErrore = ex.Message
				SwErrore = True
			End Try

			If Not SwErrore Then
				With SQLReader
					If .HasRows Then
						Do While .Read() = True
							Dim IndiceProprietà As Integer = 0
							' Columns are read by ordinal, so their order must match the select
							' list: 0 is the SID and 1 is the description.
							SIDFornitore = .GetGuid(IndiceProprietà) : IndiceProprietà += 1
							DescrizioneFornitore = .GetString(IndiceProprietà).Trim : IndiceProprietà += 1
							' The notes value is read and thrown away; nothing in this loop uses
							' it.
							.GetString(IndiceProprietà).Trim()

							OggettoFornitore = New OggettoFornitore(SIDFornitore, DescrizioneFornitore)
							ImageControlItem = New ImageControlItem
							ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
							ImageControlItem.Text = OggettoFornitore.DescrizioneFornitore
							ImageControlItem.Tag = OggettoFornitore
							ImageComboFornitori.AddItem(ImageControlItem)

							' Example: the "all" item is index 0 and the system supplier is index
							' 1. The third of the other suppliers then lands at index 4, and that
							' is the index recorded if it is the preselected one.
							IndiceFornitore += 1
							If SIDFornitoreSelezionato_internal = SIDFornitore Then
								IndiceFornitoreSelezionato = IndiceFornitore
							End If
						Loop
					End If
					.Close()
				End With

				' ******************************************************************************
				' 2) inserisco tutti gli altri
				' ******************************************************************************
				SQLString = "select SIDFornitore, DescrizioneFornitore, NoteFornitore"
				SQLString += "  from Fornitori"
				SQLString += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
				SQLString += "    and SIDFornitore <> '" & GUID_SISTEMA.ToString & "'"
				SQLString += "  order by DescrizioneFornitore"
				SQLCommand = New SqlCommand(SQLString, SQLConnection)
				Try
					SQLReader = SQLCommand.ExecuteReader()
				Catch ex As Exception
					DescrizioneErrore = ex.Message
					SwErrore = True
				End Try

				' This query runs only when the first one succeeded.
				If Not SwErrore Then
					With SQLReader
						If .HasRows Then
							Do While .Read() = True
								Dim IndiceProprietà As Integer = 0
								SIDFornitore = .GetGuid(IndiceProprietà) : IndiceProprietà += 1
								DescrizioneFornitore = .GetString(IndiceProprietà).Trim : IndiceProprietà += 1
								.GetString(IndiceProprietà).Trim()

								OggettoFornitore = New OggettoFornitore(SIDFornitore, DescrizioneFornitore)
								ImageControlItem = New ImageControlItem
								ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
								ImageControlItem.Text = OggettoFornitore.DescrizioneFornitore
								ImageControlItem.Tag = OggettoFornitore
								ImageComboFornitori.AddItem(ImageControlItem)

								IndiceFornitore += 1
								If SIDFornitoreSelezionato_internal = SIDFornitore Then
									IndiceFornitoreSelezionato = IndiceFornitore
								End If
							Loop
						End If
						.Close()
					End With
				End If
			End If

			' Reached whenever the open succeeded, even if a query then failed, so the connection
			' is not left open after a query error.
			SQLConnection.Close()
		End If

		' On failure both combos are disabled, so the user can only cancel.
		If SwErrore Then
			MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
			ImageComboFornitori.Enabled = False
			ImageComboContratti.Enabled = False
		Else
			' Nothing in ShowDialogConDati loads contracts. The contract list is filled only by
			' the SelectedIndexChanged handler, which runs when this selection changes. A
			' preselected supplier that is not in the list leaves the index at -1, and the "all"
			' item is chosen.
			If IndiceFornitoreSelezionato <> -1 Then
				ImageComboFornitori.SelectedIndex = IndiceFornitoreSelezionato
			Else
				ImageComboFornitori.SelectedIndex = 0
			End If
		End If

		' False tells ShowDialogConDati not to show the form.
		CaricaFornitoriPerTipoProblema1 = Not SwErrore
	End Function

	''' <summary>
	''' Level-1 contract loader for one supplier, called from the supplier selection handler. It
	''' always rebuilds the combo from empty. The "all" item comes first, then the supplier's
	''' default contract, then its other contracts by description. Index 0 is selected, which
	''' enables OK.
	''' </summary>
	Public Function CaricaFornitoriContrattiPerTipiProblema1(ByVal SIDFornitore As Guid) As Boolean
		Dim SQLConnection As SqlConnection 'dichiarazione della connessione al database
		Dim SQLCommand As SqlCommand 'dichiarazione della query
		Dim SQLReader As SqlDataReader = Nothing 'dichiarazione del datareader 

		Dim SwErrore As Boolean = False

		Dim DescrizioneErrore As String = ""
		Dim SQLString As String

		' ******************************************************************************
		' ** Valori letti dal datareader
		' ******************************************************************************
		Dim SIDContratto As Guid
		Dim DescrizioneContratto As String = ""

		' Clearing first stops contracts of the previously selected supplier from staying in the
		' list.
		ImageComboContratti.Items.Clear()

		' For the "all" supplier, only the "all" contract item is added and the database is not
		' opened, so this branch cannot fail.
		If SIDFornitore = GUID_NULLO Then
			SIDContratto = GUID_NULLO
			Dim OggettoContratto As New OggettoContratto350(SIDFornitore, GUID_NULLO, _
					My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
					0, DATA_DUMMY, 0, 0)
			Dim ImageControlItem As New ImageControlItem
			ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
			ImageControlItem.Text = OggettoContratto.DescrizioneContratto
			ImageControlItem.Tag = OggettoContratto
			ImageComboContratti.AddItem(ImageControlItem)
		Else
			' The "all" contract item carries the real supplier SID and GUID_NULLO as its contract
			' SID.
			Dim OggettoContratto As New OggettoContratto350(SIDFornitore, GUID_NULLO, _
					My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
					0, DATA_DUMMY, 0, 0)
			Dim ImageControlItem As New ImageControlItem
			ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
			ImageControlItem.Text = OggettoContratto.DescrizioneContratto
			ImageControlItem.Tag = OggettoContratto
			ImageComboContratti.AddItem(ImageControlItem)

			' ******************************************************************************
			' ** Connessione al db
			' ******************************************************************************
			SQLConnection = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
			Try
				SQLConnection.Open()
			Catch ex As Exception
				SwErrore = True
				DescrizioneErrore = ex.Message
			End Try

			If Not SwErrore Then
				' ******************************************************************************
				' 1) inserisco quello del produttore
				' *******************************************************************************
				SQLString = "select SIDContratto, DescrizioneContratto, NoteContratto"
				SQLString += "  from Contratti"
				SQLString += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
				SQLString += "    and SIDFornitore = '" & SIDFornitore.ToString & "'"
				SQLString += "    and SIDContratto = '" & SIDFornitore.ToString & "'"

				SQLCommand = New SqlCommand(SQLString, SQLConnection)
				Try
					SQLReader = SQLCommand.ExecuteReader()
				Catch ex As Exception
					DescrizioneErrore = ex.Message
					SwErrore = True
				End Try

				If Not SwErrore Then
					With SQLReader
						' Only the first row is read; at most one contract can have SIDContratto
						' equal to the supplier SID together with that supplier.
						If .HasRows Then
							.Read()
							Dim IndiceProprietà As Integer = 0
							SIDContratto = .GetGuid(IndiceProprietà) : IndiceProprietà += 1
							' The localized "Predefinito" text goes in brackets after the
							' description. Example: "Base" becomes "Base (" + Predefinito + ")".
							DescrizioneContratto = .GetString(IndiceProprietà).Trim & _
											" (" & My.Resources.Predefinito & ")" : IndiceProprietà += 1
							.GetString(IndiceProprietà).Trim()

							OggettoContratto = New OggettoContratto350(SIDFornitore, SIDContratto, _
											DescrizioneContratto, _
											0, DATA_DUMMY, 0, 0)
							ImageControlItem = New ImageControlItem
							ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
							ImageControlItem.Text = OggettoContratto.DescrizioneContratto
							ImageControlItem.Tag = OggettoContratto
							ImageComboContratti.AddItem(ImageControlItem)
						End If

						.Close()
					End With

					' ******************************************************************************
					' 1) tutti i fornitori contratto e replico anche il tutti
					' ******************************************************************************
					SQLString = "select SIDContratto, DescrizioneContratto, NoteContratto"
					SQLString += "  from Contratti"
					SQLString += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
					SQLString += "    and SIDFornitore = '" & SIDFornitore.ToString & "'"
					SQLString += "    and SIDContratto <> '" & SIDFornitore.ToString & "'"
					SQLString += "  order by DescrizioneContratto"

					SQLCommand = New SqlCommand(SQLString, SQLConnection)
					Try
						SQLReader = SQLCommand.ExecuteReader()
					Catch ex As Exception
						DescrizioneErrore = ex.Message
						SwErrore = True
					End Try

					If Not SwErrore Then
						With SQLReader
							If .HasRows Then
								Do While .Read() = True
									Dim IndiceProprietà As Integer = 0
									SIDContratto = .GetGuid(IndiceProprietà) : IndiceProprietà += 1
									DescrizioneContratto = .GetString(IndiceProprietà).Trim : IndiceProprietà += 1
									.GetString(IndiceProprietà).Trim()

									OggettoContratto = New OggettoContratto350(SIDFornitore, SIDContratto, _
													DescrizioneContratto, _
													0, DATA_DUMMY, 0, 0)
									ImageControlItem = New ImageControlItem
									ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
									ImageControlItem.Text = OggettoContratto.DescrizioneContratto
									ImageControlItem.Tag = OggettoContratto
									ImageComboContratti.AddItem(ImageControlItem)
								Loop
							End If

							.Close()
						End With
					End If
				End If

				SQLConnection.Close()
			End If
		End If

		' A failed contract load disables OK, so no save can be attempted with an incomplete list.
		If SwErrore Then
			MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
			ImageComboContratti.Enabled = False
			ButtonOK.Enabled = False
		Else
			' Index 0 is the "all" item, which always exists here, so the selection is always
			' valid.
			ImageComboContratti.SelectedIndex = 0
			ImageComboContratti.Enabled = True
			ButtonOK.Enabled = True
		End If

		' The result is not used by the selection handler; only the control states set above take
		' effect.
		CaricaFornitoriContrattiPerTipiProblema1 = Not SwErrore
	End Function
#End Region

#Region " Gestione 2° tempo "
	''' <summary>
	''' Level-2 supplier loader. It follows the level-1 order, but each row is kept only when the
	''' authorization function, evaluated for that supplier under problem type 1, returns true.
	''' </summary>
	Public Function CaricaFornitoriPerTipoProblema2() As Boolean
		Dim SQLConnection As SqlConnection 'dichiarazione della connessione al database
		Dim SQLCommand As SqlCommand 'dichiarazione della query
		Dim SQLReader As SqlDataReader = Nothing 'dichiarazione del datareader 

		Dim SwErrore As Boolean = False

		Dim DescrizioneErrore As String = ""
		Dim SQLString As String

		' ******************************************************************************
		' ** Valori letti dal datareader
		' ******************************************************************************
		Dim IndiceFornitoreSelezionato As Integer = -1
		Dim IndiceFornitore As Integer = 0
		Dim SIDFornitore As Guid
		Dim DescrizioneFornitore As String = ""

		' ******************************************************************************
		' ** Connessione al db
		' ******************************************************************************
		SQLConnection = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
		Try
			SQLConnection.Open()
		Catch ex As Exception
			SwErrore = True
			DescrizioneErrore = ex.Message
		End Try

		If Not SwErrore Then
			' ******************************************************************************
			' 1) tutti i fornitori e replico anche il tutti
			' ******************************************************************************
			Dim OggettoFornitore As New OggettoFornitore(GUID_NULLO, My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE)
			Dim ImageControlItem As New ImageControlItem
			ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
			ImageControlItem.Text = OggettoFornitore.DescrizioneFornitore
			ImageControlItem.Tag = OggettoFornitore
			ImageComboFornitori.AddItem(ImageControlItem)

			IndiceFornitore = 0
			If SIDFornitoreSelezionato_internal = GUID_NULLO Then
				IndiceFornitoreSelezionato = IndiceFornitore
			End If

			' Adds a fourth column, read as a Boolean at ordinal 3. Its arguments are the
			' organization, the problem-type SIDs of the parent level, GUID_NULLO for this level
			' and below, the row's supplier, and GUID_NULLO for the contract.
			SQLString = "select SIDFornitore, DescrizioneFornitore, NoteFornitore,"
			SQLString += "   dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
			SQLString += "         '" & SIDTipoProblema1_internal.ToString & "',"
			SQLString += "         '" & GUID_NULLO.ToString & "',"
			SQLString += "         '" & GUID_NULLO.ToString & "',"
			SQLString += "         SIDFornitore,"
			SQLString += "         '" & GUID_NULLO.ToString & "')"
			SQLString += "  from Fornitori"
			SQLString += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
			SQLString += "    and SIDFornitore = '" & GUID_SISTEMA.ToString & "'"
			SQLString += "  order by DescrizioneFornitore"
			SQLCommand = New SqlCommand(SQLString, SQLConnection)
			Try
				SQLReader = SQLCommand.ExecuteReader()
			Catch ex As Exception
				DescrizioneErrore = ex.Message
				SwErrore = True
			End Try

			If Not SwErrore Then
				With SQLReader
					If .HasRows Then
						' Only the first row is read; the query matches at most the single
						' GUID_SISTEMA supplier.
						.Read()
						Dim IndiceProprietà As Integer = 0
						SIDFornitore = .GetGuid(IndiceProprietà) : IndiceProprietà += 1
						DescrizioneFornitore = .GetString(IndiceProprietà).Trim & _
										" (" & My.Resources.Predefinito & ")" : IndiceProprietà += 1
						' The notes value is discarded; only the ordinal advance matters here,
						' because it moves the ordinal to the Boolean column.
						.GetString(IndiceProprietà).Trim() : IndiceProprietà += 1

						' A system supplier that is not authorized is skipped entirely and takes
						' no combo index.
						If .GetBoolean(IndiceProprietà) Then

							OggettoFornitore = New OggettoFornitore(SIDFornitore, DescrizioneFornitore)
							ImageControlItem = New ImageControlItem
							ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
							ImageControlItem.Text = OggettoFornitore.DescrizioneFornitore
							ImageControlItem.Tag = OggettoFornitore
							ImageComboFornitori.AddItem(ImageControlItem)

							' The counter moves only for rows that were added. Example: if the
							' system supplier is rejected and the first other supplier is
							' accepted, that supplier is at index 1 and 1 is recorded if it is
							' preselected.
							IndiceFornitore += 1
							If SIDFornitoreSelezionato_internal = SIDFornitore Then
								IndiceFornitoreSelezionato = IndiceFornitore
							End If
						End If
					End If
					.Close()
				End With
			End If

			' ******************************************************************************
			' 2) inserisco tutti gli altri
			' ******************************************************************************
			SQLString = "select SIDFornitore, DescrizioneFornitore, NoteFornitore,"
			SQLString += "   dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
			SQLString += "         '" & SIDTipoProblema1_internal.ToString & "',"
			SQLString += "         '" & GUID_NULLO.ToString & "',"
			SQLString += "         '" & GUID_NULLO.ToString & "',"
			SQLString += "         SIDFornitore,"
			SQLString += "         '" & GUID_NULLO.ToString & "')"
			SQLString += "  from Fornitori"
			SQLString += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
			SQLString += "    and SIDFornitore <> '" & GUID_SISTEMA.ToString & "'"
			SQLString += "  order by DescrizioneFornitore"
			SQLCommand = New SqlCommand(SQLString, SQLConnection)
			Try
				SQLReader = SQLCommand.ExecuteReader()
			Catch ex As Exception
				DescrizioneErrore = ex.Message
				SwErrore = True
			End Try

			If Not SwErrore Then
				With SQLReader
					If .HasRows Then
						Do While .Read() = True
							Dim IndiceProprietà As Integer = 0
							SIDFornitore = .GetGuid(IndiceProprietà) : IndiceProprietà += 1
							DescrizioneFornitore = .GetString(IndiceProprietà).Trim : IndiceProprietà += 1
							.GetString(IndiceProprietà).Trim() : IndiceProprietà += 1

							' Rows rejected by the function are skipped, so each recorded index
							' still matches the position in the combo.
							If .GetBoolean(IndiceProprietà) Then

								OggettoFornitore = New OggettoFornitore(SIDFornitore, DescrizioneFornitore)
								ImageControlItem = New ImageControlItem
								ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
								ImageControlItem.Text = OggettoFornitore.DescrizioneFornitore
								ImageControlItem.Tag = OggettoFornitore
								ImageComboFornitori.AddItem(ImageControlItem)

								IndiceFornitore += 1
								If SIDFornitoreSelezionato_internal = SIDFornitore Then
									IndiceFornitoreSelezionato = IndiceFornitore
								End If
							End If
						Loop
					End If
					.Close()
				End With
			End If

			SQLConnection.Close()
		End If

		' Same outcome handling as level 1: on error both combos are disabled, otherwise the
		' preselected or first item is selected.
		If SwErrore Then
			MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
			ImageComboFornitori.Enabled = False
			ImageComboContratti.Enabled = False
		Else
			If IndiceFornitoreSelezionato <> -1 Then
				ImageComboFornitori.SelectedIndex = IndiceFornitoreSelezionato
			Else
				ImageComboFornitori.SelectedIndex = 0
			End If
		End If

		' Reports only success or failure; an empty filtered list still returns True with just the
		' "all" item.
		CaricaFornitoriPerTipoProblema2 = Not SwErrore
	End Function

	''' <summary>
	''' Level-2 contract loader. It matches the level-1 version, except that each contract is kept
	''' only when the authorization function, given problem type 1 and this supplier and contract,
	''' returns true.
	''' </summary>
	Public Function CaricaFornitoriContrattiPerTipiProblema2(ByVal SIDFornitore As Guid) As Boolean
		Dim SQLConnection As SqlConnection 'dichiarazione della connessione al database
		Dim SQLCommand As SqlCommand 'dichiarazione della query
		Dim SQLReader As SqlDataReader = Nothing 'dichiarazione del datareader 

		Dim SwErrore As Boolean = False

		Dim DescrizioneErrore As String = ""
		Dim SQLString As String

		' ******************************************************************************
		' ** Valori letti dal datareader
		' ******************************************************************************
		Dim SIDContratto As Guid
		Dim DescrizioneContratto As String = ""

		ImageComboContratti.Items.Clear()

		If SIDFornitore = GUID_NULLO Then
			SIDContratto = GUID_NULLO
			Dim OggettoContratto As New OggettoContratto350(SIDFornitore, GUID_NULLO, _
					My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
					0, DATA_DUMMY, 0, 0)
			Dim ImageControlItem As New ImageControlItem
			ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
			ImageControlItem.Text = OggettoContratto.DescrizioneContratto
			ImageControlItem.Tag = OggettoContratto
			ImageComboContratti.AddItem(ImageControlItem)
		Else
			Dim OggettoContratto As New OggettoContratto350(SIDFornitore, GUID_NULLO, _
					My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
					0, DATA_DUMMY, 0, 0)
			Dim ImageControlItem As New ImageControlItem
			ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
			ImageControlItem.Text = OggettoContratto.DescrizioneContratto
			ImageControlItem.Tag = OggettoContratto
			ImageComboContratti.AddItem(ImageControlItem)

			' ******************************************************************************
			' ** Connessione al db
			' ******************************************************************************
			SQLConnection = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
			Try
				SQLConnection.Open()
			Catch ex As Exception
				SwErrore = True
				DescrizioneErrore = ex.Message
			End Try

			If Not SwErrore Then
				' ******************************************************************************
				' 1) inserisco quello del produttore
				' *******************************************************************************
				SQLString = "select SIDContratto, DescrizioneContratto, NoteContratto,"
				' Here the last two arguments are the row's own SIDFornitore and SIDContratto
				' columns, so each contract is checked on its own and not just its supplier.
				SQLString += "  dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
				SQLString += "        '" & SIDTipoProblema1_internal.ToString & "',"
				SQLString += "        '" & GUID_NULLO.ToString & "',"
				SQLString += "        '" & GUID_NULLO.ToString & "',"
				SQLString += "        SIDFornitore,"
				SQLString += "        SIDContratto)"
				SQLString += "  from Contratti"
				SQLString += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
				SQLString += "    and SIDFornitore = '" & SIDFornitore.ToString & "'"
				SQLString += "    and SIDContratto = '" & SIDFornitore.ToString & "'"

				SQLCommand = New SqlCommand(SQLString, SQLConnection)
				Try
					SQLReader = SQLCommand.ExecuteReader()
				Catch ex As Exception
					DescrizioneErrore = ex.Message
					SwErrore = True
				End Try

				If Not SwErrore Then
					With SQLReader
						If .HasRows Then
							' Unlike levels 1 and 3, this default-contract query loops over every
							' returned row. Each row gets the default label and passes through the
							' same authorization check.
							Do While .Read() = True
								Dim IndiceProprietà As Integer = 0
								SIDContratto = .GetGuid(IndiceProprietà) : IndiceProprietà += 1
								DescrizioneContratto = .GetString(IndiceProprietà).Trim & _
												" (" & My.Resources.Predefinito & ")" : IndiceProprietà += 1
								.GetString(IndiceProprietà).Trim() : IndiceProprietà += 1

								' If the default contract is not authorized, the combo shows no
								' default entry and the next query's contracts follow the "all"
								' item directly.
								If .GetBoolean(IndiceProprietà) Then

									OggettoContratto = New OggettoContratto350(SIDFornitore, SIDContratto, _
													DescrizioneContratto, _
													0, DATA_DUMMY, 0, 0)
									ImageControlItem = New ImageControlItem
									ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
									ImageControlItem.Text = OggettoContratto.DescrizioneContratto
									ImageControlItem.Tag = OggettoContratto
									ImageComboContratti.AddItem(ImageControlItem)
								End If
							Loop
						End If

						.Close()
					End With

					' ******************************************************************************
					' 1) tutti i fornitori contratto e replico anche il tutti
					' ******************************************************************************
					SQLString = "select SIDContratto, DescrizioneContratto, NoteContratto,"
					SQLString += "  dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
					SQLString += "        '" & SIDTipoProblema1_internal.ToString & "',"
					SQLString += "        '" & GUID_NULLO.ToString & "',"
					SQLString += "        '" & GUID_NULLO.ToString & "',"
					SQLString += "        SIDFornitore,"
					SQLString += "        SIDContratto)"
					SQLString += "  from Contratti"
					SQLString += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
					SQLString += "    and SIDFornitore = '" & SIDFornitore.ToString & "'"
					SQLString += "    and SIDContratto <> '" & SIDFornitore.ToString & "'"
					SQLString += "  order by DescrizioneContratto"

					SQLCommand = New SqlCommand(SQLString, SQLConnection)
					Try
						SQLReader = SQLCommand.ExecuteReader()
					Catch ex As Exception
						DescrizioneErrore = ex.Message
						SwErrore = True
					End Try

					If Not SwErrore Then
						With SQLReader
							If .HasRows Then
								Do While .Read() = True
									Dim IndiceProprietà As Integer = 0
									SIDContratto = .GetGuid(IndiceProprietà) : IndiceProprietà += 1
									DescrizioneContratto = .GetString(IndiceProprietà).Trim : IndiceProprietà += 1
									.GetString(IndiceProprietà).Trim() : IndiceProprietà += 1

									If .GetBoolean(IndiceProprietà) Then

										OggettoContratto = New OggettoContratto350(SIDFornitore, SIDContratto, _
														DescrizioneContratto, _
														0, DATA_DUMMY, 0, 0)
										ImageControlItem = New ImageControlItem
										ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
										ImageControlItem.Text = OggettoContratto.DescrizioneContratto
										ImageControlItem.Tag = OggettoContratto
										ImageComboContratti.AddItem(ImageControlItem)
									End If
								Loop
							End If

							.Close()
						End With
					End If
				End If

				SQLConnection.Close()
			End If
		End If

		If SwErrore Then
			MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
			ImageComboContratti.Enabled = False
			ButtonOK.Enabled = False
		Else
			' When every contract is filtered out, index 0 is still the "all" item, so OK is
			' enabled with that choice.
			ImageComboContratti.SelectedIndex = 0
			ImageComboContratti.Enabled = True
			ButtonOK.Enabled = True
		End If

		CaricaFornitoriContrattiPerTipiProblema2 = Not SwErrore
	End Function
#End Region

#Region " Gestione 3° tempo "
	''' <summary>
	''' Level-3 supplier loader. It works like the level-2 one, but the authorization function also
	''' receives SIDTipoProblema2, so it is evaluated under both parent levels.
	''' </summary>
	Public Function CaricaFornitoriPerTipoProblema3() As Boolean
		Dim SQLConnection As SqlConnection 'dichiarazione della connessione al database
		Dim SQLCommand As SqlCommand 'dichiarazione della query
		Dim SQLReader As SqlDataReader = Nothing 'dichiarazione del datareader 

		Dim SwErrore As Boolean = False

		Dim DescrizioneErrore As String = ""
		Dim SQLString As String = ""

		' ******************************************************************************
		' ** Valori letti dal datareader
		' ******************************************************************************
		Dim IndiceFornitoreSelezionato As Integer = -1
		Dim IndiceFornitore As Integer = 0
		Dim SIDFornitore As Guid
		Dim DescrizioneFornitore As String = ""

		' ******************************************************************************
		' ** Connessione al db
		' ******************************************************************************
		SQLConnection = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
		Try
			SQLConnection.Open()
		Catch ex As Exception
			SwErrore = True
			DescrizioneErrore = ex.Message
		End Try

		If Not SwErrore Then
			' ******************************************************************************
			' 1) tutti i fornitori e replico anche il tutti
			' ******************************************************************************
			Dim OggettoFornitore As New OggettoFornitore(GUID_NULLO, My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE)
			Dim ImageControlItem As New ImageControlItem
			ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
			ImageControlItem.Text = OggettoFornitore.DescrizioneFornitore
			ImageControlItem.Tag = OggettoFornitore
			ImageComboFornitori.AddItem(ImageControlItem)

			IndiceFornitore = 0
			If SIDFornitoreSelezionato_internal = GUID_NULLO Then
				IndiceFornitoreSelezionato = IndiceFornitore
			End If

			SQLString = "select SIDFornitore, DescrizioneFornitore, NoteFornitore,"
			' Argument order: organization, type 1, type 2, GUID_NULLO for type 3, the row's
			' supplier, and GUID_NULLO for the contract.
			SQLString += "   dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
			SQLString += "         '" & SIDTipoProblema1_internal.ToString & "',"
			SQLString += "         '" & SIDTipoProblema2_internal.ToString & "',"
			SQLString += "         '" & GUID_NULLO.ToString & "',"
			SQLString += "         SIDFornitore,"
			SQLString += "         '" & GUID_NULLO.ToString & "')"
			SQLString += "  from Fornitori"
			SQLString += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
			SQLString += "    and SIDFornitore = '" & GUID_SISTEMA.ToString & "'"
			SQLString += "  order by DescrizioneFornitore"
			SQLCommand = New SqlCommand(SQLString, SQLConnection)
			Try
				SQLReader = SQLCommand.ExecuteReader()
			Catch ex As Exception
				DescrizioneErrore = ex.Message
				SwErrore = True
			End Try

			If Not SwErrore Then
				With SQLReader
					If .HasRows Then
						.Read()
						Dim IndiceProprietà As Integer = 0
						SIDFornitore = .GetGuid(IndiceProprietà) : IndiceProprietà += 1
						DescrizioneFornitore = .GetString(IndiceProprietà).Trim & _
										" (" & My.Resources.Predefinito & ")" : IndiceProprietà += 1
						.GetString(IndiceProprietà).Trim() : IndiceProprietà += 1

						' Authorization is checked before the counter moves, so a rejected system
						' supplier leaves the other suppliers starting at index 1.
						If .GetBoolean(IndiceProprietà) Then

							OggettoFornitore = New OggettoFornitore(SIDFornitore, DescrizioneFornitore)
							ImageControlItem = New ImageControlItem
							ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
							ImageControlItem.Text = OggettoFornitore.DescrizioneFornitore
							ImageControlItem.Tag = OggettoFornitore
							ImageComboFornitori.AddItem(ImageControlItem)

							IndiceFornitore += 1
							If SIDFornitoreSelezionato_internal = SIDFornitore Then
								IndiceFornitoreSelezionato = IndiceFornitore
							End If
						End If
					End If
					.Close()
				End With
			End If

			' ******************************************************************************
			' 2) inserisco tutti gli altri
			' ******************************************************************************
			SQLString = "select SIDFornitore, DescrizioneFornitore, NoteFornitore,"
			SQLString += "   dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
			SQLString += "         '" & SIDTipoProblema1_internal.ToString & "',"
			SQLString += "         '" & SIDTipoProblema2_internal.ToString & "',"
			SQLString += "         '" & GUID_NULLO.ToString & "',"
			SQLString += "         SIDFornitore,"
			SQLString += "         '" & GUID_NULLO.ToString & "')"
			SQLString += "  from Fornitori"
			SQLString += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
			SQLString += "    and SIDFornitore <> '" & GUID_SISTEMA.ToString & "'"
			SQLString += "  order by DescrizioneFornitore"
			SQLCommand = New SqlCommand(SQLString, SQLConnection)
			Try
				SQLReader = SQLCommand.ExecuteReader()
			Catch ex As Exception
				DescrizioneErrore = ex.Message
				SwErrore = True
			End Try

			If Not SwErrore Then
				With SQLReader
					If .HasRows Then
						Do While .Read() = True
							Dim IndiceProprietà As Integer = 0
							SIDFornitore = .GetGuid(IndiceProprietà) : IndiceProprietà += 1
							DescrizioneFornitore = .GetString(IndiceProprietà).Trim : IndiceProprietà += 1
							.GetString(IndiceProprietà).Trim() : IndiceProprietà += 1

							' Same filter for the remaining suppliers; only accepted rows are
							' added and counted.
							If .GetBoolean(IndiceProprietà) Then
								OggettoFornitore = New OggettoFornitore(SIDFornitore, DescrizioneFornitore)
								ImageControlItem = New ImageControlItem
								ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
								ImageControlItem.Text = OggettoFornitore.DescrizioneFornitore
								ImageControlItem.Tag = OggettoFornitore
								ImageComboFornitori.AddItem(ImageControlItem)

								IndiceFornitore += 1
								If SIDFornitoreSelezionato_internal = SIDFornitore Then
									IndiceFornitoreSelezionato = IndiceFornitore
								End If
							End If
						Loop
					End If
					.Close()
				End With
			End If

			SQLConnection.Close()
		End If

		' A supplier list can fail here while still leaving OK enabled from an earlier state;
		' ShowDialogConDati then returns without showing the form.
		If SwErrore Then
			MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
			ImageComboFornitori.Enabled = False
			ImageComboContratti.Enabled = False
		Else
			If IndiceFornitoreSelezionato <> -1 Then
				ImageComboFornitori.SelectedIndex = IndiceFornitoreSelezionato
			Else
				ImageComboFornitori.SelectedIndex = 0
			End If
		End If

		CaricaFornitoriPerTipoProblema3 = Not SwErrore
	End Function

	''' <summary>
	''' Level-3 contract loader, called from the selection handler when all three problem-type SIDs
	''' are set. It checks each contract against problem types 1 and 2.
	''' </summary>
	Public Function CaricaFornitoriContrattiPerTipiProblema3(ByVal SIDFornitore As Guid) As Boolean
		Dim SQLConnection As SqlConnection 'dichiarazione della connessione al database
		Dim SQLCommand As SqlCommand 'dichiarazione della query
		Dim SQLReader As SqlDataReader = Nothing 'dichiarazione del datareader 

		Dim SwErrore As Boolean = False

		Dim DescrizioneErrore As String = ""
		Dim SQLString As String = ""

		' ******************************************************************************
		' ** Valori letti dal datareader
		' ******************************************************************************
		Dim SIDContratto As Guid
		Dim DescrizioneContratto As String = ""

		ImageComboContratti.Items.Clear()

		If SIDFornitore = GUID_NULLO Then
			SIDContratto = GUID_NULLO
			Dim OggettoContratto As New OggettoContratto350(SIDFornitore, GUID_NULLO, _
					My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
					0, DATA_DUMMY, 0, 0)
			Dim ImageControlItem As New ImageControlItem
			ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
			ImageControlItem.Text = OggettoContratto.DescrizioneContratto
			ImageControlItem.Tag = OggettoContratto
			ImageComboContratti.AddItem(ImageControlItem)
		Else
			Dim OggettoContratto As New OggettoContratto350(SIDFornitore, GUID_NULLO, _
					My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
					0, DATA_DUMMY, 0, 0)
			Dim ImageControlItem As New ImageControlItem
			ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
			ImageControlItem.Text = OggettoContratto.DescrizioneContratto
			ImageControlItem.Tag = OggettoContratto
			ImageComboContratti.AddItem(ImageControlItem)

			' ******************************************************************************
			' ** Connessione al db
			' ******************************************************************************
			SQLConnection = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
			Try
				SQLConnection.Open()
			Catch ex As Exception
				SwErrore = True
				DescrizioneErrore = ex.Message
			End Try

			If Not SwErrore Then
				' ******************************************************************************
				' 1) inserisco quello del produttore
				' *******************************************************************************
				SQLString = "select SIDContratto, DescrizioneContratto, NoteContratto,"
				' The function gets the row's supplier and contract columns, with GUID_NULLO in
				' the type-3 slot.
				SQLString += "   dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
				SQLString += "         '" & SIDTipoProblema1_internal.ToString & "',"
				SQLString += "         '" & SIDTipoProblema2_internal.ToString & "',"
				SQLString += "         '" & GUID_NULLO.ToString & "',"
				SQLString += "         SIDFornitore,"
				SQLString += "         SIDContratto)"
				SQLString += "  from Contratti"
				SQLString += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
				SQLString += "    and SIDFornitore = '" & SIDFornitore.ToString & "'"
				SQLString += "    and SIDContratto = '" & SIDFornitore.ToString & "'"

				SQLCommand = New SqlCommand(SQLString, SQLConnection)
				Try
					SQLReader = SQLCommand.ExecuteReader()
				Catch ex As Exception
					DescrizioneErrore = ex.Message
					SwErrore = True
				End Try

				If Not SwErrore Then
					With SQLReader
						If .HasRows Then
							.Read()
							Dim IndiceProprietà As Integer = 0
							SIDContratto = .GetGuid(IndiceProprietà) : IndiceProprietà += 1
							DescrizioneContratto = .GetString(IndiceProprietà).Trim & _
											" (" & My.Resources.Predefinito & ")" : IndiceProprietà += 1
							.GetString(IndiceProprietà).Trim() : IndiceProprietà += 1

							' Only one default row is read here, and it is added only when
							' authorized.
							If .GetBoolean(IndiceProprietà) Then

								OggettoContratto = New OggettoContratto350(SIDFornitore, SIDContratto, _
												DescrizioneContratto, _
												0, DATA_DUMMY, 0, 0)
								ImageControlItem = New ImageControlItem
								ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
								ImageControlItem.Text = OggettoContratto.DescrizioneContratto
								ImageControlItem.Tag = OggettoContratto
								ImageComboContratti.AddItem(ImageControlItem)
							End If
						End If

						.Close()
					End With

					' ******************************************************************************
					' 1) tutti i fornitori contratto e replico anche il tutti
					' ******************************************************************************
					SQLString = "select SIDContratto, DescrizioneContratto, NoteContratto,"
					SQLString += "   dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
					SQLString += "         '" & SIDTipoProblema1_internal.ToString & "',"
					SQLString += "         '" & SIDTipoProblema2_internal.ToString & "',"
					SQLString += "         '" & GUID_NULLO.ToString & "',"
					SQLString += "         SIDFornitore,"
					SQLString += "         SIDContratto)"
					SQLString += "  from Contratti"
					SQLString += "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
					SQLString += "    and SIDFornitore = '" & SIDFornitore.ToString & "'"
					SQLString += "    and SIDContratto <> '" & SIDFornitore.ToString & "'"
					SQLString += "  order by DescrizioneContratto"

					SQLCommand = New SqlCommand(SQLString, SQLConnection)
					Try
						SQLReader = SQLCommand.ExecuteReader()
					Catch ex As Exception
						DescrizioneErrore = ex.Message
						SwErrore = True
					End Try

					If Not SwErrore Then
						With SQLReader
							If .HasRows Then
								Do While .Read() = True
									Dim IndiceProprietà As Integer = 0
									SIDContratto = .GetGuid(IndiceProprietà) : IndiceProprietà += 1
									DescrizioneContratto = .GetString(IndiceProprietà).Trim : IndiceProprietà += 1
									.GetString(IndiceProprietà).Trim() : IndiceProprietà += 1

									If .GetBoolean(IndiceProprietà) Then

										OggettoContratto = New OggettoContratto350(SIDFornitore, SIDContratto, _
														DescrizioneContratto, _
														0, DATA_DUMMY, 0, 0)
										ImageControlItem = New ImageControlItem
										ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
										ImageControlItem.Text = OggettoContratto.DescrizioneContratto
										ImageControlItem.Tag = OggettoContratto
										ImageComboContratti.AddItem(ImageControlItem)
									End If
								Loop
							End If

							.Close()
						End With
					End If
				End If

				SQLConnection.Close()
			End If
		End If

		If SwErrore Then
			MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
			ImageComboContratti.Enabled = False
			ButtonOK.Enabled = False
		Else
			' The "all" item at index 0 is selected after every successful load, even if other
			' contracts were found.
			ImageComboContratti.SelectedIndex = 0
			ImageComboContratti.Enabled = True
			ButtonOK.Enabled = True
		End If

		CaricaFornitoriContrattiPerTipiProblema3 = Not SwErrore
	End Function
#End Region

	''' <summary>
	''' Saves the selected pair at the current level. It relies on OK being enabled only after a
	''' contract load succeeded, which guarantees a selected item at index 0 or later.
	''' </summary>
	Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
		' The Tag is the OggettoContratto350 built by a contract loader. For the "all" item it was
		' built with contract SID GUID_NULLO.
		Dim OggettoFornitoreContratto As OggettoContratto350 = ImageComboContratti.SelectedItem.Tag

		' The same level test as in ShowDialogConDati. Example: with type 2 set and type 3 equal
		' to GUID_NULLO, the level-2 procedure receives types 1 and 2.
		If SIDTipoProblema2_internal = GUID_NULLO Then
			LogiXSP_internal.SPTipoProblema1AggiungiFornitoreContrattoAutorizzato(NomeServer_internal, NomeDatabase_internal, _
			False, _
			SIDOrganizzazione_internal, _
			SIDTipoProblema1_internal, _
			OggettoFornitoreContratto.SIDFornitoreSupporto, _
			OggettoFornitoreContratto.SIDContratto)
		ElseIf SIDTipoProblema3_internal = GUID_NULLO Then
			LogiXSP_internal.SPTipoProblema2AggiungiFornitoreContrattoAutorizzato(NomeServer_internal, NomeDatabase_internal, _
			False, _
			SIDOrganizzazione_internal, _
			SIDTipoProblema1_internal, _
			SIDTipoProblema2_internal, _
			OggettoFornitoreContratto.SIDFornitoreSupporto, _
			OggettoFornitoreContratto.SIDContratto)
		Else
			LogiXSP_internal.SPTipoProblema3AggiungiFornitoreContrattoAutorizzato(NomeServer_internal, NomeDatabase_internal, _
			False, _
			SIDOrganizzazione_internal, _
			SIDTipoProblema1_internal, _
			SIDTipoProblema2_internal, _
			SIDTipoProblema3_internal, _
			OggettoFornitoreContratto.SIDFornitoreSupporto, _
			OggettoFornitoreContratto.SIDContratto)
		End If
		' On a procedure error the message is shown and the form stays open, so the user can
		' choose another pair or cancel.
		If LogiXSP_internal.ErroreProcedura Then
			MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
		Else
			MsgBox(My.Resources.L_oggetto_è_stato_aggiunto_correttamente, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, My.Resources.Attenzione)
			' Setting DialogResult.OK is what makes ShowDialogConDati return True; closing by any
			' other path leaves it False.
			Me.DialogResult = System.Windows.Forms.DialogResult.OK
			Me.Close()
		End If
	End Sub

	''' <summary>
	''' No action on the combo's Load event; the list is filled before the form is shown.
	''' </summary>
	Private Sub ImageComboFornitori_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboFornitori.Load
	End Sub

	''' <summary>
	''' Reloads the contract combo for the newly selected supplier through the loader of the current
	''' level. This is the only place where contracts are loaded.
	''' </summary>
	Private Sub ImageComboFornitori_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboFornitori.SelectedIndexChanged
		Dim OggettoFornitore As OggettoFornitore = ImageComboFornitori.SelectedItem.Tag

		' The Tag is the OggettoFornitore stored by a supplier loader, and for the "all" item its
		' SID is GUID_NULLO, which the contract loader handles without a query.
		If SIDTipoProblema2_internal = GUID_NULLO Then
			CaricaFornitoriContrattiPerTipiProblema1(OggettoFornitore.SIDFornitore)
		ElseIf SIDTipoProblema3_internal = GUID_NULLO Then
			CaricaFornitoriContrattiPerTipiProblema2(OggettoFornitore.SIDFornitore)
		Else
			CaricaFornitoriContrattiPerTipiProblema3(OggettoFornitore.SIDFornitore)
		End If
	End Sub

	''' <summary>
	''' No action on the contract combo's Load event.
	''' </summary>
	Private Sub ImageComboContratti_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboContratti.Load
	End Sub

	''' <summary>
	''' No action on a contract change; the OK handler reads the current selection only when it is
	''' pressed.
	''' </summary>
	Private Sub ImageComboContratti_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboContratti.SelectedIndexChanged
	End Sub
#End Region
End Class
