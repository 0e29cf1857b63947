' Fills a tree of service groups and their enterprise services for one organisation, reading each
' level from SQL Server. The full loader clears the parent's Simbolo nodes, optionally sizes a
' progress bar with a count query, and then reads every group row. For each group it either reuses
' the child node with the same SIDGruppoDiServizi or appends a new one. It then loads either every
' service under that group or only the first one. Each node's Tag carries ConfigurazioneLanleRix,
' SIDOrganizzazione and the group or service SID, which the next level reads from its parent.
' Every method opens and closes its own connection.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl

#Region "Properties (Servizio Enterprise)"

#End Region

#Region "Methods (Servizio Enterprise)"

    ''' <summary>
    ''' Shows at most one group under NodoPadre, the first by description, by matching an existing
    ''' child or adding one. Its SIDOrganizzazione comes from NodoPadre.Tag. On a query failure it
    ''' adds a red Simbolo node instead, and on a connection failure it shows a message box and
    ''' leaves the tree unchanged.
    ''' </summary>
    Private Sub CaricaGruppiDiServiziEnterprisePrimoValore(ByRef NodoPadre As TreeNode)

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader
        Dim ErroreInConnessione As Boolean
        Dim MessaggioSistema As String
        Dim SQLQuery As String

        Dim SIDGruppoDiServizi As Guid
        Dim DescrizioneGruppoDiServizi As String

        Dim NodoNuovo As New TreeNode

        Dim ConfigLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        ' Members on Tag are resolved at run time. A Tag object lacking ConfigurazioneLanleRix or
        ' SIDOrganizzazione throws MissingMemberException here.
        ConfigLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

        ' An exception from Open is not rethrown: it sets ErroreInConnessione and keeps its text
        ' for the message box at the end of the method.
        Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreInConnessione = True
            MessaggioSistema = ex.Message
        End Try

        ' The Finally below closes the connection on every path after a successful Open, including
        ' exceptions raised while the tree nodes are built.
        If ErroreInConnessione = False Then
            Try

            ' The ORDER BY decides which group counts as the first: with descriptions such as
            ' "Beta" and "Alfa", the single row read below is "Alfa".
            SQLQuery = "Select SIDGruppoDiServizi, DescrizioneGruppoDiServizi"
            SQLQuery = SQLQuery + " from SEGruppiDiServizi"
            SQLQuery = SQLQuery + " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLQuery = SQLQuery + " order by DescrizioneGruppoDiServizi"

            Comando = New SqlCommand(SQLQuery, Connessione)
            ' The organisation Guid is sent as its text form, and the server converts it when
            ' comparing it with SIDOrganizzazione.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            Try
                ' A failure here sends control to the access-denied branch, and MessaggioSistema
                ' stays unset because no message box is shown on this path.
                Lettore = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreInConnessione = True
            End Try

            If ErroreInConnessione = False Then

                Dim VociGruppi As SqlDataReader = Lettore
                Dim VoceGruppo As TreeNode
                Dim VoceGruppoPresente As Boolean
                Dim PuntFirstNodoOrg As TreeNode
                Dim K As Integer

                ' Only one row is read. An empty result adds no node and no placeholder.
                If VociGruppi.HasRows Then

                    VociGruppi.Read()
                    SIDGruppoDiServizi = VociGruppi.GetGuid(0)
                    DescrizioneGruppoDiServizi = VociGruppi.GetString(1).Trim

                    PuntFirstNodoOrg = NodoPadre.FirstNode

                    VoceGruppoPresente = False

                    If NodoPadre.FirstNode Is Nothing Then

                        ' The organisation and configuration are copied into the new Tag because
                        ' CaricaServiziEnterprisePrimoValore and CaricaServiziEnterprise read them
                        ' from this node rather than from the parent.
                        VoceGruppo = NodoPadre.Nodes.Add(DescrizioneGruppoDiServizi)
                        VoceGruppo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoDiServiziDiServizi)
                        VoceGruppo.Tag.ConfigurazioneLanleRix = ConfigLanleRix
                        VoceGruppo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                        VoceGruppo.Tag.SIDGruppoDiServizi = SIDGruppoDiServizi
                        VoceGruppo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI)
                        VoceGruppo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI)
                    Else
                        ' The loop counts children from FirstNode to LastNode but walks them
                        ' through NextNode, so it visits each existing child exactly once.
                        For K = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                            ' The scan does not stop at a match, so every child with this SID gets
                            ' the new description, and VoceGruppo ends up pointing at the last of
                            ' them.
                            If CType(PuntFirstNodoOrg.Tag.SIDGruppoDiServizi, Guid) = SIDGruppoDiServizi Then
                                VoceGruppoPresente = True
                                VoceGruppo = PuntFirstNodoOrg
                                VoceGruppo.Text = DescrizioneGruppoDiServizi
                            End If
                            PuntFirstNodoOrg = PuntFirstNodoOrg.NextNode
                        Next
                        ' An unmatched group is appended at the end of the children, not in
                        ' description order.
                        If VoceGruppoPresente = False Then
                            VoceGruppo = NodoPadre.Nodes.Add(DescrizioneGruppoDiServizi)
                            VoceGruppo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoDiServiziDiServizi)
                            VoceGruppo.Tag.ConfigurazioneLanleRix = ConfigLanleRix
                            VoceGruppo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            VoceGruppo.Tag.SIDGruppoDiServizi = SIDGruppoDiServizi
                            VoceGruppo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI)
                            VoceGruppo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI)
                        End If
                    End If

                End If
                VociGruppi = Nothing

            Else
                ' The access-denied entry is tagged Simbolo, so the next call to
                ' CaricaGruppiDiServiziEnterprise removes it before reloading.
                NodoNuovo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoNuovo.ForeColor = Color.Red
                NodoNuovo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Simbolo)
                NodoNuovo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI_VIETATO)
                NodoNuovo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI_VIETATO)
            End If

            Finally
            Connessione.Close()
            End Try

        Else

            ' The message joins two resource strings with the exception text captured when Open
            ' failed.
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database + ". " + My.Resources.Il_sistema_ha_risposto_con_il_messaggio + ": " + MessaggioSistema, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If
    End Sub

	''' <summary>
	''' Loads every service group of the organisation in NodoPadre.Tag under NodoPadre. For each
	''' group it either loads all of that group's services, when the group matches NodoEspandi, or
	''' only its first service. Redrawing is suspended throughout, and an optional progress bar
	''' tracks the rows read.
	''' </summary>
	Private Sub CaricaGruppiDiServiziEnterprise(ByRef NodoPadre As TreeNode, ByRef NodoEspandi As TreeNode)
		Dim NodoNuovo As New TreeNode
		Dim i, M, K As Long
		Dim ptrAlbero As TreeNode

		' Marks the parent as already expanded through its late-bound Tag before any database
		' work, so the flag is set even if the connection then fails.
		NodoPadre.Tag.NodoAperto = True

		' Paired with EndUpdate in the outer Finally, which restores redrawing whichever branch is
		' taken.
		Albero.BeginUpdate()

		Dim ConfigLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
		ConfigLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

		' Simbolo children, such as earlier access-denied entries, are removed before the reload.
		' The group scan below then compares SIDs without meeting them.
		If NodoPadre.FirstNode IsNot Nothing Then
			' The next sibling is saved before the current node is removed, because a removed node
			' no longer links to its old siblings. The loop still runs once per original child
			' even as indices shift.
			ptrAlbero = NodoPadre.FirstNode
			M = NodoPadre.LastNode.Index
			For i = NodoPadre.FirstNode.Index To M
				NodoNuovo = ptrAlbero
				' On the last child there is no next sibling to fetch, so the pointer is left as
				' it is.
				If i <> M Then
					ptrAlbero = ptrAlbero.NextNode
				End If
				If NodoNuovo.Tag.TipoNodo = TipoNodoAlberoStruttura.Simbolo Then
					NodoNuovo.Remove()
				End If
			Next
		End If

		Dim Connessione As SqlClient.SqlConnection
		Dim ErroreInConnessione As Boolean
		Dim MessaggioSistema As String
		Dim SQLQuery As String
		Dim CaricaBarra As Boolean

		' The outer Try makes sure the connection is closed, the bar hidden and EndUpdate called,
		' including on the message-box path.
		Try
		Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
		Try
			Connessione.Open()
		Catch ex As Exception
			ErroreInConnessione = True
			MessaggioSistema = ex.Message
		End Try

		If ErroreInConnessione = False Then

			' The progress bar is optional. Without it no count query runs and CaricaBarra stays
			' False for the rest of the method.
			If ProgressBarCaricamentoDati IsNot Nothing Then

				CaricaBarra = True

				ProgressBarCaricamentoDati.Visible = True

				' The count uses the same filter as the main query, so the bar's Maximum matches
				' the number of group rows read later.
				SQLQuery = "Select count(*) as NumeroRecord"
				SQLQuery = SQLQuery + " from SEGruppiDiServizi"
				SQLQuery = SQLQuery + " where SIDOrganizzazione = @SIDOrganizzazione"

				Dim Comando As SqlClient.SqlCommand
				Dim Lettore As SqlClient.SqlDataReader

				Comando = New SqlClient.SqlCommand(SQLQuery, Connessione)
				Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
				Try
					Lettore = Comando.ExecuteReader()
				Catch ex As Exception
					ErroreInConnessione = True
					MessaggioSistema = ex.Message
				End Try

				If ErroreInConnessione = False Then

					Dim RecordCount As SqlDataReader = Lettore
					Dim N As Long

					If RecordCount.HasRows Then

						RecordCount.Read()

						N = RecordCount.GetInt32(0)

						' For example, with N = 3 the bar later steps through 1, 2 and 3. An empty
						' result leaves Maximum at 0.
						ProgressBarCaricamentoDati.Maximum = N

					Else

						ProgressBarCaricamentoDati.Maximum = 0

					End If

					RecordCount.Close()
					RecordCount = Nothing

				Else
					' ErroreInConnessione stays True after this, so the main group query below is
					' skipped and only the red placeholder is added.
					NodoNuovo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
					NodoNuovo.ForeColor = Color.Red
					NodoNuovo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Simbolo)
					NodoNuovo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI_VIETATO)
					NodoNuovo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI_VIETATO)
				End If

			Else
				CaricaBarra = False
				' Without a bar there was no count query, so the flag is set to False and the main
				' query is allowed to run.
				ErroreInConnessione = False
			End If

			If ErroreInConnessione = False Then

				Dim SIDGruppoDiServizi As Guid
				Dim DescrizioneGruppoDiServizi As String

				If CaricaBarra = True Then
					' The counter i is reused after the child-removal loop and starts from 0, so
					' the bar restarts from empty.
					i = 0
					ProgressBarCaricamentoDati.Value = i
				End If

				SQLQuery = "Select SIDGruppoDiServizi, DescrizioneGruppoDiServizi"
				SQLQuery = SQLQuery + " from SEGruppiDiServizi"
				SQLQuery = SQLQuery + " where SIDOrganizzazione = @SIDOrganizzazione"
				SQLQuery = SQLQuery + " order by DescrizioneGruppoDiServizi"

				Dim Comando As SqlCommand
				Dim Lettore As SqlDataReader

				Comando = New SqlCommand(SQLQuery, Connessione)
				Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
				Try
					Lettore = Comando.ExecuteReader()
				Catch ex As Exception
					ErroreInConnessione = True
					MessaggioSistema = ex.Message
				End Try

				If ErroreInConnessione = False Then

					Dim VociGruppi As SqlDataReader = Lettore
					Dim VoceGruppo As TreeNode
					Dim VoceGruppoPresente As Boolean
					Dim PuntFirstNodoOrg As TreeNode

					If VociGruppi.HasRows Then

						' Each row is matched or added in the same way as in
						' CaricaGruppiDiServiziEnterprisePrimoValore. Unlike that method, this one
						' reads every row and then loads each group's services.
						Do While VociGruppi.Read()
							If CaricaBarra Then
								i = i + 1
								' The bar's Value is only set while i is within Maximum, so rows
								' added after the count stop the bar at full. For example, with
								' Maximum = 3 and 4 rows, the bar stays at 3.
								If i <= ProgressBarCaricamentoDati.Maximum Then
									ProgressBarCaricamentoDati.Value = i
								End If
							End If

							SIDGruppoDiServizi = VociGruppi.GetGuid(0)
							DescrizioneGruppoDiServizi = VociGruppi.GetString(1).Trim

							PuntFirstNodoOrg = NodoPadre.FirstNode

							VoceGruppoPresente = False

							If NodoPadre.FirstNode Is Nothing Then
								VoceGruppo = NodoPadre.Nodes.Add(DescrizioneGruppoDiServizi)
								VoceGruppo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoDiServiziDiServizi)
								VoceGruppo.Tag.ConfigurazioneLanleRix = ConfigLanleRix
								VoceGruppo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
								VoceGruppo.Tag.SIDGruppoDiServizi = SIDGruppoDiServizi
								VoceGruppo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI)
								VoceGruppo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI)
							Else
								For K = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
									If CType(PuntFirstNodoOrg.Tag.SIDGruppoDiServizi, Guid) = SIDGruppoDiServizi Then
										VoceGruppoPresente = True
										VoceGruppo = PuntFirstNodoOrg
										VoceGruppo.Text = DescrizioneGruppoDiServizi
									End If
									PuntFirstNodoOrg = PuntFirstNodoOrg.NextNode
								Next
								If Not VoceGruppoPresente Then
									VoceGruppo = NodoPadre.Nodes.Add(DescrizioneGruppoDiServizi)
									VoceGruppo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoDiServiziDiServizi)
									VoceGruppo.Tag.ConfigurazioneLanleRix = ConfigLanleRix
									VoceGruppo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
									VoceGruppo.Tag.SIDGruppoDiServizi = SIDGruppoDiServizi
									VoceGruppo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI)
									VoceGruppo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI)
								End If
							End If

							' NodoEspandi names the group to open. Its SID is read late-bound from
							' its Tag and compared with each row's group.
							If NodoEspandi IsNot Nothing Then
								If SIDGruppoDiServizi = CType(NodoEspandi.Tag.SIDGruppoDiServizi, Guid) Then
									' The matching group is selected through its TreeView, loaded
									' in full with NodoEspandi passed on, and then expanded.
									VoceGruppo.TreeView.SelectedNode = VoceGruppo
									CaricaServiziEnterprise(VoceGruppo, NodoEspandi)
									VoceGruppo.Expand()
								Else
									' Each other group gets only its first service, so it shows an
									' expand glyph without loading its whole list. A separate
									' connection is opened for it while this reader is still open.
									CaricaServiziEnterprisePrimoValore(VoceGruppo)
								End If
							Else
								CaricaServiziEnterprisePrimoValore(VoceGruppo)
							End If

						Loop
					End If

					' The reader is closed before the Finally closes the connection.
					VociGruppi.Close()
					VociGruppi = Nothing

				Else
					NodoNuovo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
					NodoNuovo.ForeColor = Color.Red
					NodoNuovo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Simbolo)
					NodoNuovo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI_VIETATO)
					NodoNuovo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI_VIETATO)
				End If

			End If

		Else

			MsgBox(My.Resources.Errore_durante_la_connessione_al_database + ". " + My.Resources.Il_sistema_ha_risposto_con_il_messaggio + ": " + MessaggioSistema, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

		End If
		Finally
		' The Nothing check covers the case where creating the connection itself threw.
		If Not Connessione Is Nothing Then Connessione.Close()

		If CaricaBarra Then
			' The bar is hidden only if this method made it visible.
			ProgressBarCaricamentoDati.Visible = False
		End If

		Albero.EndUpdate()
		End Try

	End Sub

	''' <summary>
	''' Shows at most one enterprise service, the first by description, under a group node, matching
	''' an existing child or adding one. It reads the organisation and group SIDs from that node's
	''' Tag, as set by the group loaders.
	''' </summary>
	Private Sub CaricaServiziEnterprisePrimoValore(ByRef NodoPadre As TreeNode)
		Dim Connessione As SqlClient.SqlConnection
		Dim Comando As SqlCommand
		Dim Lettore As SqlDataReader
		Dim ErroreInConnessione As Boolean
		Dim MessaggioSistema As String
		Dim SQLQuery As String

		Dim SIDOrganizzazione As Guid
		Dim SIDGruppoDiServizi As Guid
		Dim SIDServizioEnterprise As Guid
		Dim DescrizioneServizioEnterprise As String

		Dim NodoNuovo As New TreeNode

		' Both SIDs are converted to Guid here, so a Tag holding another type fails before any
		' connection is opened.
		SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
		SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi

		Dim ConfigLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
		ConfigLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

		Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
		Try
			Connessione.Open()
		Catch ex As Exception
			ErroreInConnessione = True
			MessaggioSistema = ex.Message
		End Try

		If ErroreInConnessione = False Then
			Try

			' The services are filtered by both organisation and group and ordered by description,
			' so the single row read below is the alphabetically first service.
			SQLQuery = "Select SIDServizioEnterprise, DescrizioneServizioEnterprise"
			SQLQuery = SQLQuery + " from SEGruppiDiServiziServiziEnterprise"
			SQLQuery = SQLQuery + " where SIDOrganizzazione = @SIDOrganizzazione"
			SQLQuery = SQLQuery + "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
			SQLQuery = SQLQuery + " order by DescrizioneServizioEnterprise"

			Comando = New SqlCommand(SQLQuery, Connessione)
			' Both Guids are sent in their text form, as in the group queries.
			Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
			Comando.Parameters.AddWithValue("@SIDGruppoDiServizi", SIDGruppoDiServizi.ToString)
			Try
				Lettore = Comando.ExecuteReader()
			Catch ex As Exception
				ErroreInConnessione = True
			End Try

			If ErroreInConnessione = False Then

				Dim VociServizi As SqlDataReader = Lettore
				Dim VoceServizioEnterprise As TreeNode
				Dim VoceServizioEnterprisePresente As Boolean
				Dim PuntFirstNodoOrg As TreeNode
				Dim K As Integer

				' Only one row is read. An empty result leaves the group with no children and no
				' placeholder.
				If VociServizi.HasRows Then

					VociServizi.Read()
					SIDServizioEnterprise = VociServizi.GetGuid(0)
					DescrizioneServizioEnterprise = VociServizi.GetString(1).Trim

					PuntFirstNodoOrg = NodoPadre.FirstNode

					VoceServizioEnterprisePresente = False

					' The match-or-add logic mirrors the group version, but compares
					' Tag.SIDServizioEnterprise and copies all three SIDs into a new node.
					If NodoPadre.FirstNode Is Nothing Then

						VoceServizioEnterprise = NodoPadre.Nodes.Add(DescrizioneServizioEnterprise)
						VoceServizioEnterprise.Tag = New TipoNodo(TipoNodoAlberoStruttura.ServizioEnterprise)
						VoceServizioEnterprise.Tag.ConfigurazioneLanleRix = ConfigLanleRix
						VoceServizioEnterprise.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
						VoceServizioEnterprise.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
						VoceServizioEnterprise.Tag.SIDServizioEnterprise = SIDServizioEnterprise
						' The icon index comes from Icone_internal per organisation and service
						' rather than from a fixed image key. It is requested separately for the
						' normal and selected images.
						VoceServizioEnterprise.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDServizioEnterprise(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDServizioEnterprise)
						VoceServizioEnterprise.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDServizioEnterprise(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDServizioEnterprise)
					Else
						For K = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
							If CType(PuntFirstNodoOrg.Tag.SIDServizioEnterprise, Guid) = SIDServizioEnterprise Then
								VoceServizioEnterprisePresente = True
								VoceServizioEnterprise = PuntFirstNodoOrg
								VoceServizioEnterprise.Text = DescrizioneServizioEnterprise
							End If
							PuntFirstNodoOrg = PuntFirstNodoOrg.NextNode
						Next
						If VoceServizioEnterprisePresente = False Then
							VoceServizioEnterprise = NodoPadre.Nodes.Add(DescrizioneServizioEnterprise)
							VoceServizioEnterprise.Tag = New TipoNodo(TipoNodoAlberoStruttura.ServizioEnterprise)
							VoceServizioEnterprise.Tag.ConfigurazioneLanleRix = ConfigLanleRix
							VoceServizioEnterprise.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
							VoceServizioEnterprise.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
							VoceServizioEnterprise.Tag.SIDServizioEnterprise = SIDServizioEnterprise
							VoceServizioEnterprise.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDServizioEnterprise(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDServizioEnterprise)
							VoceServizioEnterprise.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDServizioEnterprise(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDServizioEnterprise)
						End If
					End If

				End If
				VociServizi = Nothing

			Else
				' The red access-denied entry is tagged Simbolo, which is how
				' CaricaGruppiDiServiziEnterprise finds and removes such entries.
				NodoNuovo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
				NodoNuovo.ForeColor = Color.Red
				NodoNuovo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Simbolo)
				NodoNuovo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)
				NodoNuovo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)
			End If

			Finally
			Connessione.Close()
			End Try

		Else

			' This runs only when Open failed. Query failures show the red node instead of a
			' message.
			MsgBox(My.Resources.Errore_durante_la_connessione_al_database + ". " + My.Resources.Il_sistema_ha_risposto_con_il_messaggio + ": " + MessaggioSistema, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

		End If
	End Sub

#End Region

End Class
