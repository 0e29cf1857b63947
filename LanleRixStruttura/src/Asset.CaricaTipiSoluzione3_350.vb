' Builds the third-level solution-type children of a tree node by reading the TipiSoluzione3 table
' for the organisation and the first- and second-level types stored in the parent node's Tag. One
' routine loads only the alphabetically first row; the other loads every row and shows progress on
' an optional progress bar. Both match existing children by SIDTipoSoluzione3, renaming a match or
' appending a new node that carries the parent's context plus its own SID. A failed query adds a
' red access-denied node tagged NessunoTipo, which the full load deletes before it reloads.
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports System.Data.SqlClient

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Dichiarazioni private"

#End Region

#Region "Procedure e funzioni private"

    ''' <summary>
    ''' Adds or renames at most one child: the first TipiSoluzione3 row by description for the
    ''' parent's organisation and level-1 and level-2 types. If the full load runs later, it matches
    ''' this child by SID and reuses it rather than adding a duplicate.
    ''' </summary>
    Private Sub CaricaTipiSoluzione3_350PrimoValore(ByRef NodoPadre As TreeNode)
        Dim NodoTreeView As New TreeNode
        Dim NomeServer, NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim i As Int32
        Dim TrovatoNodo As Boolean
        Dim appNodo As TreeNode
        Dim cn As SqlConnection
        Dim cmdAppoggio As SqlCommand
        Dim rdAppoggio As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""
        Dim MyQry As String
        Dim SIDOrganizzazione, SIDTipoSoluzione1, SIDTipoSoluzione2 As Guid
        Dim SIDTipoSoluzione3 As Guid
        Dim DescrizioneTipoSoluzione3 As String
        ' The SP object is used here only to build the connection string, with the control's own
        ' timeout.
        Dim sp As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' The parent Tag is read late-bound, so it must expose all seven of these properties; they
        ' are copied unchanged into the Tag of any child created below.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDTipoSoluzione1 = NodoPadre.Tag.SIDTipoSoluzione1
        SIDTipoSoluzione2 = NodoPadre.Tag.SIDTipoSoluzione2

        ' *************************************

        ' Connessione al database
        cn = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))
        ' A failed open is recorded instead of thrown, so the query block is skipped and the
        ' message box at the end reports the error.
        Try
            cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        ' *************************************

        If Not Errore Then
            ' The Finally closes the connection whatever happens while querying or building nodes.
            Try
            ' Controllo se ho accesso ai dati del database
            MyQry = "Select SIDTipoSoluzione3, DescrizioneTipoSoluzione3"
            MyQry &= " from TipiSoluzione3"

            ' The three parameters limit the rows to the third-level types under this parent's
            ' level-2 type.
            MyQry &= " where SIDOrganizzazione = @SIDOrganizzazione"
            MyQry &= "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
            MyQry &= "   and SIDTipoSoluzione2 = @SIDTipoSoluzione2"

            ' Because of this ordering, the single row read below is the one whose description
            ' sorts first.
            MyQry &= " order by DescrizioneTipoSoluzione3"

            cmdAppoggio = New SqlCommand(MyQry, cn)
            cmdAppoggio.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            cmdAppoggio.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1)
            cmdAppoggio.Parameters.AddWithValue("@SIDTipoSoluzione2", SIDTipoSoluzione2)
            ' An execution failure is treated as having no read permission, which produces the red
            ' placeholder node rather than a message box.
            Try
                rdAppoggio = cmdAppoggio.ExecuteReader
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try

            If Not Errore Then
                With rdAppoggio
                    ' With an empty result nothing is added. Otherwise only one Read is done, so
                    ' any further rows are ignored.
                    If .HasRows Then
                        .Read()

                        SIDTipoSoluzione3 = .GetGuid(0)
                        DescrizioneTipoSoluzione3 = Trim(.GetString(1))

                        ' appNodo walks the siblings through NextNode. The For counter only sets
                        ' how many steps the walk takes.
                        appNodo = NodoPadre.FirstNode

                        TrovatoNodo = False
                        ' With no children there is nothing to match, so the node is added
                        ' directly.
                        If NodoPadre.FirstNode Is Nothing Then
                            NodoTreeView = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione3)

                            ' The Tag repeats the parent's context and adds this row's SID, so
                            ' that expanding this node later can query its own level.
                            NodoTreeView.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione3)
                            NodoTreeView.Tag.NomeServer = NomeServer
                            NodoTreeView.Tag.NomeDataBase = NomeDataBase
                            NodoTreeView.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoTreeView.Tag.VersioneDataBase = VersioneDataBase
                            NodoTreeView.Tag.SIDOrganizzazione = SIDOrganizzazione
                            NodoTreeView.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1
                            NodoTreeView.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2
                            NodoTreeView.Tag.SIDTipoSoluzione3 = SIDTipoSoluzione3

                            ' IndexOfKey returns -1 when the key is absent from the image list.
                            NodoTreeView.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
                            NodoTreeView.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
                        Else
                            ' The range covers the child count; for example, children with indices
                            ' 0 to 2 give three steps, and appNodo is Nothing after the last one.
                            ' The loop does not stop at a match, so every child with this SID is
                            ' renamed, and the last match is kept.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If appNodo.Tag.SIDTipoSoluzione3 = SIDTipoSoluzione3 Then
                                    TrovatoNodo = True
                                    NodoTreeView = appNodo
                                    ' Refreshing the text makes a description changed in the
                                    ' database show on the existing node.
                                    NodoTreeView.Text = DescrizioneTipoSoluzione3
                                End If
                                appNodo = appNodo.NextNode
                            Next
                            ' A new node is appended after the existing children.
                            If Not TrovatoNodo Then
                                NodoTreeView = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione3)

                                NodoTreeView.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione3)
                                NodoTreeView.Tag.NomeServer = NomeServer
                                NodoTreeView.Tag.NomeDataBase = NomeDataBase
                                NodoTreeView.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoTreeView.Tag.VersioneDataBase = VersioneDataBase
                                NodoTreeView.Tag.SIDOrganizzazione = SIDOrganizzazione
                                NodoTreeView.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1
                                NodoTreeView.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2
                                NodoTreeView.Tag.SIDTipoSoluzione3 = SIDTipoSoluzione3

                                NodoTreeView.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
                                NodoTreeView.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
                            End If
                        End If
                    End If

                    ' The reader is closed here, before the Finally closes the connection.
                    .Close()
                End With
            Else
                ' Non ho diritto a leggere dal database
                NodoTreeView = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)

                ' The NessunoTipo type marks this placeholder so that CaricaTipiSoluzione3_350
                ' removes it before reloading.
                NodoTreeView.ForeColor = Color.Red
                NodoTreeView.Tag = New TipoNodo(TipoNodoAlberoStruttura.NessunoTipo)

                NodoTreeView.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                NodoTreeView.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
            End If

            ' *************************************

            ' Chiusura connessione al database
            Finally
            ' This runs only when the open succeeded, because the whole Try sits inside the Not
            ' Errore branch.
            cn.Close()
            End Try
        Else
            ' Only a failed connection reaches this message box. A failed query shows the red node
            ' instead.
            MsgBox(My.Resources.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Full load of the third-level children. It marks the parent as opened, deletes earlier
    ''' access-denied placeholders, and optionally counts the rows for the progress bar. It then
    ''' renames or appends one child per row. Children whose SID is no longer returned are left in
    ''' the tree.
    ''' </summary>
    Private Sub CaricaTipiSoluzione3_350(ByRef NodoPadre As TreeNode)
        Dim NodoTreeView As New TreeNode
        Dim NomeServer, NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        ' i serves first as the counter of the placeholder-removal loop and later as the progress
        ' counter, which is reset to 0 before use.
        Dim i, UltimoIndice As Int64
        Dim TrovatoNodo As Boolean
        Dim appNodo As TreeNode
        Dim cn As SqlConnection
        Dim cmdAppoggio As SqlCommand
        Dim rdAppoggio As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""
        Dim MyQry As String
        Dim SIDOrganizzazione, SIDTipoSoluzione1, SIDTipoSoluzione2 As Guid
        Dim SIDTipoSoluzione3 As Guid
        Dim DescrizioneTipoSoluzione3 As String
        Dim TotaleRecord As Int64
        Dim CaricaNumeroRecord As Boolean
        Dim sp As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Il nodo padre è già aperto
        NodoPadre.Tag.NodoAperto = True

        ' The hourglass event is paired with MostraCursoreDefault in the Finally, so the cursor is
        ' restored even when an exception is thrown.
        RaiseEvent MostraCursoreClessidra()
        ' Redrawing is suspended while nodes are removed and added. The Finally calls EndUpdate to
        ' match.
        Albero.BeginUpdate()
        ' Everything from here to the end is inside this Try, so the cleanup in the Finally always
        ' runs.
        Try

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDTipoSoluzione1 = NodoPadre.Tag.SIDTipoSoluzione1
        SIDTipoSoluzione2 = NodoPadre.Tag.SIDTipoSoluzione2

        ' *************************************

        If Not (NodoPadre.FirstNode Is Nothing) Then
            ' The last index is captured once, before any removal shifts the remaining siblings'
            ' indices.
            appNodo = NodoPadre.FirstNode
            UltimoIndice = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To UltimoIndice
                NodoTreeView = appNodo
                ' The loop moves to the next sibling before the current node may be removed, since
                ' a removed node is detached from its siblings. It does not advance past the last
                ' child.
                If i <> UltimoIndice Then
                    appNodo = appNodo.NextNode
                End If
                ' Every child's Tag must expose TipoNodo. Only NessunoTipo placeholders are
                ' deleted, so repeated failed loads do not pile up red nodes.
                If NodoTreeView.Tag.TipoNodo = TipoNodoAlberoStruttura.NessunoTipo Then
                    ' Cancello il nodo
                    NodoTreeView.Remove()
                End If
            Next
        End If

        ' *************************************

        ' Connessione al database
        cn = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))
        ' As in the first-value routine, an open failure only sets Errore and MessaggioErrore.
        Try
            cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        ' *************************************

        If Not Errore Then
            ' *************************************

            ' *************************************
            ' CONTROLLO COQUANTI RECORD DEVO CARICARE
            ' *************************************

            If Not Me.ProgressBarCaricamentoDati_internal Is Nothing Then
                ' Devo caricare il numero dei record dei tipi soluzione
                ' e lo devo far vedere nella progressbar
                CaricaNumeroRecord = True
                ' The progress bar is shown only when one has been assigned to the control. The
                ' Finally hides it again.
                Me.ProgressBarCaricamentoDati_internal.Visible = True

                ' The count uses the same filter as the main query, so the maximum equals the
                ' number of rows expected.
                MyQry = "Select count(*) as NumeroRecord"
                MyQry &= " from TipiSoluzione3"

                MyQry &= " where SIDOrganizzazione = @SIDOrganizzazione"
                MyQry &= "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                MyQry &= "   and SIDTipoSoluzione2 = @SIDTipoSoluzione2"

                cmdAppoggio = New SqlCommand(MyQry, cn)
                cmdAppoggio.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                cmdAppoggio.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1)
                cmdAppoggio.Parameters.AddWithValue("@SIDTipoSoluzione2", SIDTipoSoluzione2)
                Try
                    rdAppoggio = cmdAppoggio.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    MessaggioErrore = ex.Message
                End Try

                If Not Errore Then
                    With rdAppoggio
                        If .HasRows Then
                            .Read()

                            ' count(*) returns an int, hence GetInt32. The value is widened into
                            ' TotaleRecord and then used as Maximum.
                            TotaleRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = TotaleRecord
                        Else
                            ' This branch sets a maximum of 0 so that the guard in the read loop
                            ' skips every update.
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If

                        .Close()
                    End With
                Else
                    ' Non ho diritto a leggere dal database
                    NodoTreeView = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)

                    ' If the count fails, Errore stays True, so the main query is skipped and no
                    ' message box appears; only this red node is shown.
                    NodoTreeView.ForeColor = Color.Red
                    NodoTreeView.Tag = New TipoNodo(TipoNodoAlberoStruttura.NessunoTipo)

                    NodoTreeView.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                    NodoTreeView.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                End If
            Else
                ' With no progress bar there is nothing to count, and the main query runs
                ' directly.
                CaricaNumeroRecord = False

                ' Non devo caricare il numero dei record
                Errore = False
            End If

            ' *************************************

            If Not Errore Then
                ' The progress bar starts from 0 for each load.
                If CaricaNumeroRecord Then
                    i = 0
                    ProgressBarCaricamentoDati_internal.Value = i
                End If

                ' *************************************
                ' LEGGO I TIPI SOLUZIONE DI TERZO LIVELLO PRESENTI IN ORGANIZZAZIONE
                ' *************************************

                MyQry = "Select SIDTipoSoluzione3, DescrizioneTipoSoluzione3"
                MyQry &= " from TipiSoluzione3"

                MyQry &= " where SIDOrganizzazione = @SIDOrganizzazione"
                MyQry &= "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                MyQry &= "   and SIDTipoSoluzione2 = @SIDTipoSoluzione2"

                ' Rows arrive sorted, but new nodes are appended after existing ones, while
                ' existing nodes keep their position.
                MyQry &= " order by DescrizioneTipoSoluzione3"

                cmdAppoggio = New SqlCommand(MyQry, cn)
                cmdAppoggio.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                cmdAppoggio.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1)
                cmdAppoggio.Parameters.AddWithValue("@SIDTipoSoluzione2", SIDTipoSoluzione2)
                Try
                    ' An execution failure here again leads to the access-denied node below.
                    rdAppoggio = cmdAppoggio.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    MessaggioErrore = ex.Message
                End Try

                If Not Errore Then
                    With rdAppoggio
                        If .HasRows Then
                            While .Read
                                If CaricaNumeroRecord Then
                                    i += 1
                                    ' The guard keeps Value within Maximum, which ProgressBar
                                    ' requires. For example, if Maximum is 3 and a fourth row
                                    ' appears after the count, i becomes 4 and the update is
                                    ' skipped.
                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = i
                                    End If
                                End If

                                SIDTipoSoluzione3 = .GetGuid(0)
                                DescrizioneTipoSoluzione3 = Trim(.GetString(1))

                                ' The search restarts at the first child for each row. The
                                ' children include nodes appended for earlier rows, so those are
                                ' compared too.
                                appNodo = NodoPadre.FirstNode

                                TrovatoNodo = False
                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoTreeView = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione3)

                                    NodoTreeView.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione3)
                                    NodoTreeView.Tag.NomeServer = NomeServer
                                    NodoTreeView.Tag.NomeDataBase = NomeDataBase
                                    NodoTreeView.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoTreeView.Tag.VersioneDataBase = VersioneDataBase
                                    NodoTreeView.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NodoTreeView.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1
                                    NodoTreeView.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2
                                    NodoTreeView.Tag.SIDTipoSoluzione3 = SIDTipoSoluzione3

                                    NodoTreeView.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
                                    NodoTreeView.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
                                Else
                                    ' IndiceFiglio only counts the steps. Matching is by SID,
                                    ' which is how a node created by the first-value routine is
                                    ' found and reused.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If appNodo.Tag.SIDTipoSoluzione3 = SIDTipoSoluzione3 Then
                                            TrovatoNodo = True
                                            NodoTreeView = appNodo
                                            ' Every matching child is renamed. NodoTreeView ends
                                            ' up holding the last match.
                                            NodoTreeView.Text = DescrizioneTipoSoluzione3
                                        End If
                                        appNodo = appNodo.NextNode
                                    Next
                                    If Not TrovatoNodo Then
                                        ' No child has this SID, so a new node is appended with
                                        ' the same Tag contents as in the first-value routine.
                                        NodoTreeView = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione3)

                                        NodoTreeView.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione3)
                                        NodoTreeView.Tag.NomeServer = NomeServer
                                        NodoTreeView.Tag.NomeDataBase = NomeDataBase
                                        NodoTreeView.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoTreeView.Tag.VersioneDataBase = VersioneDataBase
                                        NodoTreeView.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoTreeView.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1
                                        NodoTreeView.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2
                                        NodoTreeView.Tag.SIDTipoSoluzione3 = SIDTipoSoluzione3

                                        NodoTreeView.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
                                        NodoTreeView.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
                                    End If
                                End If
                            End While
                        End If

                        ' The reader is closed before the Finally closes the connection.
                        .Close()
                    End With
                Else
                    ' Non ho diritto a leggere dal database
                    NodoTreeView = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)

                    ' Red text and the NessunoTipo tag let the next load find and remove this
                    ' placeholder.
                    NodoTreeView.ForeColor = Color.Red
                    NodoTreeView.Tag = New TipoNodo(TipoNodoAlberoStruttura.NessunoTipo)

                    NodoTreeView.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                    NodoTreeView.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                End If
            End If

            ' *************************************
        Else
            ' This message is shown only when the connection could not be opened.
            MsgBox(My.Resources.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
        End If

        Finally
        ' cn is still Nothing if an exception occurs before it is created, for example when the
        ' parent Tag lacks one of the properties read above.
        If Not cn Is Nothing Then cn.Close()

        ' Nasconde la progressbar
        If CaricaNumeroRecord Then
            ' The bar is hidden only when this load made it visible.
            Me.ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' This closes the BeginUpdate made before the Try, so the tree repaints once with all
        ' changes.
        Albero.EndUpdate()
        ' Raised last, after redrawing resumes, to undo the hourglass set at the start.
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

#End Region

End Class
