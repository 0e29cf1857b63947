' Loads the floors of a building into the structure tree under a building node, querying the Piani
' table by the node's organization, area, site and building identifiers. Floors already shown are
' matched by SIDPiano and renamed, new floors are added with a tag copied from the parent, and
' access-denied placeholder nodes are removed first. When a node to re-expand is supplied, the
' matching floor is selected, filled via CaricaRooms and expanded. Every other floor goes to
' CaricaRoomsPrimoValore. An optional progress bar is sized by a preliminary count query.
Imports System.Data.SqlClient
Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.StoredProcedures

Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl

#Region "Variabili locali"
#End Region


#Region "Metodi privati"


    ''' <summary>
    ''' NodoPadre must carry a Tag exposing NodoAperto, ConfigurazioneLanleRix and the four SID
    ''' fields. NodoEspandi may be Nothing, in which case no floor is expanded.
    ''' </summary>
    Private Sub CaricaPiani(ByRef NodoPadre As TreeNode, ByRef NodoEspandi As TreeNode)
        Dim Nodo As New TreeNode

        'Trasformo il nodo corrente come aperto, in modo tale che venga proteto in fase di refresh dell'albero
        NodoPadre.Tag.NodoAperto = True

        ' Paired with EndUpdate in the Finally block, so the tree repaints once after all nodes
        ' are added, removed or renamed.
        Albero.BeginUpdate()

        'Variabili locali
        Dim Conf As StoredProcedures.ConfigurazioneLanleRix
        Dim i As Long
        Dim j As Long
        Dim Inizio As Long
        Dim Fine As Long

        ' Kept aside so each new floor node gets the same configuration as its building.
        Conf = NodoPadre.Tag.ConfigurazioneLanleRix

        Dim SottoNodo As TreeNode
        ' Placeholder nodes from an earlier denied load are removed so repeated loads do not stack
        ' them.
        If NodoPadre.FirstNode IsNot Nothing Then
            SottoNodo = NodoPadre.FirstNode

            Inizio = NodoPadre.FirstNode.Index
            Fine = NodoPadre.LastNode.Index

            ' The loop runs once per existing child, from first to last index.
            For i = Inizio To Fine
                Nodo = SottoNodo
                ' The next sibling is taken before the current node may be removed, because a
                ' removed node no longer links to the remaining children.
                If i <> Fine Then
                    SottoNodo = SottoNodo.NextNode
                End If

                If Nodo.Tag.TipoNodo = StoredProcedures.TipoNodoAlberoStruttura.MessaggiVietatiLetturaUtenteConnesso Then
                    Nodo.Remove()
                End If
            Next
        End If

        ' The Finally block closes this connection on every path that enters the Try.
        Dim Connection As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim Errori As Boolean
        Dim TestoErrore As String

        Dim Command As SqlCommand
        Dim DataReader As SqlDataReader

        Dim Errore_internal As Boolean
        Dim Query As String

        Dim SIDPiano As Guid
        Dim DescrizionePiano As String

        Dim EsisteNodo As Boolean

        Dim NumeroRecord As Long
        Dim GestioneProgressBar As Boolean
        ' Everything below runs inside this Try, so the connection, progress bar and tree update
        ' are always released.
        Try

        Try
            Connection.Open()
        Catch ex As Exception
            Errori = True
            TestoErrore = ex.Message
        End Try
        ' A failed Open skips both queries and only shows the message box in the Else branch.
        If Errori = False Then
            ' The count query runs only when a progress bar is attached.
            If ProgressBarCaricamentoDati IsNot Nothing Then
                GestioneProgressBar = True

                ProgressBarCaricamentoDati.Visible = True

                Query = "Select count(*) as NumeroRecord"
                Query = Query & " from Piani"
                Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"
                Query = Query & "   and SIDArea = @SIDArea"
                Query = Query & "   and SIDSito = @SIDSito"
                Query = Query & "   and SIDBuilding = @SIDBuilding"


                Command = New SqlCommand(Query, Connection)
                ' The parent's identifiers are passed as strings. The listing query below uses the
                ' same four filters, so the count matches the rows listed unless the table changes
                ' in between.
                Command.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Command.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                Command.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
                Command.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)

                Try
                    DataReader = Command.ExecuteReader()
                Catch ex As Exception
                    Errore_internal = True
                    TestoErrore = ex.Message
                End Try
                If Errore_internal = False Then
                    With DataReader
                        If .HasRows Then

                            .Read()

                            ' count(*) comes back as a single integer column.
                            NumeroRecord = .GetInt32(0)

                            ProgressBarCaricamentoDati.Maximum = NumeroRecord
                        Else
                            ' With Maximum 0, the cap in the listing loop keeps Value at 0.
                            ProgressBarCaricamentoDati.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' A failed count query adds a red access-denied node and skips the listing
                    ' query, since Errore_internal stays True.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.MessaggiVietatiLetturaUtenteConnesso)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO_VIETATO)
                End If
            Else
                ' Without a progress bar, Errore_internal is reset so the listing below still
                ' runs.
                GestioneProgressBar = False
                Errore_internal = False
            End If
            If Errore_internal = False Then
                If GestioneProgressBar = True Then
                    i = 0
                    ProgressBarCaricamentoDati.Value = i
                End If

                ' Ordering by description only affects where new nodes land, because Nodes.Add
                ' appends and existing nodes keep their position.
                Query = "Select SIDPiano, DescrizionePiano"
                Query = Query & " from Piani"
                Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"
                Query = Query & "   and SIDArea = @SIDArea"
                Query = Query & "   and SIDSito = @SIDSito"
                Query = Query & "   and SIDBuilding = @SIDBuilding"
                Query = Query & " order by DescrizionePiano"


                Command = New SqlCommand(Query, Connection)
                Command.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Command.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                Command.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
                Command.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)

                Try
                    DataReader = Command.ExecuteReader()
                Catch ex As Exception
                    Errore_internal = True
                    TestoErrore = ex.Message
                End Try
                If Errore_internal = False Then
                    With DataReader
                        If .HasRows Then
                            While .Read
                                If GestioneProgressBar = True Then
                                    i = i + 1
                                    ' Value is capped at Maximum. For example, a count of 5
                                    ' followed by 6 listed rows leaves Value at 5 on the sixth row
                                    ' instead of exceeding the range.
                                    If i <= ProgressBarCaricamentoDati.Maximum Then
                                        ProgressBarCaricamentoDati.Value = i
                                    End If
                                End If

                                SIDPiano = .GetGuid(0)
                                ' Trimmed so the node text carries no padding from the column.
                                DescrizionePiano = .GetString(1).Trim

                                ' The scan restarts from the first child for every row read.
                                SottoNodo = NodoPadre.FirstNode

                                EsisteNodo = False
                                ' With no children there is nothing to match, so the floor is
                                ' added directly.
                                If NodoPadre.FirstNode Is Nothing Then
                                    Nodo = NodoPadre.Nodes.Add(DescrizionePiano)
                                    ' The new tag repeats the parent's four identifiers plus
                                    ' SIDPiano, giving the floor node the full key its own
                                    ' children are loaded from.
                                    Nodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Piano)
                                    Nodo.Tag.ConfigurazioneLanleRix = Conf
                                    Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                    Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                    Nodo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                    Nodo.Tag.SIDPiano = SIDPiano

                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO)
                                Else
                                    ' The scan does not stop at a match. It walks all children,
                                    ' and any child with this SIDPiano is renamed, with Nodo left
                                    ' on the last match.
                                    For j = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If SottoNodo.Tag.SIDPiano = SIDPiano Then
                                            EsisteNodo = True

                                            Nodo = SottoNodo
                                            ' An existing floor keeps its tag and subtree and only
                                            ' has its text refreshed to the current description.
                                            Nodo.Text = DescrizionePiano
                                        End If

                                        SottoNodo = SottoNodo.NextNode
                                    Next

                                    ' No child carried this SIDPiano, so a new floor node is
                                    ' appended.
                                    If EsisteNodo = False Then
                                        Nodo = NodoPadre.Nodes.Add(DescrizionePiano)
                                        Nodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Piano)
                                        Nodo.Tag.ConfigurazioneLanleRix = Conf
                                        Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                        Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                        Nodo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                        Nodo.Tag.SIDPiano = SIDPiano

                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO)
                                    End If
                                End If

                                ' Only the floor whose SIDPiano equals NodoEspandi's is selected,
                                ' loaded with CaricaRooms (which receives NodoEspandi to continue
                                ' down the path) and expanded.
                                If NodoEspandi Is Nothing = False Then
                                    If SIDPiano = NodoEspandi.Tag.SIDPiano Then
                                        'Forzatura temporanea
                                        Nodo.TreeView.SelectedNode = Nodo
                                        'Fine forzatura

                                        CaricaRooms(Nodo, NodoEspandi)

                                        Nodo.Expand()
                                    Else
                                        ' Floors not on the path to NodoEspandi, and all floors
                                        ' when it is Nothing, are passed to
                                        ' CaricaRoomsPrimoValore.
                                        CaricaRoomsPrimoValore(Nodo)
                                    End If
                                Else
                                    CaricaRoomsPrimoValore(Nodo)
                                End If
                            End While
                        End If
                        .Close()
                    End With
                Else
                    ' A failed listing query adds the same access-denied placeholder as a failed
                    ' count, which the next call removes again.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.MessaggiVietatiLetturaUtenteConnesso)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO_VIETATO)
                End If
            End If
        Else
            ' Shown only when the connection could not be opened. TestoErrore holds the exception
            ' message from Open.
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & TestoErrore, , My.Resources.Attenzione)
        End If
        Finally
        ' Runs on every path through the Try, including failed queries and the connection error.
        Connection.Close()
        ' The bar is hidden only if this call made it visible.
        If GestioneProgressBar Then ProgressBarCaricamentoDati.Visible = False

        Albero.EndUpdate()
        End Try
    End Sub


#End Region


End Class
