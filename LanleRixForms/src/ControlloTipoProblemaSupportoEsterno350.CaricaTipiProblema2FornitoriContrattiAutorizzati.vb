' Rebuilds the branch under one supplier node of the authorization tree for the current
' organization and the two problem-type levels. Up to three queries run in order on one
' connection: a row with the null contract adds a catch-all "all authorized contracts" node, a
' second query adds one default contract, and a third adds the remaining contracts sorted by
' description. Each contract node gets a Priority folder and a Coverage folder, and those folders
' are filled by the two companion loaders. All nodes carry the supplier and contract GUIDs in
' their Tag. Any database error is shown in a message box and stops every later query.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuloFunzioni

''' <summary>
''' Controllo Tipi Problema Supporto Esterno
''' </summary>
Partial Public Class ControlloTipoProblemaSupportoEsterno350
    Inherits _ControlloTipoProblemaGenerico350

#Region " Gestione Tree View Fornitori e Contratti Autorizzati"
    ''' <summary>
    ''' Replaces every child of NodoPadre with contract nodes for the supplier whose GUID is stored
    ''' in NodoPadre.Tag. The Tag is read late-bound, so the caller must pass a node whose Tag
    ''' exposes SIDFornitore. The subclass fields SIDOrganizzazione, SIDTipoProblema1 and
    ''' SIDTipoProblema2 are read from the instance and must already be set. Nodes are appended in
    ''' query order, so the catch-all node comes first, then the default contract, then the others
    ''' alphabetically.
    ''' </summary>
    Private Sub CaricaTipiProblema2FornitoriContrattiAutorizzati(ByRef NodoPadre As TreeNode)
        ' Column ordinal reused for each row: 0 is the contract GUID, 1 its description, 2 the
        ' Boolean returned by the authorization function.
        Dim lngIndice As Integer = 0
        Dim sqlConn As SqlClient.SqlConnection
        Dim sqlComm As SqlClient.SqlCommand
        ' Starts as Nothing so the Finally block can tell whether any reader was ever opened.
        Dim sqlDR As SqlClient.SqlDataReader = Nothing
        ' Once set, this flag stops every later step; nothing resets it to False.
        Dim bolErrore As Boolean = False
        Dim strSQL As String = ""
        ' Late-bound read of the parent's Tag, converted to a Guid. It is used in every WHERE
        ' clause and copied into each child Tag.
        Dim SIDFornitore As Guid = CType(NodoPadre.Tag.SIDFornitore, Guid)
        Dim SIDContratto As Guid = GUID_NULLO
        Dim strDescrizioneContratto As String = ""
        Dim NodoContrattoPredefinito As TreeNode
        Dim NodoContratto As TreeNode
        Dim NodoPriorità As TreeNode
        Dim NodoCopertura As TreeNode
        Dim bolContrattoAbilitato As Boolean = False

        ' Opening the connection is guarded by its own Try. On failure the error is shown and the
        ' whole method is skipped, and the tree keeps its old children because the Clear below is
        ' never reached.
        sqlConn = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            sqlConn.Open()
        Catch exSQL As Exception
            bolErrore = True
            MsgBox(exSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If bolErrore = False Then
            ' The Finally of this Try closes the reader and the connection however the queries
            ' end.
            Try

            ' Clearing first makes a reload idempotent. Calling it again for the same supplier
            ' rebuilds the branch instead of duplicating nodes.
            NodoPadre.Nodes.Clear()

            ' Carica Fornitori e Contratti Autorizzati
            strSQL = "select SIDContratto"
            strSQL += " from TipiProblema2FornitoriContrattiAutorizzati"
            ' Looks for the catch-all authorization row, whose SIDContratto is the null GUID. Only
            ' its existence matters, because the loop below checks HasRows and never reads a
            ' column. GUID values are inlined through Guid.ToString, whose hyphenated form SQL
            ' Server compares directly with uniqueidentifier columns.
            strSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            strSQL += "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            strSQL += "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
            strSQL += "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
            strSQL += "   and SIDContratto = '" & GUID_NULLO.ToString & "'"
            sqlComm = New SqlClient.SqlCommand(strSQL, sqlConn)
            Try
                ' A failure here only sets the flag, so every nested step below is skipped and
                ' Finally releases the connection.
                sqlDR = sqlComm.ExecuteReader
            Catch exSQL As Exception
                bolErrore = True
                MsgBox(exSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If bolErrore = False Then

                With sqlDR
                    ' Any matching row, even a duplicate, produces exactly one catch-all node,
                    ' since the reader is never advanced.
                    If .HasRows Then
                        ' Carica Contratto Predefinito
                        NodoContrattoPredefinito = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_CONTRATTI_AUTORIZZATI_PER_IL_FORNITORE)
                        ' The catch-all node carries the null GUID as its contract, which tells it
                        ' apart from real contracts of the same node type.
                        NodoContrattoPredefinito.Tag = New TipoNodo(TipoNodoAlberoStruttura.SupportoEsterno_Contratto350Predefinito)
                        ' IndexOfKey returns -1 for an unknown key, which leaves the node without
                        ' an icon rather than raising an error.
                        NodoContrattoPredefinito.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO)
                        NodoContrattoPredefinito.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO)
                        NodoContrattoPredefinito.Tag.SIDFornitore = SIDFornitore
                        NodoContrattoPredefinito.Tag.SIDContratto = GUID_NULLO

                        ' Carica Priorità
                        NodoPriorità = NodoContrattoPredefinito.Nodes.Add(My.Resources.Priorità)
                        NodoPriorità.Tag = New TipoNodo(TipoNodoAlberoStruttura.SupportoEsterno_PrioritàTipiProblema350)
                        ' Folder nodes show the closed-folder icon normally and the open-folder
                        ' icon when selected.
                        NodoPriorità.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                        NodoPriorità.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                        ' The child loaders receive only this node, so the supplier and contract
                        ' GUIDs they need must be in its Tag before the call.
                        NodoPriorità.Tag.SIDFornitore = SIDFornitore
                        NodoPriorità.Tag.SIDContratto = GUID_NULLO

                        ' Fills the Priority folder for this supplier and contract pair before the
                        ' Coverage folder is added, so Priority always sorts above Coverage.
                        CaricaTipiProblema2FornitoriContrattiTipiPrioritàAutorizzati(NodoPriorità)

                        ' Carica Copertura
                        NodoCopertura = NodoContrattoPredefinito.Nodes.Add(My.Resources.Coperture)
                        NodoCopertura.Tag = New TipoNodo(TipoNodoAlberoStruttura.SupportoEsterno_CoperturaTipiProblema350)
                        NodoCopertura.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                        NodoCopertura.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                        NodoCopertura.Tag.SIDFornitore = SIDFornitore
                        NodoCopertura.Tag.SIDContratto = GUID_NULLO

                        CaricaTipiProblema2FornitoriContrattiTipiCoperturaAutorizzati(NodoCopertura)

                    End If
                    ' The reader must be closed before the next ExecuteReader on the same
                    ' connection. SqlClient allows one open reader per connection unless multiple
                    ' active result sets are enabled.
                    .Close()
                End With

                ' Fetches contract GUID, trimmed-later description and an authorization flag from
                ' the scalar function. The function takes organization, both problem-type levels,
                ' the null GUID, and the row's supplier and contract. DISTINCT collapses duplicate
                ' rows produced by the joins.
                strSQL = "select distinct TipiProblema2FornitoriContrattiAutorizzati.SIDContratto, Contratti.DescrizioneContratto,"
                strSQL += "   dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione.ToString & "',"
                strSQL += "         '" & SIDTipoProblema1.ToString & "',"
                strSQL += "         '" & SIDTipoProblema2.ToString & "',"
                strSQL += "         '" & GUID_NULLO.ToString & "',"
                strSQL += "         TipiProblema2FornitoriContrattiAutorizzati.SIDFornitore,"
                strSQL += "         TipiProblema2FornitoriContrattiAutorizzati.SIDContratto)"
                strSQL += " from TipiProblema2FornitoriContrattiAutorizzati"
                ' The inner joins drop authorization rows whose supplier or contract no longer
                ' exists in Fornitori or Contratti.
                strSQL += " inner join Fornitori"
                strSQL += "   on TipiProblema2FornitoriContrattiAutorizzati.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                strSQL += "   and TipiProblema2FornitoriContrattiAutorizzati.SIDFornitore = Fornitori.SIDFornitore"
                strSQL += " inner join Contratti"
                strSQL += "   on TipiProblema2FornitoriContrattiAutorizzati.SIDOrganizzazione = Contratti.SIDOrganizzazione"
                strSQL += "   and TipiProblema2FornitoriContrattiAutorizzati.SIDFornitore = Contratti.SIDFornitore"
                strSQL += "   and TipiProblema2FornitoriContrattiAutorizzati.SIDContratto = Contratti.SIDContratto"
                strSQL += " where TipiProblema2FornitoriContrattiAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                strSQL += "   and TipiProblema2FornitoriContrattiAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                strSQL += "   and TipiProblema2FornitoriContrattiAutorizzati.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                strSQL += "   and TipiProblema2FornitoriContrattiAutorizzati.SIDFornitore = '" & SIDFornitore.ToString & "'"
                strSQL += "   and TipiProblema2FornitoriContrattiAutorizzati.SIDContratto = '" & SIDFornitore.ToString & "'"
                sqlComm = New SqlClient.SqlCommand(strSQL, sqlConn)
                Try
                    ' A failure here shows the message and skips the third query.
                    sqlDR = sqlComm.ExecuteReader
                Catch exSQL As Exception
                    bolErrore = True
                    MsgBox(exSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If bolErrore = False Then

                    With sqlDR
                        ' Only the first row is read, so at most one default-contract node is
                        ' added even if several rows match.
                        If .HasRows Then
                            ' Carica Contratto Autorizzato Predefinito
                            .Read()
                            lngIndice = 0
                            SIDContratto = .GetGuid(lngIndice) : lngIndice += 1
                            ' For example, a stored description "Contratto A   " becomes
                            ' "Contratto A" followed by a space and the localized Predefinito text
                            ' in parentheses.
                            strDescrizioneContratto = .GetString(lngIndice).Trim & " (" & My.Resources.Predefinito & ")" : lngIndice += 1
                            ' Column 2 is the function's result. GetBoolean expects a bit value,
                            ' and a NULL there would throw inside the Try and skip to Finally.
                            bolContrattoAbilitato = .GetBoolean(lngIndice)
                            NodoContrattoPredefinito = NodoPadre.Nodes.Add(strDescrizioneContratto)
                            NodoContrattoPredefinito.Tag = New TipoNodo(TipoNodoAlberoStruttura.SupportoEsterno_Contratto350Predefinito)
                            NodoContrattoPredefinito.Tag.SIDFornitore = SIDFornitore
                            NodoContrattoPredefinito.Tag.SIDContratto = SIDContratto
                            ' Contracts that are not authorized stay visible but are shown in gray
                            ' with strikeout and the forbidden-contract icon. Authorized ones get
                            ' the normal contract icon.
                            If bolContrattoAbilitato = False Then
                                NodoContrattoPredefinito.ForeColor = System.Drawing.Color.Gray
                                ' The new Font keeps the tree's current style bits and adds
                                ' Strikeout. For example, Bold becomes Bold plus Strikeout.
                                NodoContrattoPredefinito.NodeFont = New Font(TreeViewFornitoriContrattiAutorizzati.Font, TreeViewFornitoriContrattiAutorizzati.Font.Style Or FontStyle.Strikeout)
                                NodoContrattoPredefinito.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO_VIETATO)
                                NodoContrattoPredefinito.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO_VIETATO)
                            Else
                                NodoContrattoPredefinito.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO)
                                NodoContrattoPredefinito.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO)
                            End If

                            ' Carica Priorità
                            NodoPriorità = NodoContrattoPredefinito.Nodes.Add(My.Resources.Priorità)
                            NodoPriorità.Tag = New TipoNodo(TipoNodoAlberoStruttura.SupportoEsterno_PrioritàTipiProblema350)
                            NodoPriorità.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                            NodoPriorità.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                            NodoPriorità.Tag.SIDFornitore = SIDFornitore
                            ' From here on the Tags carry the real contract GUID, so the child
                            ' loaders work on this contract rather than the catch-all one.
                            NodoPriorità.Tag.SIDContratto = SIDContratto

                            CaricaTipiProblema2FornitoriContrattiTipiPrioritàAutorizzati(NodoPriorità)

                            ' Carica Copertura
                            NodoCopertura = NodoContrattoPredefinito.Nodes.Add(My.Resources.Coperture)
                            NodoCopertura.Tag = New TipoNodo(TipoNodoAlberoStruttura.SupportoEsterno_CoperturaTipiProblema350)
                            NodoCopertura.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                            NodoCopertura.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                            NodoCopertura.Tag.SIDFornitore = SIDFornitore
                            NodoCopertura.Tag.SIDContratto = SIDContratto

                            CaricaTipiProblema2FornitoriContrattiTipiCoperturaAutorizzati(NodoCopertura)

                        End If
                        ' Closed before the third command for the same single-reader reason as
                        ' above.
                        .Close()
                    End With

                    ' Same columns and joins as the default-contract query. The negated contract
                    ' condition selects the remaining rows, and ORDER BY makes the loop below
                    ' append them alphabetically.
                    strSQL = "select distinct TipiProblema2FornitoriContrattiAutorizzati.SIDContratto, Contratti.DescrizioneContratto,"
                    strSQL += "   dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione.ToString & "',"
                    strSQL += "         '" & SIDTipoProblema1.ToString & "',"
                    strSQL += "         '" & SIDTipoProblema2.ToString & "',"
                    strSQL += "         '" & GUID_NULLO.ToString & "',"
                    strSQL += "         TipiProblema2FornitoriContrattiAutorizzati.SIDFornitore,"
                    strSQL += "         TipiProblema2FornitoriContrattiAutorizzati.SIDContratto)"
                    strSQL += " from TipiProblema2FornitoriContrattiAutorizzati"
                    strSQL += " inner join Fornitori"
                    strSQL += "   on TipiProblema2FornitoriContrattiAutorizzati.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                    strSQL += "   and TipiProblema2FornitoriContrattiAutorizzati.SIDFornitore = Fornitori.SIDFornitore"
                    strSQL += " inner join Contratti"
                    strSQL += "   on TipiProblema2FornitoriContrattiAutorizzati.SIDOrganizzazione = Contratti.SIDOrganizzazione"
                    strSQL += "   and TipiProblema2FornitoriContrattiAutorizzati.SIDFornitore = Contratti.SIDFornitore"
                    strSQL += "   and TipiProblema2FornitoriContrattiAutorizzati.SIDContratto = Contratti.SIDContratto"
                    strSQL += " where TipiProblema2FornitoriContrattiAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    strSQL += "   and TipiProblema2FornitoriContrattiAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    strSQL += "   and TipiProblema2FornitoriContrattiAutorizzati.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                    strSQL += "   and TipiProblema2FornitoriContrattiAutorizzati.SIDFornitore = '" & SIDFornitore.ToString & "'"
                    strSQL += "   and TipiProblema2FornitoriContrattiAutorizzati.SIDContratto <> '" & SIDFornitore.ToString & "'"
                    strSQL += " order by Contratti.DescrizioneContratto"
                    sqlComm = New SqlClient.SqlCommand(strSQL, sqlConn)
                    Try
                        sqlDR = sqlComm.ExecuteReader
                    Catch exSQL As Exception
                        bolErrore = True
                        MsgBox(exSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try
                    If bolErrore = False Then

                        With sqlDR
                            If .HasRows Then
                                ' One contract node, with its own Priority and Coverage folders,
                                ' is added per row. With no rows nothing is added, and the
                                ' catch-all and default nodes remain the only children.
                                While .Read()
                                    lngIndice = 0
                                    SIDContratto = .GetGuid(lngIndice) : lngIndice += 1
                                    ' Unlike the default contract, no suffix is added, only
                                    ' trailing and leading spaces are trimmed.
                                    strDescrizioneContratto = .GetString(lngIndice).Trim : lngIndice += 1
                                    bolContrattoAbilitato = .GetBoolean(lngIndice)
                                    NodoContratto = NodoPadre.Nodes.Add(strDescrizioneContratto)
                                    NodoContratto.Tag = New TipoNodo(TipoNodoAlberoStruttura.SupportoEsterno_Contratto350Predefinito)
                                    NodoContratto.Tag.SIDFornitore = SIDFornitore
                                    NodoContratto.Tag.SIDContratto = SIDContratto
                                    ' The same gray, strikeout and forbidden-icon rule as for the
                                    ' default contract applies to each row.
                                    If bolContrattoAbilitato = False Then
                                        NodoContratto.ForeColor = System.Drawing.Color.Gray
                                        NodoContratto.NodeFont = New Font(TreeViewFornitoriContrattiAutorizzati.Font, TreeViewFornitoriContrattiAutorizzati.Font.Style Or FontStyle.Strikeout)
                                        NodoContratto.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO_VIETATO)
                                        NodoContratto.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO_VIETATO)
                                    Else
                                        NodoContratto.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO)
                                        NodoContratto.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO)
                                    End If

                                    ' Carica Priorità
                                    NodoPriorità = NodoContratto.Nodes.Add(My.Resources.Priorità)
                                    NodoPriorità.Tag = New TipoNodo(TipoNodoAlberoStruttura.SupportoEsterno_PrioritàTipiProblema350)
                                    NodoPriorità.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoPriorità.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                                    NodoPriorità.Tag.SIDFornitore = SIDFornitore
                                    NodoPriorità.Tag.SIDContratto = SIDContratto

                                    CaricaTipiProblema2FornitoriContrattiTipiPrioritàAutorizzati(NodoPriorità)

                                    ' Carica Copertura
                                    NodoCopertura = NodoContratto.Nodes.Add(My.Resources.Coperture)
                                    NodoCopertura.Tag = New TipoNodo(TipoNodoAlberoStruttura.SupportoEsterno_CoperturaTipiProblema350)
                                    NodoCopertura.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoCopertura.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                                    NodoCopertura.Tag.SIDFornitore = SIDFornitore
                                    NodoCopertura.Tag.SIDContratto = SIDContratto

                                    ' Each row's folders are filled before the next Read, so the
                                    ' order of the loaders' work follows the alphabetical node
                                    ' order.
                                    CaricaTipiProblema2FornitoriContrattiTipiCoperturaAutorizzati(NodoCopertura)

                                End While
                            End If
                            .Close()
                        End With
                    End If
                End If
            End If
            Finally
            ' Closes whichever reader is still open after an early exit. Closing a reader that is
            ' already closed has no effect.
            If sqlDR IsNot Nothing Then sqlDR.Close()
            ' Releases the connection even when a query failed or a child loader threw.
            sqlConn.Close()
            End Try
        End If
    End Sub
#End Region

End Class
