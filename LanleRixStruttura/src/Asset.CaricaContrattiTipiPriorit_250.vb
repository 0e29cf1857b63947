' Fills a tree branch with a contract's priority rows from the ContrattiTipiPriorità table, added
' as children of the given parent node. Each method reads the server, database, configuration and
' key values from the parent's Tag and opens its own SqlConnection. It then copies those values
' into the Tag of every node it adds, so later loaders can start from that node. The first method
' loads the one row whose SIDPriorità equals the contract's SID and labels it with the Predefinita
' resource; the second loads all other rows for the organization and contract, ordered by
' description. Existing children with the same SIDPriorità are renamed rather than added again; a
' failed query adds a red ACCESSO_NEGATO node, and a failed connection shows a message box.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Private "
#End Region

#Region " Proprietà "
#End Region

#Region " Eventi "
#End Region

#Region " Metodi "

    ''' <summary>
    ''' Adds or renames the single child for the priority whose SIDPriorità equals the contract's
    ''' SID. At most the first row read is used. The new node is typed
    ''' CONTRATTOTIPOPRIORITAPREDEFINITA, unlike the ordinary priority nodes built by
    ''' CaricaContrattiTipiPriorità250.
    ''' </summary>
    Private Sub CaricaContrattiTipiPriorità350PrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        Dim Nodo As New System.Windows.Forms.TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim OkTrovato As Boolean
        Dim j As Integer
        Dim p As TreeNode
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim RisultatoQuery As SqlDataReader
        Dim ErroreInConnessioneDataBase As Boolean
        Dim DescrizioneErrore As String = ""
        Dim Query As String
        Dim SIDOrganizzazione As Guid
        Dim SIDFornitore As Guid
        Dim SIDContratto As Guid
        Dim SIDPriorità As Guid
        Dim DescrizionePriorità As String
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' Tag is typed Object, so these reads are late-bound and the parent's Tag must expose
        ' every member used here, or a runtime error is raised.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDFornitore = NodoPadre.Tag.SIDFornitore
        SIDContratto = NodoPadre.Tag.SIDContratto
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        ' An open failure is only recorded here. The caller is told later through the message box,
        ' and no node is added in that case.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreInConnessioneDataBase = True
            DescrizioneErrore = ex.Message
        End Try
        If ErroreInConnessioneDataBase = False Then
            ' The Finally that goes with this Try closes the connection only when it opened; on
            ' the failure path there is nothing to close.
            Try
            Query = "Select SIDPriorità, DescrizionePriorità"
            Query &= " from ContrattiTipiPriorità"
            Query &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Query &= "   and SIDFornitore = @SIDFornitore"
            Query &= "   and SIDContratto = @SIDContratto"
            ' The priority key is compared with the contract's SID, so this query finds only the
            ' row stored under the contract's own key. The 250 loader excludes exactly this row
            ' with the opposite test.
            Query &= "   and SIDPriorità = @SIDContratto"
            Comando = New SqlCommand(Query, Connessione)
            ' The Guids are bound as their string form, so SQL Server must convert each text back
            ' when comparing it with the key columns.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore.ToString)
            Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto.ToString)
            Try
                ' Any exception from running the query reuses the connection error flag. That
                ' sends control to the ACCESSO_NEGATO branch below rather than to the message box.
                RisultatoQuery = Comando.ExecuteReader
            Catch ex As Exception
                ErroreInConnessioneDataBase = True
                DescrizioneErrore = ex.Message
            End Try
            If ErroreInConnessioneDataBase = False Then
                With RisultatoQuery
                    If .HasRows Then
                        .Read()
                        SIDPriorità = .GetGuid(0)
                        ' The trimmed description gets the Predefinita resource appended in
                        ' brackets, so this node's text differs from the plain descriptions used
                        ' by the 250 loader.
                        DescrizionePriorità = Trim(.GetString(1)) & " (" & My.Resources.Predefinita & ")"
                        p = NodoPadre.FirstNode
                        OkTrovato = False
                        ' With no children yet, there is nothing to match, so the node is added
                        ' directly.
                        If NodoPadre.FirstNode Is Nothing Then
                            Nodo = NodoPadre.Nodes.Add(DescrizionePriorità)
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.CONTRATTOTIPOPRIORITAPREDEFINITA)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDataBase
                            Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                            Nodo.Tag.SIDFornitore = SIDFornitore
                            Nodo.Tag.SIDContratto = SIDContratto
                            Nodo.Tag.SIDPriorità = SIDPriorità
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PRIORITA)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PRIORITA)
                        Else
                            ' The loop runs once per existing child, stepping with p.NextNode. On
                            ' the last pass p becomes Nothing, but the loop ends before p is read
                            ' again. A match only renames the node and keeps its Tag, so state
                            ' stored there survives a reload.
                            For j = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Guids are matched by comparing their text. Every child's Tag
                                ' must have a SIDPriorità member, including ACCESSONEGATO nodes.
                                If p.Tag.SIDPriorità.ToString = SIDPriorità.ToString Then
                                    OkTrovato = True
                                    Nodo = p
                                    Nodo.Text = DescrizionePriorità
                                End If
                                p = p.NextNode
                            Next
                            ' A node is added only when no child matched, which keeps a reload
                            ' from creating duplicates.
                            If Not OkTrovato Then
                                Nodo = NodoPadre.Nodes.Add(DescrizionePriorità)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.CONTRATTOTIPOPRIORITAPREDEFINITA)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDataBase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDataBase
                                Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                Nodo.Tag.SIDFornitore = SIDFornitore
                                Nodo.Tag.SIDContratto = SIDContratto
                                Nodo.Tag.SIDPriorità = SIDPriorità
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PRIORITA)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PRIORITA)
                            End If
                        End If
                    End If
                    .close()
                End With
            Else
                ' Reached only when ExecuteReader threw. The red node with the forbidden-priority
                ' icon takes the place of the data in the tree.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Drawing.Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ACCESSONEGATO)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
            End If
            Finally
            Connessione.Close()
            End Try
        Else
            ' Shown only when the connection could not be opened; the exception text follows the
            ' localized prefix.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub

    Private Sub CaricaContrattiTipiPriorità250(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        Dim Nodo As New System.Windows.Forms.TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim i As Long
        Dim j As Long
        Dim UltimoIndice As Long
        Dim OkTrovato As Boolean
        Dim p As TreeNode
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim RisultatoQuery As SqlDataReader
        Dim ErroreInConnessioneDataBase, ErroreNellEsecuzioneDellaQuery As Boolean
        Dim DescrizioneErrore, Query As String
        Dim SIDPriorità As Guid
        Dim DescrizionePriorità As String
        Dim NumeroRecord As Long
        Dim OkSegnalibro As Boolean
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' The parent is flagged as opened before any query runs, so it stays flagged even when
        ' loading fails.
        NodoPadre.Tag.NodoAperto = True
        RaiseEvent MostraCursoreClessidra()
        ' BeginUpdate must be paired with the EndUpdate in the Finally, or the tree stops
        ' repainting.
        Albero.BeginUpdate()
        Try

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        ' Removes leftover ACCESSONEGATO children from an earlier failed load before reloading.
        ' The iteration count is fixed up front, so removals do not shorten the loop.
        If NodoPadre.FirstNode Is Nothing = False Then
            p = NodoPadre.FirstNode
            UltimoIndice = NodoPadre.LastNode.Index
            For j = NodoPadre.FirstNode.Index To UltimoIndice
                Nodo = p
                ' The next sibling is read before Remove, because a detached node has no siblings.
                ' Example: children A (ACCESSONEGATO) and B, UltimoIndice 1. At j=0 Nodo=A, p
                ' moves to B, and A is removed. At j=1 Nodo=B; p does not move past the last node,
                ' and B is kept.
                If j <> UltimoIndice Then p = p.NextNode
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.ACCESSONEGATO Then
                    Nodo.Remove()
                End If
            Next
        End If
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreInConnessioneDataBase = True
            DescrizioneErrore = ex.Message
        End Try
        If ErroreInConnessioneDataBase = False Then
            ' The count query runs only when a progress bar is set. Without one, OkSegnalibro
            ' stays False, and later progress updates and hiding are skipped.
            If ProgressBarCaricamentoDati_internal Is Nothing = False Then
                OkSegnalibro = True
                ProgressBarCaricamentoDati_internal.Visible = True
                Query = "Select count(*) as NumeroRecord"
                Query &= " from ContrattiTipiPriorità"
                Query &= " where SIDOrganizzazione = @SIDOrganizzazione"
                Query &= "   and SIDContratto = @SIDContratto"
                ' Uses the same filter as the main query, so the count matches the number of rows
                ' that will be listed.
                Query &= "   and SIDPriorità <> @SIDContratto"
                Comando = New SqlCommand(Query, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Comando.Parameters.AddWithValue("@SIDContratto", NodoPadre.Tag.SIDContratto.ToString)
                Try
                    RisultatoQuery = Comando.ExecuteReader
                Catch ex As Exception
                    ErroreNellEsecuzioneDellaQuery = True
                    DescrizioneErrore = ex.Message
                End Try
                If ErroreNellEsecuzioneDellaQuery = False Then
                    With RisultatoQuery
                        If .HasRows Then
                            .Read()
                            ' count(*) comes back as a 32-bit integer, so GetInt32 is the matching
                            ' accessor.
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' If the count query fails, this node is added and the main query is skipped,
                    ' because the error flag stays True.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Drawing.Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ACCESSONEGATO)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                End If
            Else
                ' Clearing the flag lets the main query run when there is no progress bar.
                OkSegnalibro = False
                ErroreNellEsecuzioneDellaQuery = False
            End If
            If ErroreNellEsecuzioneDellaQuery = False Then
                If OkSegnalibro Then
                    i = 0
                    ProgressBarCaricamentoDati_internal.Value = i
                End If
                Query = "Select SIDPriorità, DescrizionePriorità"
                Query &= " from ContrattiTipiPriorità"
                Query &= " where SIDOrganizzazione = @SIDOrganizzazione"
                Query &= "   and SIDContratto = @SIDContratto"
                Query &= "   and SIDPriorità <> @SIDContratto"
                ' Rows come back sorted by description. A brand-new tree therefore lists them
                ' alphabetically, while renamed existing nodes keep their old positions.
                Query &= " order by DescrizionePriorità"
                Comando = New SqlCommand(Query, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Comando.Parameters.AddWithValue("@SIDContratto", NodoPadre.Tag.SIDContratto.ToString)
                Try
                    RisultatoQuery = Comando.ExecuteReader
                Catch ex As Exception
                    ErroreNellEsecuzioneDellaQuery = True
                    DescrizioneErrore = ex.Message
                End Try
                If ErroreNellEsecuzioneDellaQuery = False Then
                    With RisultatoQuery
                        If .HasRows Then
                            Do While .Read()
                                If OkSegnalibro Then
                                    i = i + 1
                                    ' The guard keeps Value from going above Maximum if rows were
                                    ' added after the count. Example: a count of 3 gives Values 1,
                                    ' 2, 3; a fourth row leaves Value at 3 rather than raising
                                    ' ProgressBar's out-of-range error.
                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then ProgressBarCaricamentoDati_internal.Value = i
                                End If
                                SIDPriorità = .GetGuid(0)
                                DescrizionePriorità = Trim(.GetString(1))
                                ' The search restarts from the first child for each row read, so
                                ' the cost grows with rows times children.
                                p = NodoPadre.FirstNode
                                OkTrovato = False
                                If NodoPadre.FirstNode Is Nothing Then
                                    Nodo = NodoPadre.Nodes.Add(DescrizionePriorità)
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.CONTRATTOTIPOPRIORITA)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDataBase
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = VersioneDataBase
                                    Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    Nodo.Tag.SIDContratto = NodoPadre.Tag.SIDContratto
                                    Nodo.Tag.SIDPriorità = SIDPriorità
                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PRIORITA)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PRIORITA)
                                Else
                                    ' Uses the same match-by-SIDPriorità walk as the
                                    ' default-priority loader: a match renames the node, otherwise
                                    ' a CONTRATTOTIPOPRIORITA node is appended. SIDFornitore is
                                    ' not copied into these Tags.
                                    For j = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If p.Tag.SIDPriorità.ToString = SIDPriorità.ToString Then
                                            OkTrovato = True
                                            Nodo = p
                                            Nodo.Text = DescrizionePriorità
                                        End If
                                        p = p.NextNode
                                    Next
                                    If OkTrovato = False Then
                                        Nodo = NodoPadre.Nodes.Add(DescrizionePriorità)
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.CONTRATTOTIPOPRIORITA)
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDataBase
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = VersioneDataBase
                                        Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        Nodo.Tag.SIDContratto = NodoPadre.Tag.SIDContratto
                                        Nodo.Tag.SIDPriorità = SIDPriorità
                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PRIORITA)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PRIORITA)
                                    End If
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' Reached when the main query throws; the red placeholder is removed by the
                    ' cleanup loop at the start of the next expansion.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Drawing.Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ACCESSONEGATO)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                End If
            End If
        Else
            ' Only a failed connection open reaches here; query failures are shown as nodes
            ' instead.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' Connessione is still Nothing if an exception was thrown before it was created, for
        ' example while reading the parent's Tag.
        If Not Connessione Is Nothing Then
            Connessione.Close()
        End If
        ' The progress bar is hidden only when this call made it visible.
        If OkSegnalibro Then ProgressBarCaricamentoDati_internal.Visible = False

        ' Always reached through Finally, so redraw resumes and the cursor returns to default even
        ' after an error.
        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub
#End Region

End Class
