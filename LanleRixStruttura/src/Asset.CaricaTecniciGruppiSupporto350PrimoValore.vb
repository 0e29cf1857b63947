' Finds one support group for a technician and adds it as a child of a tree node, or updates the
' child that already stands for it. The parent node's late-bound Tag supplies the server,
' database, configuration, database version and filter identifiers. These feed a parameterized SQL
' query that joins the technician-component view with organizations and support groups. Only the
' first row, in description order, is used: it either renames an existing child with the same
' group SID or is appended as a new child carrying the parent's context. A failed query adds a red
' access-denied child instead, and a failed connection only shows a message box.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient

Imports LanleRix.ImageControls.LBCheckList
Imports LanleRix.ImageControls.LBCombo
Imports LanleRix.ImageControls.ICPuntaMatita
Imports LanleRix.StoredProcedures.SP

Imports LanleRix.Struttura.FunzioniRentador
Imports LanleRix.Struttura.CancellazioneStruttura
Imports LanleRix.Struttura.Eventi
Imports LanleRix.Forms.FormRicerca
Imports LanleRix.Registry.Chiavi
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms.TipoNodo.Lista
Imports LanleRix.ModuliStampa.InterfacceComuniStampa.LVPO

Imports LanleRix.Struttura.PannelloRicerca.TipoContenutoIDRiferimento

Imports LanleRix.Struttura.BarraStrumenti

Partial Public Class Asset
	Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' NodoPadre itself is never reassigned; only its Nodes collection changes. Its Tag must expose
    ''' every member read below, because late binding throws at run time if one is missing.
    ''' </summary>
    Private Sub CaricaTecniciGruppiSupporto350PrimoValore(ByRef NodoPadre As TreeNode)
        Dim NuovoNodo As New TreeNode
		Dim NomeServer As String = ""
		Dim NomeDataBase As String = ""
		Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
		Dim VersioneDataBase As Version
		Dim i As Integer
		Dim NodoTrovato As Boolean
		Dim NodoChild As TreeNode

		Dim Connessione As SqlConnection
		Dim Comando As SqlCommand
		Dim Lettore As SqlDataReader = Nothing
		Dim Errore As Boolean = False
		Dim StringaErrore As String = ""

		Dim Stringa As String

		' These GUID_NULLO defaults are overwritten straight away from the parent's Tag.
		Dim SIDTecnico As Guid = GUID_NULLO
		Dim SIDOrganizzazione As Guid = GUID_NULLO
		Dim SIDTipoGruppoSupporto1 As Guid = GUID_NULLO
		Dim SIDTipoGruppoSupporto2 As Guid = GUID_NULLO
		Dim SIDGruppoSupporto As Guid = GUID_NULLO
		Dim DescrizioneGruppoSupporto As String = ""

		Dim Procedure As New StoredProcedures.SP(ConnectionTimeOut_internal)

		NomeServer = NodoPadre.Tag.NomeServer
		NomeDataBase = NodoPadre.Tag.NomeDataBase
		ConfigurazioneLanleRix = CType(NodoPadre.Tag.ConfigurazioneLanleRix, Integer)
		VersioneDataBase = NodoPadre.Tag.VersioneDataBase
		SIDTecnico = CType(NodoPadre.Tag.SIDTecnico, Guid)
		SIDOrganizzazione = CType(NodoPadre.Tag.SIDOrganizzazione, Guid)
		SIDTipoGruppoSupporto1 = CType(NodoPadre.Tag.SIDTipoGruppoSupporto1, Guid)
		SIDTipoGruppoSupporto2 = CType(NodoPadre.Tag.SIDTipoGruppoSupporto2, Guid)
		' The group SID taken from the Tag is not used in the WHERE clause. When a row is found it
		' is replaced by the group returned by the query.
		SIDGruppoSupporto = CType(NodoPadre.Tag.SIDGruppoSupporto, Guid)
		Connessione = New SqlClient.SqlConnection(Procedure.StringaConnessione(NomeServer, NomeDataBase))

		' A failure here is recorded rather than thrown, so the code skips the query and goes to
		' the message box in the Else branch.
		Try
			Connessione.Open()
		Catch ex As Exception
			Errore = True
			StringaErrore = ex.Message
		End Try

		If Not Errore Then
			Try
			' Rows are filtered by technician, organization and both support-group types. The
			' inner join on Organizzazioni drops rows whose organization has no match there.
			Stringa = "Select QueryRentadorTecniciComponenti.SIDTecnico as SIDTecnico,"
			Stringa += "   QueryRentadorTecniciComponenti.SIDOrganizzazione as SIDOrganizzazione,"
			Stringa += "   QueryRentadorTecniciComponenti.SIDGruppoSupporto as SIDGruppoSupporto,"
			Stringa += "   GruppiSupporto.DescrizioneGruppoSupporto as DescrizioneGruppoSupporto"
			Stringa += " from QueryRentadorTecniciComponenti"
			Stringa += " inner join Organizzazioni"
			Stringa += "   on QueryRentadorTecniciComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
			Stringa += " inner join GruppiSupporto"
			Stringa += "   on (QueryRentadorTecniciComponenti.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
            Stringa += "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1 = GruppiSupporto.SIDTipoGruppoSupporto1"
            Stringa += "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2 = GruppiSupporto.SIDTipoGruppoSupporto2"
            Stringa += "   and QueryRentadorTecniciComponenti.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"
            Stringa += " where QueryRentadorTecniciComponenti.SIDTecnico = @SIDTecnico"
            Stringa += "   and QueryRentadorTecniciComponenti.SIDOrganizzazione = @SIDOrganizzazione"
            Stringa += "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
            Stringa += "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
            Stringa += " order by GruppiSupporto.DescrizioneGruppoSupporto"

            ' The four values travel as parameters, not concatenated text, so the GUIDs need no
            ' quoting or formatting.
            Comando = New SqlClient.SqlCommand(Stringa, Connessione)
            Comando.Parameters.AddWithValue("@SIDTecnico", SIDTecnico)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
            Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)
			' Any exception from running the query sets Errore, which produces the access-denied
			' node below instead of a result.
			Try
				Lettore = Comando.ExecuteReader
			Catch ex As Exception
				Errore = True
				StringaErrore = ex.Message
			End Try
			If Not Errore Then
				With Lettore
					' Only one row is read even when several match. Because of the ORDER BY, rows
					' described "Beta" and "Alfa" yield "Alfa". With no rows, the tree is left
					' unchanged.
					If .HasRows() Then
						.Read()
						SIDTecnico = .GetGuid(0)
						SIDOrganizzazione = .GetGuid(1)
						SIDGruppoSupporto = .GetGuid(2)
						' Trimming removes padding from the description before it becomes the node
						' text.
						DescrizioneGruppoSupporto = Trim(.GetString(3))
						NodoChild = NodoPadre.FirstNode
						NodoTrovato = False
						' An empty parent goes straight to Add, because the loop below needs
						' FirstNode and LastNode and both are Nothing then.
						If (NodoPadre.FirstNode Is Nothing) Then
							NuovoNodo = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
							' The new child copies the parent's connection context and filter
							' identifiers, plus the group SID that was found.
							NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupporto)
							NuovoNodo.Tag.NomeServer = NomeServer
							NuovoNodo.Tag.NomeDataBase = NomeDataBase
							NuovoNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
							NuovoNodo.Tag.VersioneDataBase = VersioneDataBase
							NuovoNodo.Tag.SIDTecnico = SIDTecnico
							NuovoNodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                            NuovoNodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            NuovoNodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                            NuovoNodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                            NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                            NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                        Else
                            ' The loop runs once per child: with three children the indexes go
                            ' from 0 to 2. The actual child visited is tracked by walking
                            ' NodoChild through NextNode.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' GUIDs are compared through their string form. If several
                                ' children match, each is renamed, and NuovoNodo ends up as the
                                ' last one.
                                If NodoChild.Tag.SIDGruppoSupporto.ToString = SIDGruppoSupporto.ToString Then
                                    NodoTrovato = True
                                    NuovoNodo = NodoChild
                                    NuovoNodo.Text = DescrizioneGruppoSupporto
                                End If
                                NodoChild = NodoChild.NextNode
                            Next
                            ' When no child has the returned SID, for example children A, B, C and
                            ' the query returns D, a new node is appended after C.
                            If Not NodoTrovato Then
                                NuovoNodo = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                                NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupporto)
                                NuovoNodo.Tag.NomeServer = NomeServer
                                NuovoNodo.Tag.NomeDataBase = NomeDataBase
                                NuovoNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NuovoNodo.Tag.VersioneDataBase = VersioneDataBase
                                NuovoNodo.Tag.SIDTecnico = SIDTecnico
                                NuovoNodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                NuovoNodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                NuovoNodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                NuovoNodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                            End If
						End If

					End If
					' The reader is closed before the Finally block closes the connection, on the
					' path where execution succeeded.
					.Close()
				End With
			Else
                ' The access-denied node carries only its node type in the Tag, with none of the
                ' connection or SID values.
                NuovoNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NuovoNodo.ForeColor = System.Drawing.Color.Red
                NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Accesso_negato)
                NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
            End If
			Finally
			' The connection is closed whether reading succeeded or an exception propagated out of
			' the block.
			Connessione.Close()
			End Try
		Else
            ' Nothing is added to the tree here; the user sees the exception text from Open.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " + StringaErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
		End If
	End Sub

End Class
