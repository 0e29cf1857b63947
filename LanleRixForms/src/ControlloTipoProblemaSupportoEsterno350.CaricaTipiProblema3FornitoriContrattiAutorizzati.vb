' Rebuilds the children of a supplier node in the authorized-contracts tree, listing the contracts
' authorized for the currently selected level-3 problem type. One connection serves three queries
' run in order. The first checks whether a null-contract row exists, the second fetches the
' contract whose identifier equals the supplier's, and the third fetches every other contract
' sorted by description. Each contract node carries supplier and contract identifiers in its tag
' and gets a priority folder and a coverage folder, each filled at once by its companion loader.
' An error flag set by a failed open or query skips every later step, and the Finally block
' releases the reader and the connection.
Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.Metodi
Imports LanleRix.StoredProcedures.StringheAlbero
Imports LanleRix.StoredProcedures.Login
Imports System.Resources

Imports LanleRix.Forms.frmConsole

Partial Public Class ControlloTipoProblemaSupportoEsterno350
    Inherits LanleRix.Forms._ControlloTipoProblemaGenerico350

    ''' <summary>
    ''' Takes the supplier node whose tag holds SIDFornitore; the organization and the three
    ''' problem-type identifiers come from the class state, so they must be set before the call.
    ''' Existing children are replaced, so calling it again refreshes the branch. Exceptions raised
    ''' while reading rows are not caught here; they pass through Finally to the caller.
    ''' </summary>
    Private Sub CaricaTipiProblema3FornitoriContrattiAutorizzati(ByRef NodoPadre As TreeNode)
        Dim Indice As Integer = 0
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim RecordSet As SqlClient.SqlDataReader = Nothing
        Dim NodoSelezionato As TreeNode
        Dim NodoTipiPriorità As TreeNode
        Dim NodoTipiCopertura As TreeNode
        ' Once any open or query fails this stays True, so every remaining query and all node
        ' building are skipped instead of running against a connection or reader in an unknown
        ' state.
        Dim Errore As Boolean = False
        Dim Sql As String = ""
        ' The parent tag is read late-bound; a tag without a SIDFornitore member, or one whose
        ' value cannot convert to Guid, throws before any connection is created.
        Dim SIDFornitore As Guid = CType(NodoPadre.Tag.SIDFornitore, Guid)
        Dim SIDContratto As Guid = GUID_NULLO
        Dim DescrizioneContratto As String = ""
        Dim Autorizzato As Boolean = False

        ' The same connection is reused by all three commands below, so each reader is closed
        ' before the next ExecuteReader, which otherwise fails while a reader is still open on the
        ' connection without multiple active result sets.
        Connessione = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            ' On an open failure the user sees the message and the method ends with the tree
            ' untouched, because the block that clears and closes is never entered.
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Not Errore Then
            Try
            For Each NodoFiglio As TreeNode In NodoPadre.Nodes
                ' Nodes shown as unauthorized get their own strikeout Font, created further down.
                ' That font is disposed here before the node is dropped, while the tree's shared
                ' font is left alone because the tree still uses it. Nodes without a font of their
                ' own are skipped.
                If NodoFiglio.NodeFont IsNot Nothing AndAlso NodoFiglio.NodeFont IsNot TreeViewFornitoriContrattiAutorizzati.Font Then NodoFiglio.NodeFont.Dispose()
            Next
            ' Clearing happens only after a successful open, so a connection failure leaves the
            ' previous children visible.
            NodoPadre.Nodes.Clear()

            'CERCA PRIMA IL CONTRATTO NULLO, SE C'è...
            Sql = "select SIDContratto"
            ' This query only tests existence: the selected column is never read, and HasRows
            ' alone decides whether the catch-all node is added.
            Sql += " from TipiProblema3FornitoriContrattiAutorizzati"
            Sql += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Sql += "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            Sql += "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
            Sql += "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
            Sql += "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
            ' GUID_NULLO as the contract marks the authorization row that applies to all contracts
            ' of this supplier.
            Sql += "   and SIDContratto = '" & GUID_NULLO.ToString & "'"
            Comando = New SqlClient.SqlCommand(Sql, Connessione)
            Try
                RecordSet = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not Errore Then
                With RecordSet
                    If .HasRows Then
                        'qualsiasi contratto
                        NodoSelezionato = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_CONTRATTI_AUTORIZZATI_PER_IL_FORNITORE)
                        ' The catch-all node uses the same node type as real contract nodes and
                        ' the same supplier, so its tag differs from theirs only in carrying
                        ' GUID_NULLO as the contract.
                        NodoSelezionato.Tag = New TipoNodo(TipoNodoAlberoStruttura.FornitoreContrattiAutorizzatiTipoProblema)
                        NodoSelezionato.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO)
                        NodoSelezionato.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO)
                        ' Tag members are assigned after the Tag object is set, through late
                        ' binding on the TipoNodo instance.
                        NodoSelezionato.Tag.SIDFornitore = SIDFornitore
                        NodoSelezionato.Tag.SIDContratto = GUID_NULLO

                        NodoTipiPriorità = NodoSelezionato.Nodes.Add(My.Resources.Priorità)
                        NodoTipiPriorità.Tag = New TipoNodo(TipoNodoAlberoStruttura.FornitoreContrattiAutorizzatiTipoProblemaTipoPriorità)
                        NodoTipiPriorità.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                        NodoTipiPriorità.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                        NodoTipiPriorità.Tag.SIDFornitore = SIDFornitore
                        NodoTipiPriorità.Tag.SIDContratto = GUID_NULLO
                        ' The tag is filled before the loader runs, so the priority folder already
                        ' carries supplier and contract when its children are loaded. No
                        ' authorization flag is read for the catch-all, so it always gets the
                        ' normal contract icon and is never grayed.
                        CaricaTipiProblema3FornitoriContrattiTipiPrioritàAutorizzati(NodoTipiPriorità)

                        NodoTipiCopertura = NodoSelezionato.Nodes.Add(My.Resources.Coperture)
                        NodoTipiCopertura.Tag = New TipoNodo(TipoNodoAlberoStruttura.FornitoreContrattiAutorizzatiTipoCopertura)
                        NodoTipiCopertura.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                        NodoTipiCopertura.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                        NodoTipiCopertura.Tag.SIDFornitore = SIDFornitore
                        NodoTipiCopertura.Tag.SIDContratto = GUID_NULLO
                        CaricaTipiProblema3FornitoriContrattiTipiCoperturaAutorizzati(NodoTipiCopertura)
                    End If
                    ' Closing here is needed before the next command runs a reader on the same
                    ' connection.
                    .Close()
                End With

                ' Returns three columns: contract identifier, description, and the authorization
                ' bit computed by the database function for organization, the three problem types,
                ' supplier and contract. Rows are read by position 0, 1 and 2, so this column
                ' order must not change; the third query uses the same layout.
                Sql = "select distinct TipiProblema3FornitoriContrattiAutorizzati.SIDContratto, Contratti.DescrizioneContratto,"
                Sql += "   dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione.ToString & "',"
                Sql += "         '" & SIDTipoProblema1.ToString & "',"
                Sql += "         '" & SIDTipoProblema2.ToString & "',"
                Sql += "         '" & SIDTipoProblema3.ToString & "',"
                Sql += "         TipiProblema3FornitoriContrattiAutorizzati.SIDFornitore,"
                Sql += "         TipiProblema3FornitoriContrattiAutorizzati.SIDContratto)"
                Sql += " from TipiProblema3FornitoriContrattiAutorizzati"
                Sql += " inner join Fornitori"
                Sql += "   on TipiProblema3FornitoriContrattiAutorizzati.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                Sql += "   and TipiProblema3FornitoriContrattiAutorizzati.SIDFornitore = Fornitori.SIDFornitore"
                Sql += " inner join Contratti"
                Sql += "   on TipiProblema3FornitoriContrattiAutorizzati.SIDOrganizzazione = Contratti.SIDOrganizzazione"
                Sql += "   and TipiProblema3FornitoriContrattiAutorizzati.SIDFornitore = Contratti.SIDFornitore"
                Sql += "   and TipiProblema3FornitoriContrattiAutorizzati.SIDContratto = Contratti.SIDContratto"
                Sql += " where TipiProblema3FornitoriContrattiAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Sql += "   and TipiProblema3FornitoriContrattiAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                Sql += "   and TipiProblema3FornitoriContrattiAutorizzati.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                Sql += "   and TipiProblema3FornitoriContrattiAutorizzati.SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                Sql += "   and TipiProblema3FornitoriContrattiAutorizzati.SIDFornitore = '" & SIDFornitore.ToString & "'"
                ' The filter matches the contract whose identifier equals the supplier's own
                ' identifier. That row is shown second, after the catch-all, and labelled as the
                ' default, and the third query excludes it.
                Sql += "   and TipiProblema3FornitoriContrattiAutorizzati.SIDContratto = '" & SIDFornitore.ToString & "'"
                Comando = New SqlClient.SqlCommand(Sql, Connessione)
                Try
                    RecordSet = Comando.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If Not Errore Then
                    With RecordSet
                        ' Only the first row is read, even if more are returned.
                        If .HasRows Then
                            .Read()

                            Indice = 0
                            SIDContratto = .GetGuid(Indice)
                            Indice += 1
                            ' Example: a description "Base   " becomes "Base (" followed by the
                            ' localized default text and ")".
                            DescrizioneContratto = .GetString(Indice).Trim & " (" & My.Resources.Predefinito & ")"
                            Indice += 1
                            ' GetBoolean needs a non-null bit; a NULL from the function throws
                            ' here, and the exception leaves the method through Finally.
                            Autorizzato = .GetBoolean(Indice)
                            NodoSelezionato = NodoPadre.Nodes.Add(DescrizioneContratto)
                            NodoSelezionato.Tag = New TipoNodo(TipoNodoAlberoStruttura.FornitoreContrattiAutorizzatiTipoProblema)
                            NodoSelezionato.Tag.SIDFornitore = SIDFornitore
                            NodoSelezionato.Tag.SIDContratto = SIDContratto
                            ' Unauthorized contracts stay in the tree but are drawn gray, struck
                            ' through and with the forbidden-contract icon, so the user can still
                            ' select and edit them. Authorized ones get the normal contract icon
                            ' for both states.
                            If Not (Autorizzato) Then
                                NodoSelezionato.ForeColor = Color.Gray
                                ' The new Font keeps the tree font's family, size and existing
                                ' style and adds Strikeout. The node owns this font until the next
                                ' reload disposes it at the top of this method.
                                NodoSelezionato.NodeFont = New Font(TreeViewFornitoriContrattiAutorizzati.Font, TreeViewFornitoriContrattiAutorizzati.Font.Style Or Drawing.FontStyle.Strikeout)
                                NodoSelezionato.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO_VIETATO)
                                NodoSelezionato.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO_VIETATO)
                            Else
                                NodoSelezionato.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO)
                                NodoSelezionato.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO)
                            End If

                            ' The priority folder is added before the coverage folder, which fixes
                            ' the order in which they appear under each contract.
                            NodoTipiPriorità = NodoSelezionato.Nodes.Add(My.Resources.Priorità)
                            NodoTipiPriorità.Tag = New TipoNodo(TipoNodoAlberoStruttura.FornitoreContrattiAutorizzatiTipoProblemaTipoPriorità)
                            NodoTipiPriorità.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                            NodoTipiPriorità.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                            NodoTipiPriorità.Tag.SIDFornitore = SIDFornitore
                            NodoTipiPriorità.Tag.SIDContratto = SIDContratto
                            ' The contract node's tag is already set, so the folder tag mirrors it
                            ' with the contract identifier read from this row.
                            CaricaTipiProblema3FornitoriContrattiTipiPrioritàAutorizzati(NodoTipiPriorità)

                            NodoTipiCopertura = NodoSelezionato.Nodes.Add(My.Resources.Coperture)
                            NodoTipiCopertura.Tag = New TipoNodo(TipoNodoAlberoStruttura.FornitoreContrattiAutorizzatiTipoCopertura)
                            NodoTipiCopertura.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                            NodoTipiCopertura.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                            NodoTipiCopertura.Tag.SIDFornitore = SIDFornitore
                            NodoTipiCopertura.Tag.SIDContratto = SIDContratto
                            CaricaTipiProblema3FornitoriContrattiTipiCoperturaAutorizzati(NodoTipiCopertura)
                        End If
                        .Close()
                    End With

                    'CARICA GLI ALTRI CONTRATTI AUTORIZZATI DIVERSI DA QUELLO NULLO...
                    Sql = "select distinct TipiProblema3FornitoriContrattiAutorizzati.SIDContratto, Contratti.DescrizioneContratto,"
                    Sql += "   dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione.ToString & "',"
                    Sql += "         '" & SIDTipoProblema1.ToString & "',"
                    Sql += "         '" & SIDTipoProblema2.ToString & "',"
                    Sql += "         '" & SIDTipoProblema3.ToString & "',"
                    Sql += "         TipiProblema3FornitoriContrattiAutorizzati.SIDFornitore,"
                    Sql += "         TipiProblema3FornitoriContrattiAutorizzati.SIDContratto)"
                    Sql += " from TipiProblema3FornitoriContrattiAutorizzati"
                    Sql += " inner join Fornitori"
                    Sql += "   on TipiProblema3FornitoriContrattiAutorizzati.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                    Sql += "   and TipiProblema3FornitoriContrattiAutorizzati.SIDFornitore = Fornitori.SIDFornitore"
                    Sql += " inner join Contratti"
                    Sql += "   on TipiProblema3FornitoriContrattiAutorizzati.SIDOrganizzazione = Contratti.SIDOrganizzazione"
                    Sql += "   and TipiProblema3FornitoriContrattiAutorizzati.SIDFornitore = Contratti.SIDFornitore"
                    Sql += "   and TipiProblema3FornitoriContrattiAutorizzati.SIDContratto = Contratti.SIDContratto"
                    Sql += " where TipiProblema3FornitoriContrattiAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Sql += "   and TipiProblema3FornitoriContrattiAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    Sql += "   and TipiProblema3FornitoriContrattiAutorizzati.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                    Sql += "   and TipiProblema3FornitoriContrattiAutorizzati.SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                    Sql += "   and TipiProblema3FornitoriContrattiAutorizzati.SIDFornitore = '" & SIDFornitore.ToString & "'"
                    ' Excluding both GUID_NULLO and the supplier's identifier keeps the catch-all
                    ' and default entries from appearing a second time in this list.
                    Sql += "   and TipiProblema3FornitoriContrattiAutorizzati.SIDContratto <> '" & GUID_NULLO.ToString & "'"
                    Sql += "   and TipiProblema3FornitoriContrattiAutorizzati.SIDContratto <> '" & SIDFornitore.ToString & "'"
                    ' The sort sets the order of the remaining contract nodes, which come after
                    ' the catch-all and default nodes already added.
                    Sql += " order by Contratti.DescrizioneContratto"

                    Comando = New SqlClient.SqlCommand(Sql, Connessione)
                    Try
                        RecordSet = Comando.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try
                    If Not Errore Then
                        With RecordSet
                            If .HasRows Then

                                ' Each row builds one contract node with its two folders, as for
                                ' the default contract but without the default suffix. With an
                                ' empty result no node is added.
                                Do While .Read()
                                    Indice = 0
                                    SIDContratto = .GetGuid(Indice)
                                    Indice += 1
                                    ' Trimming removes padding from the stored description before
                                    ' it becomes the node text.
                                    DescrizioneContratto = .GetString(Indice).Trim
                                    Indice += 1
                                    Autorizzato = .GetBoolean(Indice)
                                    NodoSelezionato = NodoPadre.Nodes.Add(DescrizioneContratto)
                                    NodoSelezionato.Tag = New TipoNodo(TipoNodoAlberoStruttura.FornitoreContrattiAutorizzatiTipoProblema)
                                    NodoSelezionato.Tag.SIDFornitore = SIDFornitore
                                    NodoSelezionato.Tag.SIDContratto = SIDContratto
                                    If Not (Autorizzato) Then
                                        NodoSelezionato.ForeColor = Color.Gray
                                        ' Same derivation as for the default contract: a separate
                                        ' strikeout Font per unauthorized node, which the cleanup
                                        ' loop at the top disposes on the next reload.
                                        NodoSelezionato.NodeFont = New Font(TreeViewFornitoriContrattiAutorizzati.Font, TreeViewFornitoriContrattiAutorizzati.Font.Style Or Drawing.FontStyle.Strikeout)
                                        NodoSelezionato.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO_VIETATO)
                                        NodoSelezionato.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO_VIETATO)
                                    Else
                                        NodoSelezionato.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO)
                                        NodoSelezionato.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO)
                                    End If

                                    NodoTipiPriorità = NodoSelezionato.Nodes.Add(My.Resources.Priorità)
                                    NodoTipiPriorità.Tag = New TipoNodo(TipoNodoAlberoStruttura.FornitoreContrattiAutorizzatiTipoProblemaTipoPriorità)
                                    NodoTipiPriorità.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoTipiPriorità.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                                    NodoTipiPriorità.Tag.SIDFornitore = SIDFornitore
                                    NodoTipiPriorità.Tag.SIDContratto = SIDContratto
                                    ' The loader call runs while this reader is still open,
                                    ' between two Read calls.
                                    CaricaTipiProblema3FornitoriContrattiTipiPrioritàAutorizzati(NodoTipiPriorità)

                                    NodoTipiCopertura = NodoSelezionato.Nodes.Add(My.Resources.Coperture)
                                    NodoTipiCopertura.Tag = New TipoNodo(TipoNodoAlberoStruttura.FornitoreContrattiAutorizzatiTipoCopertura)
                                    NodoTipiCopertura.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoTipiCopertura.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                                    NodoTipiCopertura.Tag.SIDFornitore = SIDFornitore
                                    NodoTipiCopertura.Tag.SIDContratto = SIDContratto
                                    CaricaTipiProblema3FornitoriContrattiTipiCoperturaAutorizzati(NodoTipiCopertura)

                                Loop
                            End If
                            ' Closing after the loop frees the connection; the Finally block below
                            ' closes the reader again whenever it is not Nothing.
                            .Close()
                        End With
                    End If
                End If
            End If
            Finally
            ' Reached whenever the open succeeded, even if a later query failed or a row read threw.
            ' Readers that failed to execute were never opened.
            If RecordSet IsNot Nothing Then RecordSet.Close()
            ' Closing in Finally runs on both the success and the exception paths, so a throw
            ' while reading rows still releases the connection before the exception reaches the
            ' caller.
            Connessione.Close()
            End Try
        End If

    End Sub


End Class
