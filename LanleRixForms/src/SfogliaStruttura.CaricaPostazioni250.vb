' Fills a tree node that stands for a room with one child node per workstation (postazione) read
' from the Postazioni table. It matches rows on the parent's organization, area, site, building,
' floor and room SIDs, taken from the parent node's Tag. Repeated calls update existing children
' in place, matched by SIDPostazione, and add only the ones that are missing. Placeholder nodes
' (type NULLA) left by an earlier call are removed first. A failed query adds a red access-denied
' placeholder instead. In hardware search mode, each workstation node also triggers a hardware
' load, either full or first-value only.
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient

Partial Public Class SfogliaStruttura
	Inherits UserControl

#Region "GESTIONE TREEVIEW STRUTTURA"

#Region "PROPRIETA'"

#End Region


#End Region

	Private Sub CaricaPostazioni250(ByRef NodoPadre As TreeNode, ByRef NodoEspandi As TreeNode)
		Dim Cur1 As Long
		Dim Cur2 As Long
		Dim NumMaxCur1 As Long
		Dim NodoCur As New TreeNode
		Dim NodoCur1 As TreeNode
		Dim Trovato As Boolean
		Dim Connessione As SqlConnection
		Dim Comando As SqlCommand
		Dim Lettore As SqlDataReader
		Dim ErroreConnessione As Boolean
		Dim Errore As Boolean
		Dim MessaggioErrore As String
		Dim StringaSQL As String
		Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
		Dim NumeroRecord As Long
		Dim SIDPostazione As Guid
		Dim DescPostazione As String
		Dim MostraStato As Boolean

		' Tag is late-bound, so these members are resolved at run time. BeginUpdate suspends
		' redrawing until the EndUpdate at the end of the method or in the Catch below.
		NodoPadre.Tag.NodoAperto = True
		Albero.BeginUpdate()

		ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

		' Removes NULLA placeholders, such as an access-denied node from an earlier failed load.
		' NodoCur1 moves to the next sibling before the current node is removed, so no sibling is
		' skipped. For example, with children [A(NULLA), B, C] the loop runs three times and
		' removes only A.
		If (NodoPadre.FirstNode IsNot Nothing) Then
			NodoCur1 = NodoPadre.FirstNode
			NumMaxCur1 = NodoPadre.LastNode.Index
			For Cur1 = NodoPadre.FirstNode.Index To NumMaxCur1
				NodoCur = NodoCur1
				If Cur1 <> NumMaxCur1 Then
					NodoCur1 = NodoCur1.NextNode
				End If
				If NodoCur.Tag.TipoNodo = TipoNodoAlberoStruttura.NULLA Then
					Call NodoCur.Remove()
				End If
			Next Cur1
		End If

		' The connection string is built from the control's server and database names. A failure
		' to open is only recorded here and reported by the MsgBox at the end.
		Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
		Try
			Connessione.Open()
		Catch ex As Exception
			ErroreConnessione = True
			MessaggioErrore = ex.Message
		End Try
		If ErroreConnessione = False Then
			' A row count is needed only to size the progress bar. Without a bar, both the count
			' query and the bar updates are skipped.
			If (ProgressBarCaricamentoDati IsNot Nothing) Then
				MostraStato = True
				ProgressBarCaricamentoDati.Visible = True

				' Calcolo il numero dei record
				StringaSQL = "Select Count(*) as NumeroRecord"
				StringaSQL = StringaSQL + " from Postazioni"
				StringaSQL = StringaSQL + " where SIDOrganizzazione = @SIDOrganizzazione"
				StringaSQL = StringaSQL + "   and SIDArea = @SIDArea"
				StringaSQL = StringaSQL + "   and SIDSito = @SIDSito"
				StringaSQL = StringaSQL + "   and SIDBuilding = @SIDBuilding"
				StringaSQL = StringaSQL + "   and SIDPiano = @SIDPiano"
				StringaSQL = StringaSQL + "   and SIDRoom = @SIDRoom"
				Comando = New SqlCommand(StringaSQL, Connessione)
				Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
				Comando.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
				Comando.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
				Comando.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
				Comando.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
				Comando.Parameters.AddWithValue("@SIDRoom", NodoPadre.Tag.SIDRoom.ToString)
				Try
					Lettore = Comando.ExecuteReader()
				Catch ex As Exception
					Errore = True
					MessaggioErrore = ex.Message
				End Try
				If Errore = False Then
					With Lettore
						If .HasRows Then
							Call .Read()
							' COUNT(*) comes back as an int, so GetInt32 is used. For example, 5
							' matching rows set Maximum to 5.
							NumeroRecord = .GetInt32(0)
							ProgressBarCaricamentoDati.Maximum = NumeroRecord
						Else
							ProgressBarCaricamentoDati.Maximum = 0
						End If
						Call .Close()
					End With
				Else
					' If the count query fails, Errore stays True, so the listing query is skipped
					' as well. The red NULLA node shown here is cleared by the removal loop on the
					' next call.
					NodoCur = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
					NodoCur.ForeColor = Color.Red
					NodoCur.Tag = New TipoNodo(TipoNodoAlberoStruttura.NULLA)
					NodoCur.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
					NodoCur.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
				End If
			Else
				' Errore is reset so the listing query below still runs when there is no progress
				' bar.
				MostraStato = False
				Errore = False
			End If
			If Errore = False Then
				If MostraStato = True Then
					Cur1 = 0
					ProgressBarCaricamentoDati.Value = Cur1
				End If
				StringaSQL = "Select SIDPostazione, DescrizionePostazione"
				StringaSQL = StringaSQL + " from Postazioni"
				StringaSQL = StringaSQL + " where SIDOrganizzazione = @SIDOrganizzazione"
				StringaSQL = StringaSQL + "   and SIDArea = @SIDArea"
				StringaSQL = StringaSQL + "   and SIDSito = @SIDSito"
				StringaSQL = StringaSQL + "   and SIDBuilding = @SIDBuilding"
				StringaSQL = StringaSQL + "   and SIDPiano = @SIDPiano"
				StringaSQL = StringaSQL + "   and SIDRoom = @SIDRoom"
				' Ordering by description makes the new nodes appear alphabetically, since each
				' one is appended at the end of the parent's children.
				StringaSQL = StringaSQL + " order by DescrizionePostazione"
				Comando = New SqlCommand(StringaSQL, Connessione)
				Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
				Comando.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
				Comando.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
				Comando.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
				Comando.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
				Comando.Parameters.AddWithValue("@SIDRoom", NodoPadre.Tag.SIDRoom.ToString)
				Try
					Lettore = Comando.ExecuteReader()
				Catch ex As Exception
					Errore = True
					MessaggioErrore = ex.Message
				End Try
				If Errore = False Then
					With Lettore
						Try
						If .HasRows Then
							Do While .Read()
								If MostraStato = True Then
									Cur1 = Cur1 + 1
									' The guard keeps Value within Maximum if more rows arrive
									' than were counted. For example, with Maximum 5 a sixth row
									' leaves Value at 5.
									If Cur1 <= ProgressBarCaricamentoDati.Maximum Then
										ProgressBarCaricamentoDati.Value = Cur1
									End If
								End If
								SIDPostazione = .GetGuid(0)
								' The description is trimmed before it is used as the node text
								' and for the text refresh below.
								DescPostazione = .GetString(1).Trim

								NodoCur1 = NodoPadre.FirstNode
								Trovato = False
								' When the parent has no children, no match is possible, so the
								' node is created directly.
								If NodoPadre.FirstNode Is Nothing Then
									NodoCur = NodoPadre.Nodes.Add(DescPostazione)
									NodoCur.Tag = New TipoNodo(TipoNodoAlberoStruttura.POSTAZIONE)
									NodoCur.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
									NodoCur.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
									NodoCur.Tag.SIDArea = NodoPadre.Tag.SIDArea
									NodoCur.Tag.SIDSito = NodoPadre.Tag.SIDSito
									NodoCur.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
									NodoCur.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
									NodoCur.Tag.SIDRoom = NodoPadre.Tag.SIDroom
									NodoCur.Tag.SIDPostazione = SIDPostazione
									NodoCur.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
									NodoCur.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
								Else
									' Walks every existing child once, comparing SIDPostazione. A
									' match only refreshes the node text. When nothing matches, a
									' new POSTAZIONE node is appended. It copies the parent's
									' location SIDs so that deeper loads can query by them.
									For Cur2 = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
										If CType(NodoCur1.Tag.SIDPostazione, Guid) = SIDPostazione Then
											Trovato = True
											NodoCur = NodoCur1
											NodoCur.Text = DescPostazione
										End If
										NodoCur1 = NodoCur1.NextNode
									Next Cur2
									If Trovato = False Then
										NodoCur = NodoPadre.Nodes.Add(DescPostazione)
										NodoCur.Tag = New TipoNodo(TipoNodoAlberoStruttura.POSTAZIONE)
										NodoCur.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
										NodoCur.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
										NodoCur.Tag.SIDArea = NodoPadre.Tag.SIDArea
										NodoCur.Tag.SIDSito = NodoPadre.Tag.SIDSito
										NodoCur.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
										NodoCur.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
										NodoCur.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
										NodoCur.Tag.SIDPostazione = SIDPostazione
										NodoCur.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
										NodoCur.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
									End If
								End If
								' The node whose SID equals NodoEspandi's becomes the selected
								' node. In hardware search mode, its full hardware is loaded, and
								' the node is expanded and scrolled into view. Every other
								' workstation gets only CaricaHardwarePrimoValore.
								If NodoEspandi IsNot Nothing Then
									If SIDPostazione = CType(NodoEspandi.Tag.SIDPostazione, Guid) Then
										NodoCur.TreeView.SelectedNode = NodoCur
										If TipoRicercaCorrente_internal = TipoRicerca.CERCA_HARDWARE Then
											Call CaricaHardware(NodoCur, NodoEspandi)
											Call NodoCur.Expand()
											Call NodoCur.EnsureVisible()
										End If
									ElseIf TipoRicercaCorrente_internal = TipoRicerca.CERCA_HARDWARE Then ' Qui non avrebbe cancellato i device se il nodoEspandi non è mai stato passato
										Call CaricaHardwarePrimoValore(NodoCur)
									End If
								ElseIf TipoRicercaCorrente_internal = TipoRicerca.CERCA_HARDWARE Then
									Call CaricaHardwarePrimoValore(NodoCur)
								End If
							Loop
						End If
						Catch
							Call .Close()
							Call Connessione.Close()
							Albero.EndUpdate()
							Throw
						End Try
						Call .Close()
					End With
				Else
					NodoCur = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
					NodoCur.ForeColor = Color.Red
					NodoCur.Tag = New TipoNodo(TipoNodoAlberoStruttura.NULLA)
					NodoCur.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
					NodoCur.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
				End If
			End If
			' The connection is closed here, on every path that opened it without an exception.
			Call Connessione.Close()
		Else
			' Only a connection failure reaches the user as a dialog. Query failures show up only
			' as access-denied nodes in the tree.
			Call MsgBox(My.Resources.Errore_durante_la_connessione_al_database & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
		End If
		' The bar is hidden only when it was shown, and EndUpdate then lets the tree redraw the
		' new nodes.
		If MostraStato = True Then
			ProgressBarCaricamentoDati.Visible = False
		End If
		Albero.EndUpdate()
	End Sub


End Class
