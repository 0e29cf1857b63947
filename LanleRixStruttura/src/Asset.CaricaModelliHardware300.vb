' Fills a tree node for one organization, hardware type and hardware producer with one child per
' matching row of ModelliHardware, ordered by description. Stale placeholder children are removed
' first. Model nodes already present are matched by SIDModelloHardware and have their text and
' icon refreshed; other rows get a new node. Unless the type is GUID_SISTEMA, each model gets
' three folder children, and each folder is passed to its PrimoValore loader. When a progress bar
' exists, a count query sizes it before the data query runs. A failed open shows a message box, a
' failed query adds a red access-denied node, and the Finally block closes the connection and
' restores the tree and cursor.
Imports System.Collections.Generic
Imports LanleRix.StoredProcedures
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports LanleRix.Forms.UserControls
Imports LanleRix.ImageControls
Imports System.Text
Imports System.Data.SqlClient
Imports System.IO.File


Partial Public Class Asset
    Inherits UserControl


	''' <summary>
	''' NodoPadre.Tag is late bound and must expose NomeServer, NomeDataBase,
	''' ConfigurazioneLanleRix, VersioneDataBase, the three SID values and TipoIcona, because every
	''' child copies them from it. The parameter is ByRef but is never reassigned.
	''' </summary>
	Private Sub CaricaModelliHardware300(ByRef NodoPadre As TreeNode)


		'	Sotto Ambiti
		'			Sotto Modelli Hardware
		'					Sotto Documenti
		'					Sotto Accessori
		'					Sotto Sistemi Master
		'	Sotto SIM


		Dim NODODOCUMENTI As New TreeNode
		' NODOMODELLO, NODOACCESSORI and NODOSISTEMIMASTER are reused for each row and for the
		' cleanup loop, so they always hold the most recently created or matched node.
		Dim NODOACCESSORI As New TreeNode
		Dim NODOSISTEMIMASTER As New TreeNode
		Dim NODOMODELLO As New TreeNode

		Dim NomeServer, NomeDatabase As String
		Dim Configurazione As ConfigurazioneLanleRix
		Dim VersioneDataBase As System.Version

		' i is the cleanup loop index and is later reset to 0 to count rows for the progress bar.
		Dim i, NumeroNodoFigli As Int64
		Dim NodoCorrente As TreeNode
		Dim Trovato As Boolean

		Dim MyConnection As SqlConnection
		Dim MyCommand As SqlCommand
		Dim MyDataReader As SqlDataReader

		Dim Errore As Boolean
		Dim MessaggioErrore As String

		Dim SQLStringa As String
		' Holds the key of the row being read; it is copied into every node created for that row
		' and is used to find an existing node.
		Dim OldSIDModelloHardware As Guid
		Dim DescrizioneModelloHardware_ex As String
		Dim Descrizione_PN As String = ""
		Dim TestoNodo As String = ""
		' FINE VARIABILI PER ACCESSI AL DATABASE

		Dim NumeroRecord As Int64
		Dim ImpostaProgressBar As Boolean

		' SP is used here only to build the connection string, with the control's connection
		' timeout.
		Dim SP As New SP(ConnectionTimeOut_internal)

		' Inizio gestione


		NodoPadre.Tag.NodoAperto = True

		' This cursor change and BeginUpdate below are undone in the Finally block, so they stay
		' paired even when an exception escapes.
		RaiseEvent MostraCursoreClessidra()

		Albero.BeginUpdate()
		Try


		NomeServer = CStr(NodoPadre.Tag.NomeServer)
		NomeDatabase = CStr(NodoPadre.Tag.NomeDataBase)
		' Converts the tag value to the ConfigurazioneLanleRix enum that is then copied into each
		' child tag.
		Configurazione = CInt(NodoPadre.Tag.ConfigurazioneLanleRix)
		VersioneDataBase = NodoPadre.Tag.VersioneDataBase


		'	Elimino gli eventuali sotto-rami vuoti
		If Not NodoPadre.FirstNode Is Nothing Then

			' Each step saves the next sibling before the current node may be removed, and the
			' bounds are fixed before the loop starts. Example: with children 0..2 where only
			' child 1 is Nulla, child 1 is removed after NodoCorrente has moved to child 2, so the
			' walk is not broken.
			NodoCorrente = NodoPadre.FirstNode
			NumeroNodoFigli = NodoPadre.LastNode.Index
			For i = NodoPadre.FirstNode.Index To NumeroNodoFigli
				NODOMODELLO = NodoCorrente
				If i <> NumeroNodoFigli Then NodoCorrente = NodoCorrente.NextNode
				' Nulla nodes include the access-denied nodes added below, so a reload after a
				' failure starts without them.
				If NODOMODELLO.Tag.TipoNodo = TipoNodoAlberoStruttura.Nulla Then NODOMODELLO.Remove()
			Next

		End If


		MyConnection = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDatabase))

		' An open failure only records the message; nothing else runs and the message box below
		' reports it.
		Try
			MyConnection.Open()

		Catch ex As Exception
			Errore = True
			MessaggioErrore = ex.Message

		End Try


		' Modelli Hardware ========================================================================================================


		If Not Errore Then

			' The progress bar is optional. Without it, the count query is skipped entirely.
			If Not ProgressBarCaricamentoDati_internal Is Nothing Then

				ImpostaProgressBar = True
				ProgressBarCaricamentoDati_internal.Visible = True
				' Uses the same filter as the data query so that Maximum matches the number of
				' rows about to be read.
				SQLStringa = "Select count(*) as NumeroRecord"
				SQLStringa = SQLStringa & " from ModelliHardware"
				SQLStringa = SQLStringa & " where SIDOrganizzazione = @SIDOrganizzazione"
				SQLStringa = SQLStringa & "   and SIDTipoHardware = @SIDTipoHardware"
				SQLStringa = SQLStringa & "   and SIDProduttoreHardware = @SIDProduttoreHardware"

				MyCommand = New SqlCommand(SQLStringa, MyConnection)
				' The GUIDs are sent as their string form.
				MyCommand.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
				MyCommand.Parameters.AddWithValue("@SIDTipoHardware", NodoPadre.Tag.SIDTipoHardware.ToString)
				MyCommand.Parameters.AddWithValue("@SIDProduttoreHardware", NodoPadre.Tag.SIDProduttoreHardware.ToString)

				Try
					MyDataReader = MyCommand.ExecuteReader

				Catch ex As Exception
					Errore = True
					MessaggioErrore = ex.Message

				End Try

				If Not Errore Then

					With MyDataReader

						If .HasRows Then
							.Read()
							' count(*) comes back as a 32-bit int, so GetInt32 matches it. If no
							' row is returned, Maximum becomes 0.
							NumeroRecord = .GetInt32(0)

							ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord

						Else
							ProgressBarCaricamentoDati_internal.Maximum = 0

						End If

						.Close()
					End With

				Else

					' A failed count query leaves Errore True, so the model query is skipped and
					' only this red node is shown, with no message box.
					NODOMODELLO = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

					NODOMODELLO.ForeColor = Color.Red
					NODOMODELLO.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nulla)
					NODOMODELLO.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
					NODOMODELLO.ImageIndex = NodoPadre.Tag.TipoIcona
					NODOMODELLO.SelectedImageIndex = NodoPadre.Tag.TipoIcona

				End If

			Else

				ImpostaProgressBar = False
				Errore = False

			End If

			If Not Errore Then

				If ImpostaProgressBar Then

					' The bar starts at 0 and advances by one per row read.
					i = 0
					ProgressBarCaricamentoDati_internal.Value = i

				End If

				SQLStringa = "Select SIDModelloHardware, DescrizioneModello, PartNumber"
				SQLStringa = SQLStringa & " from ModelliHardware"
				SQLStringa = SQLStringa & " where SIDOrganizzazione = @SIDOrganizzazione"
				SQLStringa = SQLStringa & "   and SIDTipoHardware = @SIDTipoHardware"
				SQLStringa = SQLStringa & "   and SIDProduttoreHardware = @SIDProduttoreHardware"

				SQLStringa = SQLStringa & " order by DescrizioneModello"

				MyCommand = New SqlCommand(SQLStringa, MyConnection)
				MyCommand.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
				MyCommand.Parameters.AddWithValue("@SIDTipoHardware", NodoPadre.Tag.SIDTipoHardware.ToString)
				MyCommand.Parameters.AddWithValue("@SIDProduttoreHardware", NodoPadre.Tag.SIDProduttoreHardware.ToString)

				Try
					MyDataReader = MyCommand.ExecuteReader


				Catch ex As Exception
					Errore = True
					MessaggioErrore = ex.Message

				End Try

				If Not Errore Then

					With MyDataReader

						If .HasRows Then

							While .Read

								If ImpostaProgressBar Then

									i = i + 1

									' Rows may outnumber the earlier count if the table changed
									' between the two queries. Setting Value above Maximum would
									' throw, so the bar simply stops at Maximum.
									If i <= ProgressBarCaricamentoDati_internal.Maximum Then ProgressBarCaricamentoDati_internal.Value = i

								End If


								OldSIDModelloHardware = .GetGuid(0)
								DescrizioneModelloHardware_ex = Trim(.GetString(1))
								Descrizione_PN = Trim(.GetString(2))

								' The system model row is shown with the localized "model not
								' defined" text instead of its stored description.
								If OldSIDModelloHardware = GUID_SISTEMA Then
									DescrizioneModelloHardware_ex = My.Resources.Modello_non_definito
								End If

								NodoCorrente = NodoPadre.FirstNode

								Trovato = False
								' When the parent has no children, as on first load or after the
								' cleanup removed every placeholder, no search is needed and the
								' node is created directly.
								If NodoPadre.FirstNode Is Nothing Then
									'	Ramo vuoto o ramo contentente il nodo Accesso Negato	-------------------------------------


									If Trim(Descrizione_PN) <> "" Then
										' Example: description "Router X" with part number "AB12"
										' gives "Router X (AB12)"; an empty part number gives just
										' "Router X".
										TestoNodo = DescrizioneModelloHardware_ex & " (" & Descrizione_PN & ")"
									Else
										TestoNodo = DescrizioneModelloHardware_ex
									End If

									NODOMODELLO = NodoPadre.Nodes.Add(TestoNodo)

									NODOMODELLO.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModelloHardware)
									NODOMODELLO.Tag.NomeServer = NomeServer
									NODOMODELLO.Tag.NomeDataBase = NomeDatabase
									NODOMODELLO.Tag.ConfigurazioneLanleRix = Configurazione
									NODOMODELLO.Tag.VersioneDataBase = VersioneDataBase
									NODOMODELLO.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
									NODOMODELLO.Tag.SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
									NODOMODELLO.Tag.SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
									NODOMODELLO.Tag.SIDModelloHardware = OldSIDModelloHardware
									NODOMODELLO.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
									NODOMODELLO.ImageIndex = NodoPadre.Tag.TipoIcona
									NODOMODELLO.SelectedImageIndex = NodoPadre.Tag.TipoIcona

									' Folder children exist only when the parent's hardware type
									' is not GUID_SISTEMA. The child order Documenti, Accessori,
									' Accessorio_di is relied on when a node is reused.
									If NodoPadre.Tag.SIDTipoHardware <> GUID_SISTEMA Then

										NODODOCUMENTI = NODOMODELLO.Nodes.Add(My.Resources.Documenti)
										NODODOCUMENTI.Tag = New TipoNodo(TipoNodoAlberoStruttura.CartellaDocumenti)
										NODODOCUMENTI.Tag.NomeServer = NomeServer
										NODODOCUMENTI.Tag.NomeDataBase = NomeDatabase
										NODODOCUMENTI.Tag.ConfigurazioneLanleRix = Configurazione
										NODODOCUMENTI.Tag.VersioneDataBase = VersioneDataBase
										NODODOCUMENTI.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
										NODODOCUMENTI.Tag.SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
										NODODOCUMENTI.Tag.SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
										NODODOCUMENTI.Tag.SIDModelloHardware = OldSIDModelloHardware
										NODODOCUMENTI.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
										' Folder nodes use the closed-folder image normally and
										' the open-folder image when selected, each looked up by
										' key in the dynamic image list.
										NODODOCUMENTI.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
										NODODOCUMENTI.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)


										NODOACCESSORI = NODOMODELLO.Nodes.Add(My.Resources.Accessori)

										NODOACCESSORI.Tag = New TipoNodo(TipoNodoAlberoStruttura.CartellaAccessori)
										NODOACCESSORI.Tag.NomeServer = NomeServer
										NODOACCESSORI.Tag.NomeDataBase = NomeDatabase
										NODOACCESSORI.Tag.ConfigurazioneLanleRix = Configurazione
										NODOACCESSORI.Tag.VersioneDataBase = VersioneDataBase
										NODOACCESSORI.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
										NODOACCESSORI.Tag.SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
										NODOACCESSORI.Tag.SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
										NODOACCESSORI.Tag.SIDModelloHardware = OldSIDModelloHardware
										NODOACCESSORI.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
										NODOACCESSORI.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
										NODOACCESSORI.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

										NODOSISTEMIMASTER = NODOMODELLO.Nodes.Add(My.Resources.Accessorio_di)

										NODOSISTEMIMASTER.Tag = New TipoNodo(TipoNodoAlberoStruttura.CartellaSistemiMasterDiModelloHardware)
										NODOSISTEMIMASTER.Tag.NomeServer = NomeServer
										NODOSISTEMIMASTER.Tag.NomeDataBase = NomeDatabase
										NODOSISTEMIMASTER.Tag.ConfigurazioneLanleRix = Configurazione
										NODOSISTEMIMASTER.Tag.VersioneDataBase = VersioneDataBase
										NODOSISTEMIMASTER.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
										NODOSISTEMIMASTER.Tag.SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
										NODOSISTEMIMASTER.Tag.SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
										NODOSISTEMIMASTER.Tag.SIDModelloHardware = OldSIDModelloHardware
										NODOSISTEMIMASTER.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
										NODOSISTEMIMASTER.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
										NODOSISTEMIMASTER.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

									End If

								Else

									' Scans every current child for each row without stopping at a
									' match. LastNode.Index is read when each row's loop begins,
									' so nodes added for earlier rows in this pass are scanned
									' too. GUIDs are compared through their string form.
									For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

										If NodoCorrente.Tag.SIDModelloHardware.ToString = OldSIDModelloHardware.ToString Then

											Trovato = True

											NODOMODELLO = NodoCorrente

											If Trim(Descrizione_PN) <> "" Then
												TestoNodo = DescrizioneModelloHardware_ex & " (" & Descrizione_PN & ")"
											Else
												TestoNodo = DescrizioneModelloHardware_ex
											End If
											' A reused node keeps its children and tag; only its
											' text and icons are refreshed from the current row.
											NODOMODELLO.Text = TestoNodo

											NODOMODELLO.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
											NODOMODELLO.ImageIndex = NodoPadre.Tag.TipoIcona
											NODOMODELLO.SelectedImageIndex = NodoPadre.Tag.TipoIcona

											If NodoPadre.Tag.SIDTipoHardware <> GUID_SISTEMA Then

												' Picks up the folders by position, so a reused
												' model node must have been built with its three
												' folders in this order.
												NODODOCUMENTI = NODOMODELLO.Nodes(0)
												NODOACCESSORI = NODOMODELLO.Nodes(1)
												NODOSISTEMIMASTER = NODOMODELLO.Nodes(2)

											End If

										End If

										NodoCorrente = NodoCorrente.NextNode

									Next

									' Unmatched rows are appended after the existing children.
									' Order by description therefore holds only for nodes created
									' in the same pass, not relative to nodes kept from an earlier
									' load.
									If Not Trovato Then
										'	Nodo non trovato quindi lo aggiungo ----------------------------------------

										If Trim(Descrizione_PN) <> "" Then
											TestoNodo = DescrizioneModelloHardware_ex & " (" & Descrizione_PN & ")"
										Else
											TestoNodo = DescrizioneModelloHardware_ex
										End If

										NODOMODELLO = NodoPadre.Nodes.Add(TestoNodo)

										NODOMODELLO.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModelloHardware)
										NODOMODELLO.Tag.NomeServer = NomeServer
										NODOMODELLO.Tag.NomeDataBase = NomeDatabase
										NODOMODELLO.Tag.ConfigurazioneLanleRix = Configurazione
										NODOMODELLO.Tag.VersioneDataBase = VersioneDataBase
										NODOMODELLO.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
										NODOMODELLO.Tag.SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
										NODOMODELLO.Tag.SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
										NODOMODELLO.Tag.SIDModelloHardware = OldSIDModelloHardware
										NODOMODELLO.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
										NODOMODELLO.ImageIndex = NodoPadre.Tag.TipoIcona
										NODOMODELLO.SelectedImageIndex = NodoPadre.Tag.TipoIcona

										If NodoPadre.Tag.SIDTipoHardware <> GUID_SISTEMA Then

											NODODOCUMENTI = NODOMODELLO.Nodes.Add(My.Resources.Documenti)
											NODODOCUMENTI.Tag = New TipoNodo(TipoNodoAlberoStruttura.CartellaDocumenti)
											NODODOCUMENTI.Tag.NomeServer = NomeServer
											NODODOCUMENTI.Tag.NomeDataBase = NomeDatabase
											NODODOCUMENTI.Tag.ConfigurazioneLanleRix = Configurazione
											NODODOCUMENTI.Tag.VersioneDataBase = VersioneDataBase
											NODODOCUMENTI.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
											NODODOCUMENTI.Tag.SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
											NODODOCUMENTI.Tag.SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
											NODODOCUMENTI.Tag.SIDModelloHardware = OldSIDModelloHardware
											NODODOCUMENTI.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
											NODODOCUMENTI.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
											NODODOCUMENTI.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

											NODOACCESSORI = NODOMODELLO.Nodes.Add(My.Resources.Accessori)

											NODOACCESSORI.Tag = New TipoNodo(TipoNodoAlberoStruttura.CartellaAccessori)
											NODOACCESSORI.Tag.NomeServer = NomeServer
											NODOACCESSORI.Tag.NomeDataBase = NomeDatabase
											NODOACCESSORI.Tag.ConfigurazioneLanleRix = Configurazione
											NODOACCESSORI.Tag.VersioneDataBase = VersioneDataBase
											NODOACCESSORI.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
											NODOACCESSORI.Tag.SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
											NODOACCESSORI.Tag.SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
											NODOACCESSORI.Tag.SIDModelloHardware = OldSIDModelloHardware
											NODOACCESSORI.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
											NODOACCESSORI.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
											NODOACCESSORI.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

											NODOSISTEMIMASTER = NODOMODELLO.Nodes.Add(My.Resources.Accessorio_di)

											NODOSISTEMIMASTER.Tag = New TipoNodo(TipoNodoAlberoStruttura.CartellaSistemiMasterDiModelloHardware)
											NODOSISTEMIMASTER.Tag.NomeServer = NomeServer
											NODOSISTEMIMASTER.Tag.NomeDataBase = NomeDatabase
											NODOSISTEMIMASTER.Tag.ConfigurazioneLanleRix = Configurazione
											NODOSISTEMIMASTER.Tag.VersioneDataBase = VersioneDataBase
											NODOSISTEMIMASTER.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
											NODOSISTEMIMASTER.Tag.SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
											NODOSISTEMIMASTER.Tag.SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
											NODOSISTEMIMASTER.Tag.SIDModelloHardware = OldSIDModelloHardware
											NODOSISTEMIMASTER.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
											NODOSISTEMIMASTER.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
											NODOSISTEMIMASTER.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

										End If

									End If

								End If

								' Runs for every row, new or reused, so each folder's first-level
								' content is reloaded whenever this parent is loaded.
								If NodoPadre.Tag.SIDTipoHardware <> GUID_SISTEMA Then

									CaricaAccessoriDiModelloHardwarePrimoValore(NODOACCESSORI)
									CaricaSistemiMasterDiModelloHardwarePrimoValore(NODOSISTEMIMASTER)
									CaricaDocumentiModelloHardwarePrimoValore(NODODOCUMENTI)

								End If

							End While


						End If

						' Closes the reader so that the connection is free to be closed in the
						' Finally block.
						.Close()

					End With

				Else

					' A failed model query is shown as a red Nulla node, which the cleanup loop
					' removes on the next load.
					NODOMODELLO = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

					NODOMODELLO.ForeColor = Color.Red
					NODOMODELLO.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nulla)
					NODOMODELLO.Tag.TipoIcona = NodoPadre.Tag.TipoIcona

					NODOMODELLO.ImageIndex = NodoPadre.Tag.TipoIcona
					NODOMODELLO.SelectedImageIndex = NodoPadre.Tag.TipoIcona

				End If

			End If


		Else
			' Only a connection open failure reaches this message box. Query failures are reported
			' by the access-denied node instead.
			MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

		End If

		Finally
		' MyConnection stays Nothing if the code failed before it was created, hence the check.
		If Not MyConnection Is Nothing Then MyConnection.Close()

		' Fine modelli Hardware ==================================================================================================

		' Fine gestione


		If ImpostaProgressBar Then ProgressBarCaricamentoDati_internal.Visible = False

		' Ends the BeginUpdate made before the Try, so the tree repaints once with all the
		' changes.
		Albero.EndUpdate()

		' Restores the cursor set by MostraCursoreClessidra at the start.
		RaiseEvent MostraCursoreDefault()
		End Try

	End Sub

End Class
