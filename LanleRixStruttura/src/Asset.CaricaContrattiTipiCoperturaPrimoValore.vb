' Loads the default coverage type of a contract from the ContrattiTipiCopertura table and shows it
' as a child node under a contract node in a TreeView. There are two variants: one keyed by
' organization and contract, the other also by supplier. Each method reads connection settings and
' keys from the parent node's late-bound Tag, opens a SqlConnection, runs a parameterized query
' and uses only the first row. That row either renames an existing child whose Tag has the same
' SIDCopertura or becomes a new child that carries the parent's settings and keys. A failed
' connection shows a message box, while a failed query adds a red access-denied child instead.
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Imports LanleRix.IconeHardware

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Contratti Tipi Copertura"
    ''' <summary>
    ''' Adds or refreshes the default coverage node below NodoPadre for a contract identified by
    ''' organization and contract only. Calling it again for the same parent renames the matching
    ''' child in place instead of adding a second one.
    ''' </summary>
    Private Sub CaricaContrattiTipiCopertura302PrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        Dim NodoCorrente As New System.Windows.Forms.TreeNode

        ' The SP object is used here only to build the connection string, with the control's
        ' configured timeout.
        Dim objSP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        ' NodoPadre.Tag is read by late binding. It must carry NomeServer, NomeDataBase,
        ' ConfigurazioneLanleRix, VersioneDataBase, SIDOrganizzazione and SIDContratto.
        Dim NomeServer As String = CType(NodoPadre.Tag.NomeServer, String)
        Dim NomeDataBase As String = CType(NodoPadre.Tag.NomeDataBase, String)
        ' The Tag value is read as Integer and narrowed to the enum, so the Tag may hold either
        ' the enum or its numeric value.
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix = CType(NodoPadre.Tag.ConfigurazioneLanleRix, Integer)
        Dim VersioneDataBase As Version = NodoPadre.Tag.VersioneDataBase

        Dim SID As Guid
        Dim chiave As String

        Dim NodoFiglio As System.Windows.Forms.TreeNode
        Dim Esiste As Boolean
        Dim i As Integer

        Dim SqlConnection As SqlClient.SqlConnection
        Dim SqlCommand As SqlClient.SqlCommand
        Dim SqlDataReader As SqlClient.SqlDataReader
        Dim Errore As Boolean
        Dim MessaggioErrore As String
        Dim SQL As String

        SqlConnection = New SqlClient.SqlConnection(objSP.StringaConnessione(NomeServer, NomeDataBase))

        ' Open is tried on its own so that a connection failure leads to the message box at the
        ' end rather than to the access-denied node, which is reserved for a query failure.
        Try
            SqlConnection.Open()
        Catch exSQL As Exception
            Errore = True
            MessaggioErrore = exSQL.Message
        End Try

        If Not Errore Then
            Try
            SQL = "Select SIDCopertura, DescrizioneCopertura"
            SQL &= " from ContrattiTipiCopertura"
            SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SQL &= "   and SIDContratto = @SIDContratto"
            ' SIDCopertura is compared with the contract key, so only the coverage row whose key
            ' equals the contract's SID is picked as the default.
            SQL &= "   and SIDCopertura = @SIDContratto"

            SqlCommand = New SqlClient.SqlCommand(SQL, SqlConnection)
            ' Both keys are sent in their ToString form, so the Tag values must produce the GUID
            ' text when converted.
            SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            SqlCommand.Parameters.AddWithValue("@SIDContratto", NodoPadre.Tag.SIDContratto.ToString)
            Try
                ' A failure here is not reported with a message; it sets Errore and switches to
                ' the access-denied branch below.
                SqlDataReader = SqlCommand.ExecuteReader()
            Catch exSQL As Exception
                Errore = True
                MessaggioErrore = exSQL.Message
            End Try

            If Not Errore Then

                With SqlDataReader
                    ' With no matching row, nothing under the parent is added or changed. With
                    ' several rows, only the first one read is used.
                    If .HasRows Then
                        .Read()
                        SID = .GetGuid(0)
                        ' The label is the trimmed description followed by the localized default
                        ' suffix in parentheses: "Base   " becomes "Base (" plus the resource text
                        ' plus ")".
                        chiave = Trim(.GetString(1)) & " (" & My.Resources.Predefinita & ")"

                        NodoFiglio = NodoPadre.FirstNode
                        Esiste = False
                        ' An empty parent gets the new node directly; otherwise the children are
                        ' scanned first so that a reload does not add a duplicate.
                        If NodoPadre.FirstNode Is Nothing Then
                            NodoCorrente = NodoPadre.Nodes.Add(chiave)
                            ' The Tag copies every connection setting and key from the parent plus
                            ' the new SIDCopertura, so the node carries all it needs for later
                            ' loading or editing.
                            NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.CopertureContratto)
                            NodoCorrente.Tag.NomeServer = NomeServer
                            NodoCorrente.Tag.NomeDataBase = NomeDataBase
                            NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                            NodoCorrente.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoCorrente.Tag.SIDContratto = NodoPadre.Tag.SIDContratto
                            NodoCorrente.Tag.SIDCopertura = SID
                            ' IndexOfKey returns -1 when the key is not in the image list.
                            NodoCorrente.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_COPERTURA)
                            NodoCorrente.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_COPERTURA)
                        Else
                            ' The index range only fixes how many steps are taken; the children
                            ' themselves are walked through NextNode. The loop does not stop at a
                            ' match, so every child with this SIDCopertura gets the new label and
                            ' NodoCorrente ends on the last of them.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Keys are compared as text, and each child's Tag must expose
                                ' SIDCopertura because it is read by late binding.
                                If NodoFiglio.Tag.SIDCopertura.ToString = SID.ToString Then
                                    Esiste = True
                                    NodoCorrente = NodoFiglio
                                    NodoCorrente.Text = chiave
                                End If

                                NodoFiglio = NodoFiglio.NextNode
                            Next

                            If Not Esiste Then
                                'Aggiunge il nodo Copertura
                                NodoCorrente = NodoPadre.Nodes.Add(chiave)
                                NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.CopertureContratto)
                                NodoCorrente.Tag.NomeServer = NomeServer
                                NodoCorrente.Tag.NomeDataBase = NomeDataBase
                                NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                                NodoCorrente.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoCorrente.Tag.SIDContratto = NodoPadre.Tag.SIDContratto
                                NodoCorrente.Tag.SIDCopertura = SID
                                NodoCorrente.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_COPERTURA)
                                NodoCorrente.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_COPERTURA)
                            End If
                        End If
                    End If
                    ' The reader is closed only on this path, because in the error branch no
                    ' reader was created.
                    .Close()
                End With
            Else
                ' This node is shown in red with the forbidden-coverage icon. Its Tag holds only
                ' the node type, with no connection data or keys.
                NodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoCorrente.ForeColor = Color.Red
                NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                NodoCorrente.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                NodoCorrente.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_COPERTURA_VIETATA)
            End If
            Finally
            ' This runs whether tree building succeeds or throws, so the connection is released
            ' either way. Any exception still propagates to the caller, because this Try has no
            ' Catch.
            SqlConnection.Close()
            End Try
        Else
            ' This is reached only when Open failed, and no node is added in that case.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub
    ''' <summary>
    ''' Supplier variant of the loader above, following the same flow. Here the query also filters
    ''' on SIDFornitore, the new node is typed CopertureContrattoFornitore, and its Tag also carries
    ''' SIDFornitore, so the parent Tag must expose SIDFornitore too.
    ''' </summary>
    Private Sub CaricaContrattiTipiCopertura350PrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        Dim NodoCorrente As New System.Windows.Forms.TreeNode

        Dim objSP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        Dim NomeServer As String = CType(NodoPadre.Tag.NomeServer, String)
        Dim NomeDataBase As String = CType(NodoPadre.Tag.NomeDataBase, String)
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix = CType(NodoPadre.Tag.ConfigurazioneLanleRix, Integer)
        Dim VersioneDataBase As Version = NodoPadre.Tag.VersioneDataBase

        Dim SIDCopertura As Guid
        Dim chiave As String

        Dim NodoFiglio As System.Windows.Forms.TreeNode
        Dim Esiste As Boolean
        Dim i As Integer

        Dim SqlConnection As SqlClient.SqlConnection
        Dim SqlCommand As SqlClient.SqlCommand
        Dim SqlDataReader As SqlClient.SqlDataReader
        ' A Boolean set to Nothing is False, so the error flag starts cleared.
        Dim Errore As Boolean = Nothing
        Dim MessaggioErrore As String = ""
        Dim SQL As String
        ' The keys are read once into typed Guid locals, so a Tag value that cannot convert to
        ' Guid fails here, before any connection is opened.
        Dim SIDOrganizzazione As Guid = NodoPadre.Tag.SIDOrganizzazione
        Dim SIDFornitore As Guid = NodoPadre.Tag.SIDFornitore
        Dim SIDContratto As Guid = NodoPadre.Tag.SIDContratto

        SqlConnection = New SqlClient.SqlConnection(objSP.StringaConnessione(NomeServer, NomeDataBase))

        Try
            SqlConnection.Open()
        Catch exSQL As Exception
            Errore = True
            MessaggioErrore = exSQL.Message
        End Try

        If Not Errore Then
            Try
            SQL = "Select SIDCopertura, DescrizioneCopertura"
            SQL &= " from ContrattiTipiCopertura"
            SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SQL &= "   and SIDFornitore = @SIDFornitore"
            SQL &= "   and SIDContratto = @SIDContratto"
            ' As in the other variant, the coverage key is matched against the contract key to
            ' find the default row.
            SQL &= "   and SIDCopertura = @SIDContratto"

            SqlCommand = New SqlClient.SqlCommand(SQL, SqlConnection)
            SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            SqlCommand.Parameters.AddWithValue("@SIDFornitore", SIDFornitore.ToString)
            SqlCommand.Parameters.AddWithValue("@SIDContratto", SIDContratto.ToString)
            Try
                ' A query failure sets Errore and leads to the access-denied node rather than a
                ' message box.
                SqlDataReader = SqlCommand.ExecuteReader()
            Catch exSQL As Exception
                Errore = True
                MessaggioErrore = exSQL.Message
            End Try

            If Not Errore Then

                With SqlDataReader
                    If .HasRows Then
                        .Read()
                        SIDCopertura = .GetGuid(0)
                        ' This uses the same label rule: trimmed description plus the localized
                        ' default suffix in parentheses.
                        chiave = Trim(.GetString(1)) & " (" & My.Resources.Predefinita & ")"

                        NodoFiglio = NodoPadre.FirstNode
                        Esiste = False
                        ' The node is added directly when the parent has no children; otherwise a
                        ' matching child is looked for first.
                        If NodoPadre.FirstNode Is Nothing Then
                            NodoCorrente = NodoPadre.Nodes.Add(chiave)
                            NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.CopertureContrattoFornitore)
                            NodoCorrente.Tag.NomeServer = NomeServer
                            NodoCorrente.Tag.NomeDataBase = NomeDataBase
                            NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                            NodoCorrente.Tag.SIDOrganizzazione = SIDOrganizzazione
                            NodoCorrente.Tag.SIDFornitore = SIDFornitore
                            NodoCorrente.Tag.SIDContratto = SIDContratto
                            NodoCorrente.Tag.SIDCopertura = SIDCopertura
                            NodoCorrente.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_COPERTURA)
                            NodoCorrente.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_COPERTURA)
                        Else
                            ' This is the same scan as above: children are walked by NextNode,
                            ' each one whose SIDCopertura matches is renamed, and the last match
                            ' is kept as NodoCorrente.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If NodoFiglio.Tag.SIDCopertura.ToString = SIDCopertura.ToString Then
                                    Esiste = True
                                    NodoCorrente = NodoFiglio
                                    NodoCorrente.Text = chiave
                                End If

                                NodoFiglio = NodoFiglio.NextNode
                            Next

                            If Not Esiste Then
                                'Aggiunge il nodo Copertura
                                NodoCorrente = NodoPadre.Nodes.Add(chiave)
                                ' Besides the parent's settings, the Tag stores all four keys,
                                ' including SIDFornitore, which the other variant's nodes do not
                                ' carry.
                                NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.CopertureContrattoFornitore)
                                NodoCorrente.Tag.NomeServer = NomeServer
                                NodoCorrente.Tag.NomeDataBase = NomeDataBase
                                NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                                NodoCorrente.Tag.SIDOrganizzazione = SIDOrganizzazione
                                NodoCorrente.Tag.SIDFornitore = SIDFornitore
                                NodoCorrente.Tag.SIDContratto = SIDContratto
                                NodoCorrente.Tag.SIDCopertura = SIDCopertura
                                NodoCorrente.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_COPERTURA)
                                NodoCorrente.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_COPERTURA)
                            End If
                        End If
                    End If
                    .Close()
                End With
            Else
                ' This is the query-failure marker, shown in red with the forbidden icon and
                ' without keys in its Tag.
                NodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoCorrente.ForeColor = Color.Red
                NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                NodoCorrente.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                NodoCorrente.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_COPERTURA_VIETATA)
            End If
            Finally
            ' The connection is closed on both the success and the access-denied paths, and also
            ' when an exception escapes the tree building.
            SqlConnection.Close()
            End Try
        Else
            ' This is shown only when Open failed, and the tree is left unchanged.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub
#End Region

End Class
