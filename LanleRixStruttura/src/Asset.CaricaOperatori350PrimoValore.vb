' Builds one operator entry under a support-group node of the treeview from the first row of a
' database query. The parent node's Tag provides the server, database, configuration, version and
' the four GUIDs that select the group. The operator node and its chart subtree receive copies of
' that context plus the operator's SID string, so later code can act on any of these nodes without
' reading its ancestors. If the operator's SID is already on one of the parent's children, only
' that child's text is refreshed; otherwise a new operator node with a "Grafici" folder and six
' chart leaves is appended.
Imports System.Data.SqlClient
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports System.Text

Partial Public Class Asset
  Inherits System.Windows.Forms.UserControl

#Region "Routine Interne al Treeview"

#Region "Routine di Caricamento Alternativo"

  ''' <summary>
  ''' NodoPadre is read for context and receives the new or refreshed child; it is never replaced,
  ''' so ByRef has no effect on the caller. Its Tag is used late-bound and must expose NomeServer,
  ''' NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase and the four SID properties, or the
  ''' reads below fail at run time.
  ''' </summary>
  Private Sub CaricaOperatori350PrimoValore(ByRef NodoPadre As TreeNode)
    Dim Nodo As New TreeNode
    Dim SubNodo As New TreeNode
    Dim SubNodoGrafico As New TreeNode
    Dim ByteArrayTemp() As Byte
    Dim NomeServer As String = ""
    Dim NomeDataBase As String = ""
    Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
    Dim VersioneDataBase As Version
    Dim i As Integer
    Dim vero As Boolean
    Dim NodoTrovato As TreeNode
    Dim Connessione As SqlConnection
    Dim Comando As SqlCommand
    Dim Lettore As SqlDataReader = Nothing
    Dim ErroreDb As Boolean = False
    Dim DescrizioneErroreDb As String = ""
    Dim SqlString As String
    Dim StringaConnessione As String
    Dim TestoNodo As String = ""
    Dim DescrizioneOperatore As String = ""
    Dim NomeOperatoreNT350 As String = ""
    ' The four GUIDs start as GUID_NULLO and are overwritten from the parent's Tag before use.
    Dim SIDOrganizzazione As Guid = GUID_NULLO
    Dim SIDTipoGruppoSupporto1 As Guid = GUID_NULLO
    Dim SIDTipoGruppoSupporto2 As Guid = GUID_NULLO
    Dim SIDGruppoSupporto As Guid = GUID_NULLO
    ' SP is used here only to build the connection string; the query below runs through a plain
    ' SqlCommand on the connection opened in this method.
    Dim SP As New SP(ConnectionTimeOut_internal)

    NomeServer = NodoPadre.Tag.NomeServer
    NomeDataBase = NodoPadre.Tag.NomeDataBase
    ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
    VersioneDataBase = NodoPadre.Tag.VersioneDataBase
    ' CType is needed because Tag is late-bound Object; a Tag whose property holds a non-Guid
    ' value throws here, before any connection is opened.
    SIDOrganizzazione = CType(NodoPadre.Tag.SIDOrganizzazione, Guid)
    SIDTipoGruppoSupporto1 = CType(NodoPadre.Tag.SIDTipoGruppoSupporto1, Guid)
    SIDTipoGruppoSupporto2 = CType(NodoPadre.Tag.SIDTipoGruppoSupporto2, Guid)
    SIDGruppoSupporto = CType(NodoPadre.Tag.SIDGruppoSupporto, Guid)

    ' The connection string depends only on server and database name, so every node in this
    ' subtree points at the same database as its parent.
    StringaConnessione = SP.StringaConnessione(NomeServer, NomeDataBase)
    Connessione = New SqlConnection(StringaConnessione)

    ' A failed Open is recorded rather than raised, so the user gets the message box at the end
    ' instead of an unhandled exception.
    Try
      Connessione.Open()
    Catch ex As Exception
      ErroreDb = True
      DescrizioneErroreDb = ex.Message
    End Try

    ' The outer Try has only a Finally, so any exception from here on still closes the reader and
    ' the connection before it leaves the method.
    If Not ErroreDb Then
      Try

      ' Three columns are read by position: the raw SID bytes, the login name SQL Server resolves
      ' from that SID, and the description. The reads below use indexes 0, 1 and 2 in this order,
      ' so adding or reordering columns breaks them.
      SqlString = "Select SIDOperatoreNT, suser_sname(SIDOperatoreNT), DescrizioneOperatore"
      SqlString &= " from GruppiSupportoOperatori"
      ' Guid.ToString gives the 36-character hyphenated form, which is wrapped in single quotes to
      ' compare with the stored GUID columns.
      SqlString &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
      SqlString &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
      SqlString &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
      SqlString &= "   and SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "'"
      ' The ordering decides which operator becomes the first row, since only that row is read
      ' below.
      SqlString &= " order by DescrizioneOperatore"

      Comando = New SqlCommand(SqlString, Connessione)

      ' A failure to run the query takes the same path as an empty permission: the else branch
      ' below adds a red ACCESS_NEGATO node instead of an operator.
      Try
        Lettore = Comando.ExecuteReader
      Catch ex As Exception
        ErroreDb = True
        DescrizioneErroreDb = ex.Message
      End Try

      If Not ErroreDb Then

        With Lettore

          ' With no rows nothing is added or changed; existing children of NodoPadre are left as
          ' they are.
          If .HasRows Then

            ' Only one Read is made, so at most one operator is loaded per call even when the
            ' group has several.
            .Read()
            ' i is the column index here; the same variable is reused later as the loop counter
            ' over child nodes.
            i = 0

            ' StringaSIDOperatoreNT
            ByteArrayTemp = .GetValue(i)
            i += 1

            ' suser_sname returns NULL when the SID has no matching login; GetString then throws,
            ' and the catch replaces the name with "---\---".
            Try
              NomeOperatoreNT350 = Trim(.GetString(i))
            Catch ex As Exception
              NomeOperatoreNT350 = "---\---"
            End Try

            i += 1
            ' Unlike the login name, this read has no fallback; if it throws, the exception passes
            ' through the Finally, which still closes reader and connection.
            DescrizioneOperatore = Trim(.GetString(i))

            ' StringaSIDOperatoreNT
            NodoTrovato = NodoPadre.FirstNode
            ' vero becomes True once a child with the same SID string is found; it decides below
            ' whether a new node is created.
            vero = False

            ' An empty parent needs no search, so the full subtree is built at once; the else
            ' branch first looks for an existing match.
            If NodoPadre.FirstNode Is Nothing Then

              ' Nuovo Operatore

              TestoNodo = DescrizioneOperatore & " (" & NomeOperatoreNT350 & ")"
              ' The text joins description and login, for example "Supporto A" and "DOM\op1" give
              ' "Supporto A (DOM\op1)", or "Supporto A (---\---)" when the login lookup failed.
              Nodo = NodoPadre.Nodes.Add(TestoNodo)
              ' Tag must be a new TipoNodo before its properties are assigned; the node type value
              ' is what distinguishes operator, folder and chart nodes.
              Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.OperatoreSupportoNT350LL)

              Nodo.Tag.NomeServer = NomeServer
              Nodo.Tag.NomeDataBase = NomeDataBase
              Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
              Nodo.Tag.VersioneDataBase = VersioneDataBase
              Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
              Nodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
              Nodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
              Nodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
              ' BinaryToSQLString turns the SID bytes into the string stored on every node of this
              ' subtree; the same conversion is the match key in the search loop below, so both
              ' must stay identical.
              Nodo.Tag.StringaSIDOperatoreNT = BinaryToSQLString(ByteArrayTemp)

              ' IndexOfKey returns -1 when the key is missing from the image list, in which case
              ' the node is shown without its operator icon.
              Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
              Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)

              ' The folder node carries the full context as well, with the operator SID, so it can
              ' be handled like its chart children.
              SubNodo = Nodo.Nodes.Add(My.Resources.Grafici)

              SubNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.CartellaGraficiOperatoreSupportoNT350LL)
              SubNodo.Tag.NomeServer = NomeServer
              SubNodo.Tag.NomeDataBase = NomeDataBase
              SubNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
              SubNodo.Tag.VersioneDataBase = VersioneDataBase
              SubNodo.Tag.SIDOrganizzazione = SIDOrganizzazione
              SubNodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
              SubNodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
              SubNodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
              SubNodo.Tag.StringaSIDOperatoreNT = BinaryToSQLString(ByteArrayTemp)

              ' Different keys for normal and selected image make the folder look closed until it
              ' is selected, then open.
              SubNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
              SubNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

              ' Chart labels join two resources with the second lowercased, as in "Backlog (nel
              ' gruppo)"; each chart kind appears twice, once for the group and once for the
              ' organization, with a distinct node type.
              SubNodoGrafico = SubNodo.Nodes.Add(My.Resources.Backlog & " (" & My.Resources.Nel_gruppo.ToLower & ")")
              SubNodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBacklogOperatoreSupportoNT350LL)

              SubNodoGrafico.Tag.NomeServer = NomeServer
              SubNodoGrafico.Tag.NomeDataBase = NomeDataBase
              SubNodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
              SubNodoGrafico.Tag.VersioneDataBase = VersioneDataBase
              SubNodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
              SubNodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
              SubNodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
              SubNodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
              SubNodoGrafico.Tag.StringaSIDOperatoreNT = BinaryToSQLString(ByteArrayTemp)

              SubNodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
              SubNodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

              ' Same context as the group variant; only the label and node type change to the
              ' organization scope.
              SubNodoGrafico = SubNodo.Nodes.Add(My.Resources.Backlog & " (" & My.Resources.Nell_organizzazione.ToLower & ")")
              SubNodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBacklogOrganizzazioneOperatoreSupportoNT350LL)

              SubNodoGrafico.Tag.NomeServer = NomeServer
              SubNodoGrafico.Tag.NomeDataBase = NomeDataBase
              SubNodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
              SubNodoGrafico.Tag.VersioneDataBase = VersioneDataBase
              SubNodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
              SubNodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
              SubNodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
              SubNodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
              SubNodoGrafico.Tag.StringaSIDOperatoreNT = BinaryToSQLString(ByteArrayTemp)

              SubNodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
              SubNodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

              ' Service-level charts for the group and the organization share the SLA icon, just
              ' as both backlog charts share the backlog icon.
              SubNodoGrafico = SubNodo.Nodes.Add(My.Resources.Livello_del_servizio & " (" & My.Resources.Nel_gruppo.ToLower & ")")
              SubNodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoSLAOperatoreSupportoNT350LL)

              SubNodoGrafico.Tag.NomeServer = NomeServer
              SubNodoGrafico.Tag.NomeDataBase = NomeDataBase
              SubNodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
              SubNodoGrafico.Tag.VersioneDataBase = VersioneDataBase
              SubNodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
              SubNodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
              SubNodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
              SubNodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
              SubNodoGrafico.Tag.StringaSIDOperatoreNT = BinaryToSQLString(ByteArrayTemp)

              SubNodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
              SubNodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

              SubNodoGrafico = SubNodo.Nodes.Add(My.Resources.Livello_del_servizio & " (" & My.Resources.Nell_organizzazione.ToLower & ")")
              SubNodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoSLAOrganizzazioneOperatoreSupportoNT350LL)

              SubNodoGrafico.Tag.NomeServer = NomeServer
              SubNodoGrafico.Tag.NomeDataBase = NomeDataBase
              SubNodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
              SubNodoGrafico.Tag.VersioneDataBase = VersioneDataBase
              SubNodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
              SubNodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
              SubNodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
              SubNodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
              SubNodoGrafico.Tag.StringaSIDOperatoreNT = BinaryToSQLString(ByteArrayTemp)

              SubNodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
              SubNodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

              ' Evaluation charts close the six leaves; the order Backlog, SLA, Valutazione sets
              ' the display order under the folder.
              SubNodoGrafico = SubNodo.Nodes.Add(My.Resources.Valutazione & " (" & My.Resources.Nel_gruppo.ToLower & ")")
              SubNodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoValutazioneOperatoreSupportoNT350LL)

              SubNodoGrafico.Tag.NomeServer = NomeServer
              SubNodoGrafico.Tag.NomeDataBase = NomeDataBase
              SubNodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
              SubNodoGrafico.Tag.VersioneDataBase = VersioneDataBase
              SubNodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
              SubNodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
              SubNodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
              SubNodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
              SubNodoGrafico.Tag.StringaSIDOperatoreNT = BinaryToSQLString(ByteArrayTemp)

              SubNodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
              SubNodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)


              SubNodoGrafico = SubNodo.Nodes.Add(My.Resources.Valutazione & " (" & My.Resources.Nell_organizzazione.ToLower & ")")
              SubNodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoValutazioneOrganizzazioneOperatoreSupportoNT350LL)

              SubNodoGrafico.Tag.NomeServer = NomeServer
              SubNodoGrafico.Tag.NomeDataBase = NomeDataBase
              SubNodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
              SubNodoGrafico.Tag.VersioneDataBase = VersioneDataBase
              SubNodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
              SubNodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
              SubNodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
              SubNodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
              SubNodoGrafico.Tag.StringaSIDOperatoreNT = BinaryToSQLString(ByteArrayTemp)

              SubNodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
              SubNodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)


            Else

              ' The For bounds only count the children, from index 0 to Count - 1; the walk itself
              ' follows NodoTrovato through NextNode, so both must advance together.
              For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                ' Matching is by SID string only, not by group GUIDs, since all children of this
                ' parent already belong to the same group.
                If NodoTrovato.Tag.StringaSIDOperatoreNT = BinaryToSQLString(ByteArrayTemp) Then
                  vero = True
                  Nodo = NodoTrovato
                  TestoNodo = DescrizioneOperatore & " (" & NomeOperatoreNT350 & ")"
                  ' A match only updates the displayed text with the current description and
                  ' login; its Tag and chart subtree are kept, and the loop does not stop, so
                  ' every child with that SID is retitled.
                  Nodo.Text = TestoNodo
                End If
                ' After the last child NextNode is Nothing, which the loop never reads because the
                ' count is then exhausted.
                NodoTrovato = NodoTrovato.NextNode

              Next ' per aggiungere Nodo...

              ' No child matched, so the operator is appended after the existing ones with the
              ' same subtree as in the empty-parent case.
              If Not vero Then

                'nuovo nodo

                TestoNodo = DescrizioneOperatore & " (" & NomeOperatoreNT350 & ")"
                ' Appending keeps the existing children and their order; the new node is not
                ' sorted among them.
                Nodo = NodoPadre.Nodes.Add(TestoNodo)
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.OperatoreSupportoNT350LL)

                Nodo.Tag.NomeServer = NomeServer
                Nodo.Tag.NomeDataBase = NomeDataBase
                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                Nodo.Tag.VersioneDataBase = VersioneDataBase
                Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                Nodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                Nodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                Nodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                ' This stored string is what later calls compare against, so a second load of the
                ' same operator finds this node instead of adding another.
                Nodo.Tag.StringaSIDOperatoreNT = BinaryToSQLString(ByteArrayTemp)

                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)

                ' The folder and its six chart leaves mirror the block above, so both copies must
                ' change together to keep the tree uniform.
                SubNodo = Nodo.Nodes.Add(My.Resources.Grafici)

                SubNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.CartellaGraficiOperatoreSupportoNT350LL)
                SubNodo.Tag.NomeServer = NomeServer
                SubNodo.Tag.NomeDataBase = NomeDataBase
                SubNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                SubNodo.Tag.VersioneDataBase = VersioneDataBase
                SubNodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                SubNodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                SubNodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                SubNodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                SubNodo.Tag.StringaSIDOperatoreNT = BinaryToSQLString(ByteArrayTemp)

                SubNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                SubNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                ' Group and organization variants again follow Backlog, SLA, Valutazione, the same
                ' order as in the empty-parent branch.
                SubNodoGrafico = SubNodo.Nodes.Add(My.Resources.Backlog & " (" & My.Resources.Nel_gruppo.ToLower & ")")
                SubNodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBacklogOperatoreSupportoNT350LL)

                SubNodoGrafico.Tag.NomeServer = NomeServer
                SubNodoGrafico.Tag.NomeDataBase = NomeDataBase
                SubNodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                SubNodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                SubNodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                SubNodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                SubNodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                SubNodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                SubNodoGrafico.Tag.StringaSIDOperatoreNT = BinaryToSQLString(ByteArrayTemp)

                SubNodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                SubNodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                SubNodoGrafico = SubNodo.Nodes.Add(My.Resources.Backlog & " (" & My.Resources.Nell_organizzazione.ToLower & ")")
                SubNodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBacklogOrganizzazioneOperatoreSupportoNT350LL)

                SubNodoGrafico.Tag.NomeServer = NomeServer
                SubNodoGrafico.Tag.NomeDataBase = NomeDataBase
                SubNodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                SubNodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                SubNodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                SubNodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                SubNodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                SubNodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                SubNodoGrafico.Tag.StringaSIDOperatoreNT = BinaryToSQLString(ByteArrayTemp)

                SubNodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                SubNodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                SubNodoGrafico = SubNodo.Nodes.Add(My.Resources.Livello_del_servizio & " (" & My.Resources.Nel_gruppo.ToLower & ")")
                SubNodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoSLAOperatoreSupportoNT350LL)

                SubNodoGrafico.Tag.NomeServer = NomeServer
                SubNodoGrafico.Tag.NomeDataBase = NomeDataBase
                SubNodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                SubNodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                SubNodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                SubNodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                SubNodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                SubNodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                SubNodoGrafico.Tag.StringaSIDOperatoreNT = BinaryToSQLString(ByteArrayTemp)

                SubNodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                SubNodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                SubNodoGrafico = SubNodo.Nodes.Add(My.Resources.Livello_del_servizio & " (" & My.Resources.Nell_organizzazione.ToLower & ")")
                SubNodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoSLAOrganizzazioneOperatoreSupportoNT350LL)

                SubNodoGrafico.Tag.NomeServer = NomeServer
                SubNodoGrafico.Tag.NomeDataBase = NomeDataBase
                SubNodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                SubNodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                SubNodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                SubNodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                SubNodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                SubNodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                SubNodoGrafico.Tag.StringaSIDOperatoreNT = BinaryToSQLString(ByteArrayTemp)

                SubNodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                SubNodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                SubNodoGrafico = SubNodo.Nodes.Add(My.Resources.Valutazione & " (" & My.Resources.Nel_gruppo.ToLower & ")")
                SubNodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoValutazioneOperatoreSupportoNT350LL)

                SubNodoGrafico.Tag.NomeServer = NomeServer
                SubNodoGrafico.Tag.NomeDataBase = NomeDataBase
                SubNodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                SubNodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                SubNodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                SubNodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                SubNodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                SubNodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                SubNodoGrafico.Tag.StringaSIDOperatoreNT = BinaryToSQLString(ByteArrayTemp)

                SubNodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                SubNodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)

                SubNodoGrafico = SubNodo.Nodes.Add(My.Resources.Valutazione & " (" & My.Resources.Nell_organizzazione.ToLower & ")")
                SubNodoGrafico.Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoValutazioneOrganizzazioneOperatoreSupportoNT350LL)

                SubNodoGrafico.Tag.NomeServer = NomeServer
                SubNodoGrafico.Tag.NomeDataBase = NomeDataBase
                SubNodoGrafico.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                SubNodoGrafico.Tag.VersioneDataBase = VersioneDataBase
                SubNodoGrafico.Tag.SIDOrganizzazione = SIDOrganizzazione
                SubNodoGrafico.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                SubNodoGrafico.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                SubNodoGrafico.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                SubNodoGrafico.Tag.StringaSIDOperatoreNT = BinaryToSQLString(ByteArrayTemp)

                SubNodoGrafico.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                SubNodoGrafico.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)


              End If
            End If

          End If

          ' Closing the reader here and again in Finally is harmless, since Close on an already
          ' closed SqlDataReader does nothing.
          .Close()

        End With 'in base alla lettura della SP...


      Else

        ' This node is shown in red with the forbidden-operator icon, so a query failure is
        ' visible in the tree itself rather than as a dialog.
        Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
        Nodo.ForeColor = Color.Red
        ' The Nulla node type carries no context properties, so code that reads Tag server or SID
        ' values must not expect them on this node.
        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nulla)
        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)

      End If

      Finally
        ' Lettore stays Nothing when ExecuteReader failed, hence the check before closing it.
        If Lettore IsNot Nothing Then Lettore.Close()
        Connessione.Close()
      End Try

    Else

      ' This path is taken only when Open failed; no node is added and nothing needs closing,
      ' since the connection never opened.
      MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErroreDb, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

    End If


  End Sub

#End Region

#End Region

End Class
