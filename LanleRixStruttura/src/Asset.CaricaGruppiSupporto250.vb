' Fills an organization's tree node with its support groups from the GruppiSupporto table, reusing
' children already present and adding the rest. The parent's late-bound Tag supplies server,
' database, configuration, version and organization, and any earlier access-denied placeholder is
' dropped. One SqlConnection then runs two queries in order: a row count that sizes the optional
' progress bar, then the groups ordered by description. Each new group node gets a fixed subtree
' (a charts folder holding backlog and SLA charts) and is passed to CaricaOperatori250PrimoValore.
' A failed query leaves a red access-denied node, a failed connection shows a message box, and the
' Finally block undoes the tree update, progress bar and cursor changes.
Imports System.Drawing
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

Partial Public Class Asset
  Inherits System.Windows.Forms.UserControl

#Region "Eventi"

#End Region

#Region "Proprieta"

#End Region

#Region "Gruppi Supporto"

  ''' <summary>
  ''' NodoPadre.Tag is read late-bound, so it must expose NomeServer, NomeDataBase,
  ''' ConfigurazioneLanleRix, VersioneDataBase and SIDOrganizzazione; a Tag without them fails at
  ''' run time before any connection is opened.
  ''' </summary>
  Private Sub CaricaGruppiSupporto250(ByRef NodoPadre As TreeNode)
    Dim Nodo As New TreeNode
    Dim Iterazione As Long
    Dim IterazioneMassima As Long
    Dim IterazioneFigli As Long
    Dim Trovato As Boolean
    Dim NodoCorr As TreeNode
    Dim NodoFiglio As TreeNode
    Dim NodoNipote As TreeNode
    Dim NomeServer As String
    Dim NomeDataBase As String
    Dim CfgLanleRix As ConfigurazioneLanleRix
    Dim VersioneDataBase As Version
    Dim SP As New SP(ConnectionTimeOut_internal)
    Dim Cnsql As SqlConnection
    Dim Cmsql As SqlCommand
    Dim Rssql As SqlDataReader
    Dim Errore As Boolean = False
    Dim OverFlow As Boolean = False
    Dim StringaErrore As String = ""
    Dim Query As String
    Dim SIDGruppoSupporto As Guid
    Dim DescrizioneGruppoSupporto As String
    Dim Maximum As Long
    Dim ProgressBarAbilitata As Boolean

    ' Set before anything can fail, so the node counts as opened even when the load below ends in
    ' an error.
    NodoPadre.Tag.NodoAperto = True
    RaiseEvent MostraCursoreClessidra()
    ' Paired with EndUpdate in the Finally block; the tree does not repaint while nodes are
    ' removed and added.
    Albero.BeginUpdate()
    NomeServer = NodoPadre.Tag.NomeServer
    NomeDataBase = NodoPadre.Tag.NomeDataBase
    CfgLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
    VersioneDataBase = NodoPadre.Tag.VersioneDataBase

    ' Removes access-denied placeholders left by an earlier load, so a retry that now succeeds
    ' does not show both the placeholder and the groups.
    If NodoPadre.FirstNode IsNot Nothing Then
      NodoCorr = NodoPadre.FirstNode
      IterazioneMassima = NodoPadre.LastNode.Index
      ' The last index is captured before any removal, so the loop runs once per original child.
      ' Example: children at 0, 1, 2 with the placeholder at 1 gives three passes even though only
      ' two nodes remain.
      For Iterazione = NodoPadre.FirstNode.Index To IterazioneMassima
        Nodo = NodoCorr
        ' NodoCorr moves to the next sibling before Nodo may be removed, so the walk is not lost.
        ' On the last pass there is no next sibling, so it is not advanced.
        If Iterazione <> IterazioneMassima Then
          NodoCorr = NodoCorr.NextNode
        End If
        If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato Then
          Nodo.Remove()
        End If
      Next Iterazione
    End If

    ' The connection string comes from SP for the server and database taken from the parent's Tag.
    Cnsql = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
    Try
    Try
      ' A failed open is not rethrown. It only sets Errore and keeps the message for the message
      ' box shown further down.
      Cnsql.Open()
    Catch exSQL As Exception
      Errore = True
      StringaErrore = exSQL.Message
    End Try
    If Not Errore Then
      '
      ' provo a definire la Progress Bar
      '
      If ProgressBarCaricamentoDati_internal IsNot Nothing Then
        ProgressBarAbilitata = True
        ProgressBarCaricamentoDati_internal.Visible = True
        Query = "Select count(*) as NumeroRecord"
        Query = Query & " from GruppiSupporto"
        Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"
        Cmsql = New SqlCommand(Query, Cnsql)
        ' The organization SID is bound as its string form, both here and in the group query.
        Cmsql.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
        Try
          Rssql = Cmsql.ExecuteReader
        Catch exSQL As System.Exception
          OverFlow = True
          StringaErrore = exSQL.Message
        End Try
        ' OverFlow marks a failed query. Once set here, the group query below is skipped and only
        ' the access-denied node is added.
        If Not OverFlow Then
          With Rssql
            If .HasRows Then
              .Read()
              ' count(*) returns a single int row, which becomes the progress bar's upper bound.
              ' Example: 12 groups give Maximum 12.
              Maximum = .GetInt32(0)
              ProgressBarCaricamentoDati_internal.Maximum = Maximum
            Else
              ' Kept as a fallback when the reader returns no row. The bar then has no range, and
              ' the clamp in the loop stops Value from moving.
              ProgressBarCaricamentoDati_internal.Maximum = 0
            End If
            .Close()
          End With
        Else
          ' The count query failed, so a red placeholder tagged AccessoNegato goes in place of the
          ' groups; the next call removes it through the cleanup loop above.
          Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
          Nodo.ForeColor = Color.Red
          Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
          Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
          Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
        End If
      Else
        ' Without a progress bar OverFlow stays False, so the group query still runs.
        ProgressBarAbilitata = False
        OverFlow = False
      End If
      If Not OverFlow Then
        '
        ' Carico i valori nella ProgressBar
        '
        If ProgressBarAbilitata Then
          ' Iterazione is reused here as the row counter for the progress bar, starting from 0.
          Iterazione = 0
          ProgressBarCaricamentoDati_internal.Value = Iterazione
        End If
        ' Ordering by description makes groups appended in this call follow alphabetical order.
        ' Nodes that already existed keep their position.
        Query = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
        Query = Query & " from GruppiSupporto"
        Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"
        Query = Query & " order by DescrizioneGruppoSupporto"
        Cmsql = New SqlCommand(Query, Cnsql)
        Cmsql.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
        Try
          Rssql = Cmsql.ExecuteReader
        Catch exSQL As System.Exception
          OverFlow = True
          StringaErrore = exSQL.Message
        End Try
        If Not OverFlow Then
          With Rssql
            If .HasRows Then
              ' Each row is either matched to an existing child by SID, which is then renamed, or
              ' added as a new subtree. Children whose SID is not returned are left untouched.
              Do While .Read()

                If ProgressBarAbilitata Then
                  Iterazione = Iterazione + 1
                  ' Value is only set while it stays within Maximum. Setting it higher would
                  ' throw. Example: a count of 3 followed by 4 rows read leaves Value at 3 for the
                  ' fourth row.
                  If Iterazione <= ProgressBarCaricamentoDati_internal.Maximum Then
                    ProgressBarCaricamentoDati_internal.Value = Iterazione
                  End If
                End If

                SIDGruppoSupporto = .GetGuid(0)
                ' The description is trimmed before use, both as the new node's text and as the
                ' new text of a matched node.
                DescrizioneGruppoSupporto = Trim(.GetString(1))

                NodoCorr = NodoPadre.FirstNode
                Trovato = False

                ' With no children there is nothing to match, so the group subtree is built
                ' directly. The code is the same as in the not-found branch below.
                If NodoPadre.FirstNode Is Nothing Then
                  Nodo = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                  Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupporto)
                  Nodo.Tag.NomeServer = NomeServer
                  Nodo.Tag.NomeDataBase = NomeDataBase
                  Nodo.Tag.ConfigurazioneLanleRix = CfgLanleRix
                  Nodo.Tag.VersioneDataBase = VersioneDataBase
                  Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                  Nodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                  Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                  Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)

                  ' Each node in the new subtree receives the parent's server, database,
                  ' configuration, version and organization, plus the group SID from the current
                  ' row.
                  NodoFiglio = Nodo.Nodes.Add(My.Resources.Grafici)
                  NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.CartellaGraficiGruppoSupporto)
                  NodoFiglio.Tag.NomeServer = NomeServer
                  NodoFiglio.Tag.NomeDataBase = NomeDataBase
                  NodoFiglio.Tag.ConfigurazioneLanleRix = CfgLanleRix
                  NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                  NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                  NodoFiglio.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                  NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                  NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                  ' The charts folder always gets exactly two leaves, backlog and SLA, each with
                  ' the same image selected or not.
                  NodoNipote = NodoFiglio.Nodes.Add(My.Resources.Backlog)
                  NodoNipote.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBacklog)
                  NodoNipote.Tag.NomeServer = NomeServer
                  NodoNipote.Tag.NomeDataBase = NomeDataBase
                  NodoNipote.Tag.ConfigurazioneLanleRix = CfgLanleRix
                  NodoNipote.Tag.VersioneDataBase = VersioneDataBase
                  NodoNipote.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                  NodoNipote.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                  NodoNipote.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                  NodoNipote.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                  NodoNipote = NodoFiglio.Nodes.Add(My.Resources.Livello_del_servizio + " (SLA)")
                  NodoNipote.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoSLA)
                  NodoNipote.Tag.NomeServer = NomeServer
                  NodoNipote.Tag.NomeDataBase = NomeDataBase
                  NodoNipote.Tag.ConfigurazioneLanleRix = CfgLanleRix
                  NodoNipote.Tag.VersioneDataBase = VersioneDataBase
                  NodoNipote.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                  NodoNipote.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                  NodoNipote.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                  NodoNipote.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                  ' Called only for newly added group nodes, after their charts folder exists.
                  ' Nodes that were matched and renamed are not passed to it.
                  CaricaOperatori250PrimoValore(Nodo)

                Else

                  ' The child range is read again for each row, so nodes added earlier in this
                  ' loop are also checked. Two rows with the same SID therefore produce one node,
                  ' whose text ends up as the later description.
                  For IterazioneFigli = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                    ' SIDs are compared by their string forms. Every child's Tag must expose
                    ' SIDGruppoSupporto, which holds once the placeholders have been removed
                    ' above.
                    If NodoCorr.Tag.SIDGruppoSupporto.ToString = SIDGruppoSupporto.ToString Then
                      Trovato = True
                      Nodo = NodoCorr
                      Nodo.Text = DescrizioneGruppoSupporto
                    End If
                    NodoCorr = NodoCorr.NextNode
                  Next IterazioneFigli

                  ' The not-found case adds a group subtree the same way as the empty-parent
                  ' branch above.
                  If Not Trovato Then
                    Nodo = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupporto)
                    Nodo.Tag.NomeServer = NomeServer
                    Nodo.Tag.NomeDataBase = NomeDataBase
                    Nodo.Tag.ConfigurazioneLanleRix = CfgLanleRix
                    Nodo.Tag.VersioneDataBase = VersioneDataBase
                    Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    Nodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)

                    NodoFiglio = Nodo.Nodes.Add(My.Resources.Grafici)
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.CartellaGraficiGruppoSupporto)
                    NodoFiglio.Tag.NomeServer = NomeServer
                    NodoFiglio.Tag.NomeDataBase = NomeDataBase
                    NodoFiglio.Tag.ConfigurazioneLanleRix = CfgLanleRix
                    NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                    NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    NodoFiglio.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                    NodoNipote = NodoFiglio.Nodes.Add(My.Resources.Backlog)
                    NodoNipote.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBacklog)
                    NodoNipote.Tag.NomeServer = NomeServer
                    NodoNipote.Tag.NomeDataBase = NomeDataBase
                    NodoNipote.Tag.ConfigurazioneLanleRix = CfgLanleRix
                    NodoNipote.Tag.VersioneDataBase = VersioneDataBase
                    NodoNipote.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    NodoNipote.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                    NodoNipote.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                    NodoNipote.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                    NodoNipote = NodoFiglio.Nodes.Add(My.Resources.Livello_del_servizio + " (SLA)")
                    NodoNipote.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoSLA)
                    NodoNipote.Tag.NomeServer = NomeServer
                    NodoNipote.Tag.NomeDataBase = NomeDataBase
                    NodoNipote.Tag.ConfigurazioneLanleRix = CfgLanleRix
                    NodoNipote.Tag.VersioneDataBase = VersioneDataBase
                    NodoNipote.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                    NodoNipote.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                    NodoNipote.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                    NodoNipote.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                    ' As in the empty-parent branch, only a newly created group node is passed on.
                    CaricaOperatori250PrimoValore(Nodo)

                  End If
                End If
              Loop
            End If
            .Close()
          End With
        Else
          ' The group query failed, so the same red access-denied placeholder is added as for a
          ' failed count.
          Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
          Nodo.ForeColor = Color.Red
          Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
          Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
          Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
        End If
      End If
    Else
      ' Reached only when the connection could not be opened. No node is added to the tree in this
      ' case.
      MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & StringaErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
    End If
    Finally
      ' Rssql is Nothing if no query ran, for example after a failed open, so it is only closed
      ' when set.
      If Not Rssql Is Nothing Then Rssql.Close()
      Cnsql.Close()
    ' The bar is hidden only if this call showed it.
    If ProgressBarAbilitata Then
      ProgressBarCaricamentoDati_internal.Visible = False
    End If
    ' Matches the BeginUpdate at the start, and the default cursor event matches the hourglass
    ' event raised there.
    Albero.EndUpdate()
    RaiseEvent MostraCursoreDefault()
    End Try
  End Sub

#End Region


End Class
