' Adds to a tree node the first third-level operating-plan type found in the database for the
' organization and the first two type levels recorded in that node's Tag. The parent's Tag
' supplies server, database, configuration, version and key GUIDs; each new node copies them into
' its own TipoNodo and adds SIDTipoPianoOperativo3, so the loaders called below read their context
' the same way. A matching existing child is only renamed; otherwise a new node is built with
' Versioni and Bozze group children, each filled by its own loader. A failed query yields a red
' access-denied node, and a failed connection only shows a message box.
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.IconeHardware

Imports System.Data.SqlClient
Imports LanleRix.Forms

Partial Public Class Asset
	Inherits System.Windows.Forms.UserControl

#Region " Variabili private "
#End Region
#Region " Funzioni e subroutine private "

#Region " Piani operativi "

#Region " Tipi piano operativo - Vers. 3.50 "

#Region " Tipi piano operativo 3 - Vers. 3.50 "

	Private Sub CaricaTipiPianoOperativo3_350PrimoValore(ByRef NodoPadre As TreeNode)

		Dim Nodo As New TreeNode
		Dim StringaSelect As String
		Dim Conn As SqlConnection
		Dim Comm As SqlCommand
		Dim Reader As SqlDataReader = Nothing
		Dim Errore As Boolean
		Dim Messaggio As String = ""
		Dim X As Int32
		Dim TrovatoNodo As Boolean
		Dim NodoCorrente As TreeNode
		Dim NodoVersioni As TreeNode
		Dim NodoBozze As TreeNode
		Dim SIDTipoPianoOperativo3 As Guid
		Dim DescrizioneTipoPianoOperativo3 As String
		Dim Sp As New SP(ConnectionTimeOut_internal)
		' Tag is typed Object, so these reads are late-bound: the parent's Tag must expose every
		' one of these members or the call fails at run time.
		Dim NomeServer As String = NodoPadre.Tag.NomeServer
		Dim NomeDataBase As String = NodoPadre.Tag.NomeDataBase
		Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix = CType(NodoPadre.Tag.ConfigurazioneLanleRix, ConfigurazioneLanleRix)
		Dim VersioneDataBase As Version = NodoPadre.Tag.VersioneDataBase
		Dim SIDOrganizzazione As Guid = NodoPadre.Tag.SIDOrganizzazione
		Dim SIDTipoPianoOperativo1 As Guid = NodoPadre.Tag.SIDTipoPianoOperativo1
		Dim SIDTipoPianoOperativo2 As Guid = NodoPadre.Tag.SIDTipoPianoOperativo2

		' The connection string comes from the server and database names carried by the parent
		' node, so each branch of the tree can point at a different database.
		Conn = New SqlConnection(Sp.StringaConnessione(NomeServer, NomeDataBase))
		'Connessione al database
		Try
			Conn.Open()
		Catch ex As Exception
			Errore = True
			Messaggio = ex.Message
		End Try
		' Errore stays False unless Open threw; on failure the message is kept for the message box
		' at the end.
		If Errore = False Then
			' The filter narrows rows to the parent's organization and first two type levels, and
			' the ordering by description makes the single row read below the alphabetically first
			' one.
			StringaSelect = "Select SIDTipoPianoOperativo3, DescrizioneTipoPianoOperativo3"
			StringaSelect &= " from TipiPianoOperativo3"
			StringaSelect &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
			StringaSelect &= "   and SIDTipoPianoOperativo1 = '" & SIDTipoPianoOperativo1.ToString & "'"
			StringaSelect &= "   and SIDTipoPianoOperativo2 = '" & SIDTipoPianoOperativo2.ToString & "'"
			StringaSelect &= " order by DescrizioneTipoPianoOperativo3"
			Comm = New SqlCommand(StringaSelect, Conn)
			Try
				Reader = Comm.ExecuteReader()
			Catch ex As Exception
				Errore = True
				Messaggio = ex.Message
			End Try
			If Errore = False Then
				Try
				With Reader
					' Only one row is consumed: with no rows nothing is added to the tree, and any
					' further rows are ignored.
					If .HasRows Then
						.Read()
						SIDTipoPianoOperativo3 = .GetGuid(0)
						DescrizioneTipoPianoOperativo3 = Trim(.GetString(1))
						' The row keyed by GUID_SISTEMA is shown with the localized
						' Piano_Operativo_predefinito text instead of its stored description.
						If SIDTipoPianoOperativo3 = GUID_SISTEMA Then DescrizioneTipoPianoOperativo3 = My.Resources.Piano_Operativo_predefinito
						NodoCorrente = NodoPadre.FirstNode
						TrovatoNodo = False
						' With no children yet, no search is needed and the node is built
						' directly; this block matches the one used when the search finds no
						' match.
						If NodoPadre.FirstNode Is Nothing Then
							Nodo = NodoPadre.Nodes.Add(DescrizioneTipoPianoOperativo3)
							Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo3)
							Nodo.Tag.NomeServer = NomeServer
							Nodo.Tag.NomeDataBase = NomeDataBase
							Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
							Nodo.Tag.VersioneDataBase = VersioneDataBase
							Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
							Nodo.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1
							Nodo.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2
							Nodo.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3
							' IndexOfKey returns -1 when the key is not in the image list, so a
							' missing icon leaves the node without its image rather than throwing.
							Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3)
							Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3)
							' Nodes.Add appends, so Versioni is placed before Bozze under the new
							' node.
							NodoVersioni = Nodo.Nodes.Add(My.Resources.Versioni)
							NodoVersioni.Tag = New TipoNodo(TipoNodoAlberoStruttura.RaggruppamentoTipiPianoOperativoVersioni3)
							NodoVersioni.Tag.NomeServer = NomeServer
							NodoVersioni.Tag.NomeDataBase = NomeDataBase
							NodoVersioni.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
							NodoVersioni.Tag.VersioneDataBase = VersioneDataBase
							NodoVersioni.Tag.SIDOrganizzazione = SIDOrganizzazione
							NodoVersioni.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1
							NodoVersioni.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2
							NodoVersioni.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3
							NodoVersioni.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
							' The group nodes show a closed folder normally and an open folder
							' while selected.
							NodoVersioni.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
							' The child loader receives a node whose Tag already holds all four
							' keys, so it must run after the Tag assignments above.
							CaricaTipiPianoOperativoVersioni350PrimoValore(NodoVersioni)
							NodoBozze = Nodo.Nodes.Add(My.Resources.Bozze)
							NodoBozze.Tag = New TipoNodo(TipoNodoAlberoStruttura.RaggruppamentoTipiPianoOperativoBozze3)
							NodoBozze.Tag.NomeServer = NomeServer
							NodoBozze.Tag.NomeDataBase = NomeDataBase
							NodoBozze.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
							NodoBozze.Tag.VersioneDataBase = VersioneDataBase
							NodoBozze.Tag.SIDOrganizzazione = SIDOrganizzazione
							NodoBozze.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1
							NodoBozze.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2
							NodoBozze.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3
							NodoBozze.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
							NodoBozze.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
							CaricaTipiPianoOperativoBozze350PrimoValore(NodoBozze)
						Else
							' X only counts iterations while NodoCorrente walks the siblings; with
							' three children at indices 0 to 2 the body runs three times and
							' visits each child once.
							For X = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
								' Each sibling's Tag must carry SIDTipoPianoOperativo3 convertible
								' to Guid for this comparison to succeed.
								If CType(NodoCorrente.Tag.SIDTipoPianoOperativo3, Guid) = SIDTipoPianoOperativo3 Then
									' The loop does not stop on a match, so if several siblings
									' carry the same GUID, the last one is the one renamed and
									' kept in Nodo.
									TrovatoNodo = True
									Nodo = NodoCorrente
									' An existing node only has its text refreshed; its Versioni
									' and Bozze children are left as they are and their loaders
									' are not called again.
									Nodo.Text = DescrizioneTipoPianoOperativo3
								End If
								NodoCorrente = NodoCorrente.NextNode
							Next X
							' A new node is added only when no sibling carries this GUID, which
							' keeps repeated loads from duplicating the node.
							If TrovatoNodo = False Then
								Nodo = NodoPadre.Nodes.Add(DescrizioneTipoPianoOperativo3)
								Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo3)
								Nodo.Tag.NomeServer = NomeServer
								Nodo.Tag.NomeDataBase = NomeDataBase
								Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
								Nodo.Tag.VersioneDataBase = VersioneDataBase
								Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
								Nodo.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1
								Nodo.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2
								Nodo.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3
								Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3)
								Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3)
								NodoVersioni = Nodo.Nodes.Add(My.Resources.Versioni)
								NodoVersioni.Tag = New TipoNodo(TipoNodoAlberoStruttura.RaggruppamentoTipiPianoOperativoVersioni3)
								NodoVersioni.Tag.NomeServer = NomeServer
								NodoVersioni.Tag.NomeDataBase = NomeDataBase
								NodoVersioni.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
								NodoVersioni.Tag.VersioneDataBase = VersioneDataBase
								NodoVersioni.Tag.SIDOrganizzazione = SIDOrganizzazione
								NodoVersioni.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1
								NodoVersioni.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2
								NodoVersioni.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3
								NodoVersioni.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
								NodoVersioni.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
								CaricaTipiPianoOperativoVersioni350PrimoValore(NodoVersioni)
								NodoBozze = Nodo.Nodes.Add(My.Resources.Bozze)
								NodoBozze.Tag = New TipoNodo(TipoNodoAlberoStruttura.RaggruppamentoTipiPianoOperativoBozze3)
								NodoBozze.Tag.NomeServer = NomeServer
								NodoBozze.Tag.NomeDataBase = NomeDataBase
								NodoBozze.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
								NodoBozze.Tag.VersioneDataBase = VersioneDataBase
								NodoBozze.Tag.SIDOrganizzazione = SIDOrganizzazione
								NodoBozze.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1
								NodoBozze.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2
								NodoBozze.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3
								NodoBozze.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
								NodoBozze.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
								CaricaTipiPianoOperativoBozze350PrimoValore(NodoBozze)
							End If
						End If
					End If
					.Close()
				End With
				Finally
					' The Finally runs even if building the nodes throws, so the reader and the
					' connection are released before the exception propagates.
					Reader.Close()
					Conn.Close()
				End Try
			Else
				' The access-denied node's Tag carries only its kind, without server, database or
				' key GUIDs.
				Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
				Nodo.ForeColor = System.Drawing.Color.Red
				Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
				Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3_VIETATO)
				Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3_VIETATO)
				' The query failed; on the other branch the Finally above closes the connection.
				Conn.Close()
			End If
		Else
			' On a connection failure nothing is added to the tree; the message joins the
			' localized prefix with the exception text.
			MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & Messaggio, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
		End If

	End Sub ' CaricaTipiPianoOperativo3_350PrimoValore

#End Region ' Tipi piano operativo 3 - Vers. 3.50

#End Region ' Tipi piano operativo - Vers. 3.50

#End Region ' Piani operativi

#End Region ' Funzioni e subroutine private

End Class
