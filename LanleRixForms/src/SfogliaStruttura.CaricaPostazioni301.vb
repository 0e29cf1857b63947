' Fills a room node of the structure tree with the room's workstations from the Postazioni table,
' keeping the child nodes already there and adding only the missing ones. When a progress bar
' exists, a first query counts the room's rows to size it. A second query then reads the rows
' sorted by description. Both queries filter on the six SID values in the parent node's Tag, and
' each new child copies those values along with the configuration. Placeholder children from an
' earlier attempt are removed first, and a failed query leaves a new red placeholder that the next
' call removes. In hardware search mode each workstation node is also passed to the hardware
' loaders, and the node matching NodoEspandi is selected and expanded.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliComuni.Funzioni
Imports LanleRix.Registry.Reg
Imports DormeNix.RemoteMethods
Imports DormeNix.Metadata
Imports LanleRix.ImageControls
Imports LanleRixCon.MetodiRemoti

Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl

#Region "Variabili private"

#End Region

#Region "Metodi Private"

    ''' <summary>
    ''' Loads the workstations of the room in NodoPadre as its children, merging them with the
    ''' children already there. NodoPadre.Tag must expose NodoAperto, ConfigurazioneLanleRix and the
    ''' SID fields down to SIDRoom. NodoEspandi may be Nothing.
    ''' </summary>
    Private Sub CaricaPostazioni301(ByRef NodoPadre As TreeNode, _
            ByRef NodoEspandi As TreeNode)
        '
        Dim i As Long
        Dim IndiceUltimoNodo As Long
        Dim k As Long
        Dim j As Boolean
        Dim Nodo As New TreeNode
        Dim NodoScorri As TreeNode
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim MyReader As SqlDataReader
        Dim ErroreConnessione As Boolean
        Dim Errore As Boolean
        Dim ErrorMessage As String
        Dim StringaSQL As String
        Dim SIDPostazione As Guid
        Dim TipoPostazione As TipoPostazioneLegacy
        Dim DescrizionePostazione As String = ""
        Dim Contenitore As Boolean
        Dim c As ConfigurazioneLanleRix
        Dim ErroreStoredProcedure As Boolean
        '
        NodoPadre.Tag.NodoAperto = True
        ' Stops repainting while children are removed and added. The Finally block always calls
        ' EndUpdate, so an exception cannot leave the tree frozen. NodoAperto has already been set
        ' to True above, even if loading later fails.
        Albero.BeginUpdate()
        Try
        c = NodoPadre.Tag.ConfigurazioneLanleRix
        ' Removes placeholder children (NodoVuoto), such as a red access-denied node left by an
        ' earlier failed query, so that only workstation nodes are left for the SID comparison
        ' further down. The index range is fixed before the loop starts.
        If NodoPadre.FirstNode IsNot Nothing Then
            NodoScorri = NodoPadre.FirstNode
            IndiceUltimoNodo = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To IndiceUltimoNodo
                Nodo = NodoScorri
                ' The cursor moves to the next sibling before the current node is removed, because
                ' a detached node no longer leads to its sibling. For example, with children 0..2
                ' where child 1 is a placeholder, the cursor is already on child 2 when child 1 is
                ' removed.
                If i <> IndiceUltimoNodo Then
                    NodoScorri = NodoScorri.NextNode
                End If
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.NodoVuoto Then
                    Nodo.Remove()
                End If
            Next
        End If
        ' If opening the connection fails, only the message is kept. No query runs, and the user
        ' sees it in the message box at the end.
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            ErrorMessage = ex.Message
        End Try
        '
        If Not ErroreConnessione Then
            '
            If ProgressBarCaricamentoDati IsNot Nothing Then
                '
                ErroreStoredProcedure = True
                '
                ProgressBarCaricamentoDati.Visible = True
                '
                StringaSQL = "Select Count(*) as NumeroRecord"
                ' The counting query runs only when a progress bar exists. It uses the same
                ' six-SID filter as the main query below, so its total sets the progress bar's
                ' Maximum for the rows that follow.
                StringaSQL += " from Postazioni"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDArea = @SIDArea"
                StringaSQL += "   and SIDSito = @SIDSito"
                StringaSQL += "   and SIDBuilding = @SIDBuilding"
                StringaSQL += "   and SIDPiano = @SIDPiano"
                StringaSQL += "   and SIDRoom = @SIDRoom"
                '
                Comando = New SqlCommand(StringaSQL, Connessione)
                ' Each SID is sent as the string form of the value in the parent's Tag.
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Comando.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                Comando.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
                Comando.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
                Comando.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
                Comando.Parameters.AddWithValue("@SIDRoom", NodoPadre.Tag.SIDRoom.ToString)
                '
                Try
                    MyReader = Comando.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    ErrorMessage = ex.Message
                End Try
                '
                If Not Errore Then
                    With MyReader
                        ' The row count from the first column becomes the bar's Maximum. If no row
                        ' comes back, Maximum is 0, and the cap in the read loop then keeps Value
                        ' from ever being set.
                        If .HasRows Then
                            .Read()
                            i = .GetInt32(0)
                            ProgressBarCaricamentoDati.Maximum = i

                        Else
                            ProgressBarCaricamentoDati.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' A failed count adds a red access-denied child tagged NodoVuoto, and Errore
                    ' stays True, so the main query is skipped.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoVuoto)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                End If
            Else
                ' With no progress bar, both flags are cleared, so the main query runs without any
                ' progress tracking and the Finally block leaves the bar alone.
                ErroreStoredProcedure = False
                Errore = False
            End If
            '
            If Not Errore Then
                If ErroreStoredProcedure Then
                    ' The counter is reset here because i still holds the total from the counting
                    ' query.
                    i = 0
                    ProgressBarCaricamentoDati.Value = i
                End If
                '
                StringaSQL = "Select SIDPostazione, Contenitore, DescrizionePostazione"
                ' Rows come back sorted by description, but new nodes are appended after the
                ' existing children, so existing nodes keep their positions.
                StringaSQL += " from Postazioni"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDArea = @SIDArea"
                StringaSQL += "   and SIDSito = @SIDSito"
                StringaSQL += "   and SIDBuilding = @SIDBuilding"
                StringaSQL += "   and SIDPiano = @SIDPiano"
                StringaSQL += "   and SIDRoom = @SIDRoom"
                StringaSQL += " order by DescrizionePostazione"
                '
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Comando.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                Comando.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
                Comando.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
                Comando.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
                Comando.Parameters.AddWithValue("@SIDRoom", NodoPadre.Tag.SIDRoom.ToString)
                '
                Try
                    MyReader = Comando.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    ErrorMessage = ex.Message
                End Try
                '
                If Not Errore Then
                    With MyReader
                        If .HasRows Then
                            Do While .Read()
                                If ErroreStoredProcedure Then
                                    i = i + 1
                                    ' Value is set only while the counter is within Maximum. For
                                    ' example, with a count of 5 and 6 rows read (the table
                                    ' changed between the two queries), the sixth row does not try
                                    ' to set Value to 6.
                                    If i <= ProgressBarCaricamentoDati.Maximum Then
                                        ProgressBarCaricamentoDati.Value = i
                                    End If
                                End If
                                '
                                SIDPostazione = .GetGuid(0)
                                Contenitore = .GetBoolean(1)
                                ' The Contenitore column only decides which icon the new node
                                ' gets. A matched existing node keeps its icon.
                                If Not Contenitore Then
                                    TipoPostazione = TipoPostazioneLegacy.POSTAZIONE
                                Else
                                    TipoPostazione = TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                                End If
                                DescrizionePostazione = .GetString(2).Trim
                                '
                                NodoScorri = NodoPadre.FirstNode
                                j = False
                                ' A room with no children left gets every row as a new node,
                                ' without any search.
                                If NodoPadre.FirstNode Is Nothing Then
                                    Nodo = NodoPadre.Nodes.Add(DescrizionePostazione)
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Postazione_301)
                                    Select Case TipoPostazione
                                        Case TipoPostazioneLegacy.POSTAZIONE
                                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                                        Case TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                                    End Select
                                    Nodo.Tag.ConfigurazioneLanleRix = c
                                    Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                    Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                    Nodo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                    Nodo.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                    Nodo.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                                    Nodo.Tag.SIDPostazione = SIDPostazione
                                Else
                                    ' Scans every current child, including children added for
                                    ' earlier rows, and compares its SIDPostazione with the row's.
                                    ' A match only refreshes the text. Children with no matching
                                    ' row are left in place, so this merge adds and renames nodes
                                    ' but never deletes them.
                                    For k = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If CType(NodoScorri.Tag.SIDPostazione, Guid) = SIDPostazione Then
                                            j = True
                                            'aggiorno
                                            Nodo = NodoScorri
                                            Nodo.Text = DescrizionePostazione
                                        End If
                                        NodoScorri = NodoScorri.NextNode
                                    Next
                                    ' A workstation not yet in the tree is appended. Its Tag gets
                                    ' the row's SIDPostazione plus the parent's configuration and
                                    ' SIDs, so later loads of this node can build their own
                                    ' filters.
                                    If Not j Then
                                        Nodo = NodoPadre.Nodes.Add(DescrizionePostazione)
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Postazione_301)
                                        Select Case TipoPostazione
                                            Case TipoPostazioneLegacy.POSTAZIONE
                                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                                            Case TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                                        End Select
                                        Nodo.Tag.ConfigurazioneLanleRix = c

                                        Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                        Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                        Nodo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                        Nodo.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                        Nodo.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                                        Nodo.Tag.SIDPostazione = SIDPostazione
                                    End If
                                End If
                                '
                                If NodoEspandi IsNot Nothing Then
                                    If SIDPostazione = CType(NodoEspandi.Tag.SIDPostazione, Guid) Then
                                        Nodo.TreeView.SelectedNode = Nodo
                                        ' Lets pending window messages, including the selection
                                        ' change, run before the hardware for the selected node is
                                        ' loaded.
                                        Application.DoEvents()
                                        '
                                        If TipoRicercaCorrente_internal = TipoRicerca.CERCA_HARDWARE Then
                                            CaricaHardware(Nodo, NodoEspandi)
                                            Nodo.Expand()
                                            Nodo.EnsureVisible()
                                        End If
                                    Else
                                        If TipoRicercaCorrente_internal = TipoRicerca.CERCA_HARDWARE Then
                                            CaricaHardwarePrimoValore(Nodo)
                                        End If
                                    End If
                                Else
                                    If TipoRicercaCorrente_internal = TipoRicerca.CERCA_HARDWARE Then
                                        CaricaHardwarePrimoValore(Nodo)
                                    End If
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' A failed main query leaves the same red NodoVuoto placeholder as a failed
                    ' count. The removal at the start of the next call clears it.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoVuoto)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                End If
            End If
        Else
            ' Shown only when the connection could not be opened. The message joins the resource
            ' texts with the exception message saved in the Catch block.
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ErrorMessage, _
                   MsgBoxStyle.OkOnly, _
                   My.Resources.Attenzione)
        End If
        Finally
        ' Runs on every path, including exceptions. It closes the connection and hides the
        ' progress bar only if this call made it visible.
        If Not Connessione Is Nothing Then Connessione.Close()
        '
        If ErroreStoredProcedure Then
            ProgressBarCaricamentoDati.Visible = False
        End If
        Albero.EndUpdate()
        End Try
        '
    End Sub

#End Region

End Class
