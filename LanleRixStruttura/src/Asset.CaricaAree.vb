' CaricaAree rebuilds the area children of an organisation node in the Albero tree. It drops
' placeholder children, reads the organisation's areas (except the system area) from SQL Server in
' DescrizioneArea order, and matches each to an existing child by SIDArea: a match is renamed,
' otherwise a new area node is appended. Each area then gets children from CaricaSiti if it is the
' area named by NodoEspandi, or otherwise from CaricaSitiPrimoValore, which adds only the area's
' first site. Both methods copy server, database, configuration, version and SID values from the
' parent node's Tag onto each child's Tag. A failed query adds a red access-denied placeholder
' node, and a failed connection shows a message box.
#Region " Imports "

Imports System.Data.SqlClient
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures
#End Region

Partial Public Class Asset
	Inherits UserControl


#Region " Properties "

#End Region


#Region " Delegates "


#End Region


#Region " Variabili globali "

#End Region


#Region " Methods partial "

	''' <summary>
	''' Loads under NodoPadre the areas of its organisation, except the system area. NodoPadre's Tag
	''' must carry NomeServer, NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase and
	''' SIDOrganizzazione. The node must already have at least one child, because FirstNode is
	''' dereferenced without a check. NodoEspandi may be Nothing; otherwise its Tag gives the
	''' SIDarea of the area to reopen.
	''' </summary>
	Private Sub CaricaAree(ByRef NodoPadre As TreeNode, ByVal NodoEspandi As TreeNode)
		'********************************************************************************************************
		'*	Carica le aree collegate all'organizzazione selezionata
		'********************************************************************************************************

		Dim NodoInAttesa As New TreeNode
		' Within this method, sp is used only to build the connection string, with the control's
		' connection timeout.
		Dim sp As New SP(Me.ConnectionTimeOut_internal)
		Dim NomeServer As String
		Dim NomeDataBase As String
		Dim RecordCount As Long
		Dim Contatore As Long
		Dim UltimoIndice As Long

		Dim NodoCorrente As TreeNode

		Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
		Dim VersioneDataBase As Version

		Dim ErroreConnessione As Boolean = False
		Dim DescrizioneErroreConnessione As String

		Dim DescrizioneSql As String
		Dim cm As SqlCommand = Nothing

		Dim dr As SqlDataReader = Nothing
		Dim ErroreLettura As Boolean = False
		Dim NodoAggiunto As Boolean
		Dim ProgressBarAttiva As Boolean

		Dim SIDArea As Guid
		Dim DescrizioneArea As String

		' This flag is set before any loading, so it stays True even when the connection or the
		' queries fail.
		NodoPadre.Tag.NodoAperto = True

		RaiseEvent MostraCursoreClessidra()
		' Tree repainting is suspended here and resumed by EndUpdate in the Finally block, which
		' also raises MostraCursoreDefault to undo the hourglass.
		Me.Albero.BeginUpdate()

		' Tag is typed Object, so these members and every later Tag.X access are resolved by late
		' binding at run time.
		NomeServer = CType(NodoPadre.Tag.NomeServer, String)
		NomeDataBase = CType(NodoPadre.Tag.NomeDataBase, String)

		ConfigurazioneLanleRix = CType(NodoPadre.Tag.ConfigurazioneLanleRix, ConfigurazioneLanleRix)
		VersioneDataBase = CType(NodoPadre.Tag.VersioneDataBase, Version)

		'------------------------------------------------------------------------------------
		'	Cancella le parti aggiunte
		'------------------------------------------------------------------------------------

		If Not NodoPadre.FirstNode.NextNode Is Nothing Then
			' The walk starts at the second child and uses NextNode rather than indexes, advancing
			' before any removal, so removing a node never breaks the walk. For children [A, P1,
			' B, P2], UltimoIndice is 3 and the loop visits P1 (removed), B (kept) and P2
			' (removed). The first child is never checked.
			NodoCorrente = NodoPadre.FirstNode.NextNode
			UltimoIndice = NodoPadre.LastNode.Index
			' UltimoIndice is taken once before any removal, so the range fixes the number of
			' nodes visited, not their current indexes.
			For Contatore = NodoPadre.FirstNode.NextNode.Index To UltimoIndice
				NodoInAttesa = NodoCorrente
				If Contatore <> UltimoIndice Then
					NodoCorrente = NodoCorrente.NextNode
				End If
				If NodoInAttesa.Tag.TipoNodo = TipoNodoAlberoStruttura.PlaceHolder Then
					NodoInAttesa.Remove()
				End If
			Next
		End If

		'------------------------------------------------------------------------------------
		'	Costruisce la stringa di connessione
		'------------------------------------------------------------------------------------
		Dim Connessione As New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))

		'------------------------------------------------------------------------------------
		'	apre la connessione
		'------------------------------------------------------------------------------------
		Try
			' A failed Open is not rethrown; its message is kept for the message box in the Else
			' branch of the Try below.
			Connessione.Open()
		Catch ex As Exception
			ErroreConnessione = True
			DescrizioneErroreConnessione = ex.Message
		End Try

		'------------------------------------------------------------------------------------
		'	Carica i dati
		'------------------------------------------------------------------------------------
		Try
		' The Finally runs on every path, so the connection is closed, the progress bar hidden and
		' tree updates resumed even if a late-bound Tag access throws.
		If Not ErroreConnessione Then

			'----------------------------------------------------------------------
			' Ricava il numero totale di elementi
			'----------------------------------------------------------------------
			If Not Me.ProgressBarCaricamentoDati_internal Is Nothing Then
				' The count query runs only when a progress bar is attached. Without one,
				' ProgressBarAttiva and ErroreLettura are both False and loading goes straight to
				' the main query.
				ProgressBarAttiva = True
				Me.ProgressBarCaricamentoDati_internal.Visible = True

				DescrizioneSql = "Select count(*) as NumeroRecord"
				DescrizioneSql = DescrizioneSql & " from Aree"
				DescrizioneSql = DescrizioneSql _
				   & " where SIDOrganizzazione = @SIDOrganizzazione"
				' The count uses the same filter as the main query, including the exclusion of
				' GUID_SISTEMA, so Maximum matches the number of rows read later.
				DescrizioneSql = DescrizioneSql & "   and SIDArea <> @SIDSistema"

				cm = New SqlCommand(DescrizioneSql, Connessione)
				' Both GUIDs are passed as strings produced by ToString.
				cm.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
				cm.Parameters.AddWithValue("@SIDSistema", FunzioniRentador.GUID_SISTEMA.ToString)
				Try
					dr = cm.ExecuteReader
				Catch ex As Exception
					ErroreLettura = True
					DescrizioneErroreConnessione = ex.Message
				End Try
				If Not ErroreLettura Then
					With dr
						If .HasRows Then
							.Read()
							' count(*) is read as Int32, and that value becomes the progress bar
							' Maximum.
							RecordCount = .GetInt32(0)
							Me.ProgressBarCaricamentoDati_internal.Maximum = RecordCount
						Else
							Me.ProgressBarCaricamentoDati_internal.Maximum = 0
						End If
						.Close()
					End With
				Else
					' On a failed count query, ErroreLettura stays True, so the main query is
					' skipped. The red node is tagged PlaceHolder so that the next call's cleanup
					' can remove it.
					NodoInAttesa = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
					NodoInAttesa.ForeColor = Color.Red
					NodoInAttesa.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.PlaceHolder)
					NodoInAttesa.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA_VIETATA)
					NodoInAttesa.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA_VIETATA)
				End If
			Else
				ProgressBarAttiva = False
				ErroreLettura = False
			End If

			' The areas are loaded when the count query succeeded or was never run.
			If Not ErroreLettura Then
				If ProgressBarAttiva Then
					Contatore = 0
					Me.ProgressBarCaricamentoDati_internal.Value = Contatore
				End If

				'----------------------------------------------------------------------
				' Carica i dati
				'----------------------------------------------------------------------

				DescrizioneSql = "Select SIDArea, DescrizioneArea"
				DescrizioneSql = DescrizioneSql & " from Aree"
				DescrizioneSql = DescrizioneSql _
				   & " where SIDOrganizzazione = @SIDOrganizzazione"
				DescrizioneSql = DescrizioneSql & "   and SIDArea <> @SIDSistema"
				DescrizioneSql = DescrizioneSql _
				   & " order by DescrizioneArea"

				' A new command is built on the same open connection; the count reader has already
				' been closed.
				cm = New SqlCommand(DescrizioneSql, Connessione)
				cm.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
				cm.Parameters.AddWithValue("@SIDSistema", FunzioniRentador.GUID_SISTEMA.ToString)
				Try
					dr = cm.ExecuteReader
				Catch ex As Exception
					ErroreLettura = True
					DescrizioneErroreConnessione = ex.Message
				End Try
				If Not ErroreLettura Then
					With dr
						If .HasRows Then
							While .Read
								If ProgressBarAttiva Then
									Contatore += 1
									' Value is capped at Maximum, because a ProgressBar rejects
									' values above Maximum. With Maximum 5, a sixth row gives
									' Contatore 6 and Value stays at 5.
									If Contatore <= Me.ProgressBarCaricamentoDati_internal.Maximum Then
										Me.ProgressBarCaricamentoDati_internal.Value = Contatore
									End If
								End If

								SIDArea = .GetGuid(0)
								' The description is trimmed before it is used as node text.
								DescrizioneArea = Trim(.GetString(1))

								'------------------------------------------------
								'	cerca se il nodo esiste tra i figli della sede
								'------------------------------------------------
								NodoCorrente = NodoPadre.FirstNode
								NodoAggiunto = False
								' With no children, the area node is added without any search.
								If NodoPadre.FirstNode Is Nothing Then
									NodoInAttesa = NodoPadre.Nodes.Add(DescrizioneArea)
									NodoInAttesa.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.Area)
									NodoInAttesa.Tag.NomeServer = NomeServer
									NodoInAttesa.Tag.NomeDataBase = NomeDataBase
									NodoInAttesa.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
									NodoInAttesa.Tag.VersioneDataBase = VersioneDataBase
									NodoInAttesa.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
									NodoInAttesa.Tag.SIDArea = SIDArea
									NodoInAttesa.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)
									NodoInAttesa.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)
								Else
									' Every child is scanned and compared on SIDArea as strings,
									' so every child's Tag must expose SIDArea. The scan does not
									' stop at a match: if two children match, the later one
									' becomes NodoInAttesa and both are renamed.
									For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
										If NodoCorrente.Tag.SIDArea.ToString = SIDArea.ToString Then
											NodoAggiunto = True
											NodoInAttesa = NodoCorrente
											NodoInAttesa.Text = DescrizioneArea
										End If
										' Advancing by NextNode keeps NodoCorrente in step with
										' the index range; on the last child it becomes Nothing
										' just as the loop ends.
										NodoCorrente = NodoCorrente.NextNode
									Next
									If Not NodoAggiunto Then
										' A new area node inherits server, database,
										' configuration, version and organisation from the parent
										' Tag, and these are what CaricaSitiPrimoValore reads
										' back.
										NodoInAttesa = NodoPadre.Nodes.Add(DescrizioneArea)
										NodoInAttesa.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.Area)
										NodoInAttesa.Tag.NomeServer = NomeServer
										NodoInAttesa.Tag.NomeDataBase = NomeDataBase
										NodoInAttesa.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
										NodoInAttesa.Tag.VersioneDataBase = VersioneDataBase
										NodoInAttesa.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
										NodoInAttesa.Tag.SIDArea = SIDArea
										NodoInAttesa.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)
										NodoInAttesa.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)
									End If
								End If
								' Only the area whose SIDArea equals NodoEspandi's is selected,
								' loaded in full by CaricaSiti (which is passed NodoEspandi) and
								' expanded. Every other area receives at most one site child.
								If Not NodoEspandi Is Nothing Then
									If SIDArea = CType(NodoEspandi.Tag.SIDarea, Guid) Then
										' The node is reached through its own TreeView, which is
										' set only because the node has already been added to the
										' tree.
										NodoInAttesa.TreeView.SelectedNode = NodoInAttesa
										Me.CaricaSiti(NodoInAttesa, NodoEspandi)
										NodoInAttesa.Expand()
									Else
										Me.CaricaSitiPrimoValore(NodoInAttesa)
									End If
								Else
									Me.CaricaSitiPrimoValore(NodoInAttesa)
								End If
							End While
						End If
						' The reader is closed before the next call can run a command on this
						' connection.
						.Close()
					End With
				Else
					' This mirrors the count-query failure: a red PlaceHolder node with the
					' forbidden-area icon is added, and it is removed on the next load.
					NodoInAttesa = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
					NodoInAttesa.ForeColor = Color.Red
					NodoInAttesa.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.PlaceHolder)
					NodoInAttesa.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA_VIETATA)
					NodoInAttesa.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA_VIETATA)
				End If
			End If
		Else
			' The message box appears only for a failed Open; query failures show only the red
			' node.
			MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErroreConnessione, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
		End If
		Finally
		Connessione.Close()
		If ProgressBarAttiva Then
			' The bar is hidden only if this call showed it.
			Me.ProgressBarCaricamentoDati_internal.Visible = False
		End If
		Me.Albero.EndUpdate()

		RaiseEvent MostraCursoreDefault()

		End Try
	End Sub

	''' <summary>
	''' Adds or renames a child for only the first site of an area node, ordered by DescrizioneSito.
	''' The node's Tag must carry the same context as in CaricaAree plus SIDArea. This method does
	''' not touch the cursor, the progress bar or BeginUpdate, so those stay with the caller.
	''' </summary>
	Private Sub CaricaSitiPrimoValore(ByRef NodoPadre As TreeNode)
		'********************************************************************************************************
		'*							Carica il primo sito dell'area
		'********************************************************************************************************
		Dim NodoInAttesa As New TreeNode

		Dim sp As New SP(Me.ConnectionTimeOut_internal)
		Dim NomeServer As String
		Dim NomeDataBase As String

		Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
		Dim VersioneDataBase As Version

		Dim Contatore As Integer
		Dim NodoAggiunto As Boolean
		Dim NodoCorrente As TreeNode

		Dim ErroreConnessione As Boolean = False
		Dim DescrizioneErroreConnessione As String

		Dim ComandoSql As String
		Dim cm As SqlCommand

		Dim dr As SqlDataReader = Nothing
		Dim ErroreLettura As Boolean = False

		Dim SIDSito As Guid
		Dim DescrizioneSito As String

		NomeServer = CType(NodoPadre.Tag.NomeServer, String)
		NomeDataBase = CType(NodoPadre.Tag.NomeDataBase, String)

		ConfigurazioneLanleRix = CType(NodoPadre.Tag.ConfigurazioneLanleRix, ConfigurazioneLanleRix)
		VersioneDataBase = CType(NodoPadre.Tag.VersioneDataBase, Version)

		'Elimino eventuali nodi di accesso negato
		For Contatore = NodoPadre.Nodes.Count - 1 To 0 Step -1
			' The loop runs backwards so that removing a node does not shift the indexes still to
			' be visited. With three children, it checks 2, then 1, then 0. Unlike the cleanup in
			' CaricaAree, the first child is checked here too.
			If NodoPadre.Nodes(Contatore).Tag.TipoNodo = TipoNodoAlberoStruttura.PlaceHolder Then
				NodoPadre.Nodes(Contatore).Remove()
			End If
		Next

		'------------------------------------------------------------------------------------
		'	Costruisce la stringa di connessione
		'------------------------------------------------------------------------------------
		Dim Connessione As New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))
		'------------------------------------------------------------------------------------
		'	apre la connessione
		'------------------------------------------------------------------------------------
		Try
			' As in CaricaAree, a failed Open is recorded and reported after the query block.
			Connessione.Open()
		Catch ex As Exception
			ErroreConnessione = True
			DescrizioneErroreConnessione = ex.Message
		End Try

		'------------------------------------------------------------------------------------
		'	Carica i dati
		'------------------------------------------------------------------------------------
		Try
		If Not ErroreConnessione Then

			ComandoSql = "Select SIDSito, DescrizioneSito"
			ComandoSql = ComandoSql & " from Siti"
			ComandoSql = ComandoSql _
			   & " where SIDOrganizzazione = @SIDOrganizzazione"
			ComandoSql = ComandoSql _
			   & "   and SIDArea = @SIDArea"
			ComandoSql = ComandoSql _
			   & " order by DescrizioneSito"

			cm = New SqlCommand(ComandoSql, Connessione)
			cm.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
			' The site query is filtered by both the organisation and this node's SIDArea.
			cm.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
			Try
				dr = cm.ExecuteReader
			Catch ex As Exception
				' The exception message is not stored here; the failure shows only as the red node
				' below.
				ErroreLettura = True
			End Try
			If Not ErroreLettura Then
				With dr
					If .HasRows Then
						' Only the first row is read; any other sites are left unread until
						' CaricaSiti loads them.
						.Read()
						SIDSito = .GetGuid(0)
						DescrizioneSito = Trim(.GetString(1))

						NodoCorrente = NodoPadre.FirstNode
						NodoAggiunto = False
						' With no children, the site node is added directly; otherwise existing
						' children are searched by SIDsito.
						If NodoPadre.FirstNode Is Nothing Then
							NodoInAttesa = NodoPadre.Nodes.Add(DescrizioneSito)
							NodoInAttesa.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.Sito)
							NodoInAttesa.Tag.NomeServer = NomeServer
							NodoInAttesa.Tag.NomeDataBase = NomeDataBase
							NodoInAttesa.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
							NodoInAttesa.Tag.VersioneDataBase = VersioneDataBase
							NodoInAttesa.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
							NodoInAttesa.Tag.SIDArea = NodoPadre.Tag.SIDArea
							NodoInAttesa.Tag.SIDSito = SIDSito
							NodoInAttesa.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO)
							NodoInAttesa.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO)
						Else
							' Contatore is reused, and each child's Tag must expose SIDsito. As in
							' CaricaAree, the scan does not stop at a match and renames every
							' match.
							For Contatore = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
								If NodoCorrente.Tag.SIDsito.ToString = SIDSito.ToString Then
									NodoAggiunto = True
									NodoInAttesa = NodoCorrente
									NodoInAttesa.Text = DescrizioneSito
								End If
								NodoCorrente = NodoCorrente.NextNode
							Next
							If Not NodoAggiunto Then
								' The new site node carries the area's SIDArea plus its own
								' SIDSito, on top of the inherited context.
								NodoInAttesa = NodoPadre.Nodes.Add(DescrizioneSito)
								NodoInAttesa.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.Sito)
								NodoInAttesa.Tag.NomeServer = NomeServer
								NodoInAttesa.Tag.NomeDataBase = NomeDataBase
								NodoInAttesa.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
								NodoInAttesa.Tag.VersioneDataBase = VersioneDataBase
								NodoInAttesa.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
								NodoInAttesa.Tag.SIDArea = NodoPadre.Tag.SIDArea
								NodoInAttesa.Tag.SIDSito = SIDSito
								NodoInAttesa.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO)
								NodoInAttesa.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO)
							End If
						End If
					End If
					.Close()
				End With
			Else
				' The forbidden-site icon distinguishes this placeholder from the area-level one.
				NodoInAttesa = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
				NodoInAttesa.ForeColor = Color.Red
				NodoInAttesa.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.PlaceHolder)
				NodoInAttesa.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO_VIETATO)
				NodoInAttesa.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO_VIETATO)
			End If
		Else
			MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErroreConnessione, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
		End If
		Finally
		' Closing happens in Finally, so the connection is released on every path out of the query
		' block.
		Connessione.Close()
		End Try
	End Sub

#End Region


End Class
