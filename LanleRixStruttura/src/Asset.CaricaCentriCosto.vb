' Fills a tree node for an organization with cost-centre child nodes read from the CentriCosto
' table of the SQL Server database named in the node's Tag. CaricaCentriCosto loads all of the
' organization's cost centres and calls CaricaCentriSubCostoPrimoValore on each resulting node.
' When a progress bar is set, a count query runs first to size it. CaricaCentriCostoPrimoValore
' loads only the row whose key is GUID_SISTEMA. Both methods copy the server, database,
' configuration, version, organization and cost-centre keys into each child's TipoNodo Tag, and
' they rename existing children with the same key instead of adding duplicates. A query failure
' adds a red access-denied child instead of data.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Reloads the cost-centre children of NodoPadre. Its Tag must expose NomeServer, NomeDataBase,
    ''' ConfigurazioneLanleRix, VersioneDataBase and SIDOrganizzazione. Because the Tag is
    ''' late-bound, a missing member fails only at run time, not at compile time.
    ''' </summary>
    Private Sub CaricaCentriCosto(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        Dim Figlio As New System.Windows.Forms.TreeNode
        Dim I As Long
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim CentriCosto As System.Windows.Forms.TreeNode
        Dim TrovatoNodo As Boolean
        Dim ULast As Long
        Dim LineStartAuto As Boolean
        Dim k As Long
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' The opened flag is set before any query, so it stays set even if the connection or a
        ' query fails later.
        NodoPadre.Tag.NodoAperto = True

        ' The hourglass cursor and BeginUpdate are paired with MostraCursoreDefault and EndUpdate
        ' in the Finally block, so every path after this point restores the cursor and tree
        ' repainting.
        RaiseEvent MostraCursoreClessidra()

        Albero.BeginUpdate()

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        If NodoPadre.FirstNode IsNot Nothing Then
            CentriCosto = NodoPadre.FirstNode
            I = NodoPadre.LastNode.Index
            For k = NodoPadre.FirstNode.Index To I
                Figlio = CentriCosto
                If k <> I Then
                    CentriCosto = CentriCosto.NextNode
                End If
                If Figlio.Tag.TipoNodo = TipoNodoAlberoStruttura.ACCESSO_NEGATO Then
                    Figlio.Remove()
                End If
            Next
        End If

        ' The outer Try exists so that its Finally cleanup runs on every path. A failed Open is
        ' caught separately just below.
        Dim Connection As New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
        Dim myReader As SqlDataReader
        Dim Stm As String = ""

        Dim OpenError As Boolean
        Dim OpenMessage As String
        Dim CommandError As Boolean
        Dim CommandMessage As String
        ' An open failure is recorded rather than thrown, so the code below can report it in a
        ' message box and still reach the Finally.
        Try
            Connection.Open()
        Catch Er As Exception
            OpenError = True
            OpenMessage = Er.Message
        End Try

        If Not OpenError Then

            ' The count query runs only when a progress bar was supplied. Without one,
            ' LineStartAuto stays False and CommandError is forced False, so the listing query
            ' still runs.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then

                LineStartAuto = True
                ProgressBarCaricamentoDati_internal.Visible = True

                Stm = "Select count(*) as NumeroRecord"
                Stm = Stm & " from CentriCosto"
                Stm = Stm & " where SIDOrganizzazione = @SIDOrganizzazione"

                Dim Command As New SqlCommand(Stm, Connection)
                Command.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)

                Try
                    myReader = Command.ExecuteReader()
                Catch Er As Exception
                    CommandError = True
                    CommandMessage = Er.Message
                End Try

                If Not CommandError Then
                    With myReader
                        If .HasRows Then
                            .Read()
                            ' count(*) comes back as int, so GetInt32 matches. The count becomes
                            ' the bar's Maximum; for example, 12 cost centres give Maximum 12.
                            ULast = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = ULast
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' A failed count query adds an access-denied child and leaves CommandError
                    ' True, which also skips the listing query below.
                    Figlio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Figlio.ForeColor = Color.Red
                    Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ACCESSO_NEGATO)
                    Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO)
                    Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO)
                End If
            Else
                LineStartAuto = False
                CommandError = False
            End If

            If Not CommandError Then

                If LineStartAuto Then
                    k = 0
                    ProgressBarCaricamentoDati_internal.Value = k
                End If

                ' Rows arrive sorted by description, so new children are appended in that order.
                ' Existing children keep their position and only have their text updated.
                Stm = "Select SIDCentroCosto, DescrizioneCentroCosto"
                Stm = Stm & " from CentriCosto"
                Stm = Stm & " where SIDOrganizzazione = @SIDOrganizzazione"
                Stm = Stm & " order by DescrizioneCentroCosto"

                Dim Command As New SqlCommand(Stm, Connection)
                Command.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)

                Try
                    myReader = Command.ExecuteReader()
                Catch Er As Exception
                    CommandError = True
                    CommandMessage = Er.Message
                End Try

                If Not CommandError Then
                    With myReader
                        If .HasRows Then
                            While .Read()
                                If LineStartAuto Then
                                    k += 1
                                    ' This guard keeps Value within Maximum if rows were added
                                    ' between the count and this query. With Maximum 12, a
                                    ' thirteenth row leaves the bar at 12 instead of setting an
                                    ' out-of-range Value.
                                    If k <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = k
                                    End If
                                End If
                                Dim SIDCentroCosto As Guid = .GetGuid(0)
                                Dim DescrizioneCentroCosto As String = Trim(.GetString(1))
                                ' The GUID_SISTEMA row shows a fixed localized label instead of
                                ' its stored description.
                                If SIDCentroCosto = GUID_SISTEMA Then
                                    DescrizioneCentroCosto = My.Resources.Centro_di_costo_primo_livello_non_definito
                                End If

                                ' Scans every existing child for the same cost-centre key,
                                ' comparing keys as strings. The scan includes children added for
                                ' earlier rows. The loop does not stop at a match, so if several
                                ' children share the key, the last one is renamed and used.
                                CentriCosto = NodoPadre.FirstNode
                                TrovatoNodo = False
                                If NodoPadre.FirstNode Is Nothing Then
                                    Figlio = NodoPadre.Nodes.Add(DescrizioneCentroCosto)
                                    ' The child's Tag carries the connection details and both
                                    ' keys, so later loads started from this node need nothing
                                    ' from the parent.
                                    Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoCentroCosto)
                                    Figlio.Tag.NomeServer = NomeServer
                                    Figlio.Tag.NomeDataBase = NomeDataBase
                                    Figlio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Figlio.Tag.VersioneDataBase = VersioneDataBase
                                    Figlio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    Figlio.Tag.SIDCentroCosto = SIDCentroCosto
                                    Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO)
                                    Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO)
                                Else
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If CentriCosto.Tag.SIDCentroCosto.ToString = SIDCentroCosto.ToString Then
                                            TrovatoNodo = True
                                            Figlio = CentriCosto
                                            Figlio.Text = DescrizioneCentroCosto
                                        End If
                                        CentriCosto = CentriCosto.NextNode
                                    Next
                                    If Not TrovatoNodo Then
                                        Figlio = NodoPadre.Nodes.Add(DescrizioneCentroCosto)
                                        Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoCentroCosto)
                                        Figlio.Tag.NomeServer = NomeServer
                                        Figlio.Tag.NomeDataBase = NomeDataBase
                                        Figlio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Figlio.Tag.VersioneDataBase = VersioneDataBase
                                        Figlio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        Figlio.Tag.SIDCentroCosto = SIDCentroCosto
                                        Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO)
                                        Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO)
                                    End If
                                End If

                                ' Called for every row, whether the node was just created or
                                ' reused.
                                CaricaCentriSubCostoPrimoValore(Figlio)

                            End While
                        End If
                        .Close()
                    End With
                Else
                    ' Only a failure of the listing query reaches this branch. A failed count
                    ' query has already added its own placeholder and skipped this whole block.
                    Figlio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Figlio.ForeColor = Color.Red
                    Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ACCESSO_NEGATO)
                    Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO)
                    Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO)
                End If
            End If
        Else
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & OpenMessage, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' Runs on every path, including a failed Open, where Close on an unopened connection does
        ' nothing. The progress bar is hidden only if this call showed it.
        Connection.Close()
        If LineStartAuto Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        Albero.EndUpdate()

        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

    ''' <summary>
    ''' Ensures NodoPadre has a child for the organization's GUID_SISTEMA cost centre, querying only
    ''' that one row. Unlike CaricaCentriCosto, it does not change the cursor, the progress bar, the
    ''' tree's BeginUpdate state or the parent's opened flag. It also does not remove earlier
    ''' access-denied children.
    ''' </summary>
    Private Sub CaricaCentriCostoPrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        Dim Figlio As New System.Windows.Forms.TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim I As Integer
        Dim CentriCosto As System.Windows.Forms.TreeNode
        Dim TrovatoNodo As Boolean
        Dim SP As New SP(ConnectionTimeOut_internal)

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        Dim Connection As New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Dim myReader As SqlDataReader
        Dim Stm As String
        Dim OpenError As Boolean
        Dim OpenMessage As String
        ' An open failure only produces a message box. The Try/Finally that closes the connection
        ' is entered only after a successful open.
        Try
            Connection.Open()
        Catch Er As Exception
            OpenError = True
            OpenMessage = Er.Message
        End Try

        If Not OpenError Then
            Try
            Stm = "Select SIDCentroCosto, DescrizioneCentroCosto"
            Stm = Stm & " from CentriCosto"
            Stm = Stm & " where SIDOrganizzazione = @SIDOrganizzazione"
            Stm = Stm & "   and SIDCentroCosto = @SIDCentroCosto"

            Dim Command As New SqlCommand(Stm, Connection)
            Command.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            ' The key is fixed to GUID_SISTEMA, so at most one row is expected, and only the first
            ' row is read.
            Command.Parameters.AddWithValue("@SIDCentroCosto", GUID_SISTEMA.ToString)

            Dim CommandError As Boolean
            Dim CommandMessage As String
            Try
                myReader = Command.ExecuteReader()
            Catch Er As Exception
                CommandError = True
                CommandMessage = Er.Message
            End Try

            If Not CommandError Then
                With myReader
                    ' If no row matches, nothing is added and the children stay as they were.
                    If .HasRows Then
                        .Read()
                        Dim SIDCentroCosto As Guid = .GetGuid(0)
                        Dim DescrizioneCentroCosto As String = Trim(.GetString(1))
                        ' The query filters on GUID_SISTEMA, so a row that matches here gets the
                        ' localized label instead of its stored description.
                        If SIDCentroCosto = GUID_SISTEMA Then
                            DescrizioneCentroCosto = My.Resources.Centro_di_costo_primo_livello_non_definito
                        End If

                        CentriCosto = NodoPadre.FirstNode
                        TrovatoNodo = False
                        If NodoPadre.FirstNode Is Nothing Then
                            Figlio = NodoPadre.Nodes.Add(DescrizioneCentroCosto)
                            Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoCentroCosto)
                            Figlio.Tag.NomeServer = NomeServer
                            Figlio.Tag.NomeDataBase = NomeDataBase
                            Figlio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Figlio.Tag.VersioneDataBase = VersioneDataBase
                            Figlio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Figlio.Tag.SIDCentroCosto = SIDCentroCosto
                            Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO)
                            Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO)
                        Else
                            ' Uses the same match-and-rename scan as CaricaCentriCosto. Every
                            ' child is visited, and a child with the same key is renamed instead
                            ' of a second one being added.
                            For I = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If CentriCosto.Tag.SIDCentroCosto.ToString = SIDCentroCosto.ToString Then
                                    TrovatoNodo = True
                                    Figlio = CentriCosto
                                    Figlio.Text = DescrizioneCentroCosto
                                End If
                                CentriCosto = CentriCosto.NextNode
                            Next
                            If Not TrovatoNodo Then
                                Figlio = NodoPadre.Nodes.Add(DescrizioneCentroCosto)
                                Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoCentroCosto)
                                Figlio.Tag.NomeServer = NomeServer
                                Figlio.Tag.NomeDataBase = NomeDataBase
                                Figlio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Figlio.Tag.VersioneDataBase = VersioneDataBase
                                Figlio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Figlio.Tag.SIDCentroCosto = SIDCentroCosto
                                Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO)
                                Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO)
                            End If
                        End If

                    End If
                    .Close()
                End With
            Else
                ' A failed query adds a red access-denied child, which the next CaricaCentriCosto
                ' run removes before reloading.
                Figlio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Figlio.ForeColor = Color.Red
                Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ACCESSO_NEGATO)
                Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO)
                Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO)
            End If

            Finally
            ' Closes the connection whether or not the query succeeded.
            Connection.Close()
            End Try
        Else
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & OpenMessage, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub

End Class
