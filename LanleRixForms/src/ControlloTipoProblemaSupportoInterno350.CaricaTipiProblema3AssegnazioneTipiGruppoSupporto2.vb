' Fills one level-one group node with the level-two support groups authorised for assignment under
' the current problem type, reading the level-one group id from the parent node's Tag. One
' connection serves three queries in a fixed order: the catch-all row, then the system group with
' the Predefinito suffix, then every other level-two group sorted by description. Each level-two
' node is handed to CaricaTipiProblema3GruppiSupportoAutorizzatiAssegnazioneGruppiSupporto to fill
' its own children before the next row is read, so the tree is built depth first. The level-one
' loader calls this method for each group node it adds, which makes the order of calls there
' decide when this level appears.
Imports LanleRix.StoredProcedures

Partial Public Class ControlloTipoProblemaSupportoInterno350
    Inherits LanleRix.Forms._ControlloTipoProblemaGenerico350

#Region "Private"

#End Region

#Region "Public"

    ''' <summary>
    ''' Replaces the children of NodoPadre and changes nothing else on it. The organisation and the
    ''' three problem-type ids come from fields of this class, so they must be set before the call,
    ''' and NodoPadre.Tag must already carry SIDTipoGruppoSupporto1, as it does for the nodes the
    ''' level-one loader adds.
    ''' </summary>
    Public Sub CaricaTipiProblema3GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto2(ByRef NodoPadre As TreeNode)
        ' Column index into the current row, stepped from 0 to 2 in select order: 0 is the
        ' level-two id, 1 is the description and 2 is the function's flag.
        Dim ContatoreCampi As Integer
        Dim MyConnessione As SqlClient.SqlConnection
        Dim MyCommand As SqlClient.SqlCommand
        Dim MyDR As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim Stringa As String = ""
        Dim SIDTipoGruppoSupporto1 As Guid
        ' Level-two group id of the row being turned into a node. It is overwritten for each row
        ' read.
        Dim SIDTipoGruppoSupportoAutorizzatoRicezione2 As Guid
        Dim DescrizioneTipoGruppoSupportoAutorizzatoRicezione2 As String
        Dim NodoFiglio As TreeNode
        ' Flag returned by the authorisation function for the current row. False selects the grey,
        ' struck-through style.
        Dim Predefinito As Boolean

        ' Tag is typed Object, so this member access is resolved at run time. A Tag without
        ' SIDTipoGruppoSupporto1 throws here, before any connection is opened or any node is
        ' cleared.
        SIDTipoGruppoSupporto1 = NodoPadre.Tag.SIDTipoGruppoSupporto1
        ' Starts at GUID_NULLO and keeps that value if neither the system query nor the sorted
        ' query returns a row.
        SIDTipoGruppoSupportoAutorizzatoRicezione2 = GUID_NULLO
        Predefinito = False

        '--------------------------------------
        'Creazione connessione al Database
        '--------------------------------------
        MyConnessione = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        ' If the connection cannot be opened, the message is shown and the method ends without
        ' clearing NodoPadre, so its old children stay visible.
        Try
            ' On failure Errore stays True, and every later step is skipped because each one is
            ' guarded by Errore = False.
            MyConnessione.Open()
        Catch ex As Exception
            Errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        '--------------------------------
        'Lettura Informazioni
        '--------------------------------
        If Errore = False Then
            ' The Finally has no Catch, so an exception thrown inside, for example by GetGuid or
            ' GetBoolean, still reaches the caller. The reader and the connection are closed
            ' first.
            Try
            'Dati
            NodoPadre.Nodes.Clear()
            ' Only the presence of a row with SIDTipoGruppoSupporto2 = GUID_NULLO matters here. It
            ' adds the "all objects" node, and several such rows still give one node.
            Stringa = "select SIDTipoGruppoSupporto2"
            Stringa &= " from TipiProblema3GruppiSupportoAutorizzatiAssegnazione"
            ' The ids are written into the SQL text as quoted strings. Guid.ToString gives the
            ' hyphenated form, which SQL Server converts when it compares the text with the id
            ' columns.
            Stringa &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Stringa &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            Stringa &= "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
            Stringa &= "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
            ' Limits the rows to the level-one group taken from the parent node, so each group
            ' node only shows its own level-two entries.
            Stringa &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
            Stringa &= "   and SIDTipoGruppoSupporto2 = '" & GUID_NULLO.ToString & "'"
            MyCommand = New SqlClient.SqlCommand(Stringa, MyConnessione)
            Try
                ' When any query fails, its message is shown and the later queries are skipped.
                ' Nodes added before the failure stay in the tree.
                MyDR = MyCommand.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Errore = False Then
                With MyDR
                    If .HasRows = True Then
                        NodoFiglio = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                        ' Every child gets the same node type. The nodes are told apart only by
                        ' SIDTipoGruppoSupporto2 in the Tag, which is GUID_NULLO for this node.
                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AlberoTipiGruppoSupporto_TipoGruppoSupporto2Totale)
                        NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                        NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                        ' The Tag stores both levels, so code that handles this node later can
                        ' tell which level-one group it belongs to without walking up the tree.
                        NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                        NodoFiglio.Tag.SIDTipoGruppoSupporto2 = GUID_NULLO
                    End If
                    ' The reader is closed before the next ExecuteReader on this connection,
                    ' because a SqlConnection accepts only one open reader at a time unless
                    ' multiple active result sets are enabled.
                    .Close()
                End With
                'Standard
                Stringa = "select distinct TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2,"
                ' The function is called per row with the organisation and the first two problem
                ' ids as given, GUID_NULLO in the third-problem position, the row's level-one and
                ' level-two ids, and GUID_NULLO last. Unlike the level-one loader, the sixth
                ' argument here is the row's level-two id.
                Stringa &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString & "',"
                Stringa &= "         '" & SIDTipoProblema1.ToString & "',"
                Stringa &= "         '" & SIDTipoProblema2.ToString & "',"
                Stringa &= "         '" & GUID_NULLO.ToString & "',"
                Stringa &= "         TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1,"
                Stringa &= "         TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2,"
                Stringa &= "         '" & GUID_NULLO.ToString & "')"
                Stringa &= " from TipiProblema3GruppiSupportoAutorizzatiAssegnazione"
                Stringa &= " inner join TipiGruppoSupporto1"
                Stringa &= "   on TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                Stringa &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                ' Joining on organisation, level-one id and level-two id takes the description
                ' from the matching level-two record. Rows with no such record are left out and
                ' get no node.
                Stringa &= " inner join TipiGruppoSupporto2"
                Stringa &= "   on TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                Stringa &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                Stringa &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                Stringa &= " where TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Stringa &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                Stringa &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                Stringa &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                Stringa &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                Stringa &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 <> '" & GUID_NULLO.ToString & "'"
                ' With the equality test, the query can return only the system level-two group.
                ' The catch-all id is handled by the first query instead.
                Stringa &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = '" & GUID_SISTEMA.ToString & "'"
                MyCommand = New SqlClient.SqlCommand(Stringa, MyConnessione)
                Try
                    MyDR = MyCommand.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If Errore = False Then
                    With MyDR
                        If .HasRows = True Then
                            ' Only the first row is used, so a single default node is ever added.
                            .Read()
                            ' The counter is reset here because it may still hold a value from an
                            ' earlier query.
                            ContatoreCampi = 0
                            SIDTipoGruppoSupportoAutorizzatoRicezione2 = .GetGuid(ContatoreCampi)
                            ContatoreCampi += 1
                            ' Trim$ removes padding before the resource text is appended, e.g.
                            ' "Rete   " becomes "Rete (" & My.Resources.Predefinito & ")".
                            DescrizioneTipoGruppoSupportoAutorizzatoRicezione2 = Trim$(.GetString(ContatoreCampi)) & " (" & My.Resources.Predefinito & ")"
                            ContatoreCampi += 1
                            ' GetBoolean throws if the function returns NULL or a non-bit value.
                            ' That exception is not caught here.
                            Predefinito = .GetBoolean(ContatoreCampi)
                            ' The node text is the trimmed description plus the Predefinito
                            ' suffix, which marks the system group in the tree.
                            NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupportoAutorizzatoRicezione2)
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AlberoTipiGruppoSupporto_TipoGruppoSupporto2Totale)
                            ' Both ids go in the Tag, as on the catch-all node, so the sub-level
                            ' loader can read them from NodoFiglio.
                            NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupportoAutorizzatoRicezione2
                            ' Here Predefinito holds the function's flag, not whether the group is
                            ' the default. False draws the node as not allowed: grey, struck
                            ' through, with the forbidden icon.
                            If Predefinito = False Then
                                NodoFiglio.ForeColor = Color.Gray
                                ' The new font keeps the tree view's existing style bits and adds
                                ' Strikeout, e.g. Bold becomes Bold Or Strikeout.
                                NodoFiglio.NodeFont = New Font(TreeViewGruppiSupportoAutorizzatiAssegnazione.Font, TreeViewGruppiSupportoAutorizzatiAssegnazione.Font.Style Or FontStyle.Strikeout)
                                NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                            Else
                                NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                            End If
                            ' Sub-levels are loaded for every group, whether or not it is allowed.
                            CaricaTipiProblema3GruppiSupportoAutorizzatiAssegnazioneGruppiSupporto(NodoFiglio)
                        End If
                        ' Closing here frees the connection for the sorted query that follows.
                        .Close()
                    End With
                    'Special
                    Stringa = "select distinct TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2,"
                    Stringa &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString & "',"
                    Stringa &= "         '" & SIDTipoProblema1.ToString & "',"
                    Stringa &= "         '" & SIDTipoProblema2.ToString & "',"
                    Stringa &= "         '" & GUID_NULLO.ToString & "',"
                    Stringa &= "         TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1,"
                    Stringa &= "         TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2,"
                    Stringa &= "         '" & GUID_NULLO.ToString & "')"
                    Stringa &= " from TipiProblema3GruppiSupportoAutorizzatiAssegnazione"
                    Stringa &= " inner join TipiGruppoSupporto1"
                    Stringa &= "   on TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                    Stringa &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                    Stringa &= " inner join TipiGruppoSupporto2"
                    Stringa &= "   on TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                    Stringa &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                    Stringa &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                    Stringa &= " where TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Stringa &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    Stringa &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                    Stringa &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                    Stringa &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                    Stringa &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 <> '" & GUID_NULLO.ToString & "'"
                    ' Excluding both the catch-all id and the system id keeps those entries, added
                    ' above, from appearing twice.
                    Stringa &= "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 <> '" & GUID_SISTEMA.ToString & "'"
                    ' Sorting by description fixes the order in which these groups follow the
                    ' system group. The system node, when present, always comes first because it
                    ' is added before this query runs.
                    Stringa &= " order by TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2"
                    MyCommand = New SqlClient.SqlCommand(Stringa, MyConnessione)
                    Try
                        MyDR = MyCommand.ExecuteReader()
                    Catch ex As Exception
                        Errore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try
                    If Errore = False Then
                        With MyDR
                            ' When no rows match, the loop is skipped and NodoPadre keeps only the
                            ' nodes added by the first two queries, or none.
                            If .HasRows = True Then
                                ' Each row becomes one node, so the order of rows is the order in
                                ' the tree.
                                While .Read = True
                                    ' Reset on every row so the reads always start at column 0,
                                    ' whatever the previous row left in the counter.
                                    ContatoreCampi = 0
                                    SIDTipoGruppoSupportoAutorizzatoRicezione2 = .GetGuid(ContatoreCampi)
                                    ContatoreCampi += 1
                                    ' Unlike the system group, these labels get no suffix.
                                    DescrizioneTipoGruppoSupportoAutorizzatoRicezione2 = Trim$(.GetString(ContatoreCampi))
                                    ContatoreCampi += 1
                                    Predefinito = .GetBoolean(ContatoreCampi)
                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupportoAutorizzatoRicezione2)
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AlberoTipiGruppoSupporto_TipoGruppoSupporto2Totale)
                                    NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupportoAutorizzatoRicezione2
                                    ' These are the same display rules as for the default node. A
                                    ' change to one branch should be made in the other as well.
                                    If Predefinito = False Then
                                        NodoFiglio.ForeColor = Color.Gray
                                        NodoFiglio.NodeFont = New Font(TreeViewGruppiSupportoAutorizzatiAssegnazione.Font, TreeViewGruppiSupportoAutorizzatiAssegnazione.Font.Style Or FontStyle.Strikeout)
                                        NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                        NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                    Else
                                        NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                        NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                    End If
                                    ' The call runs while this reader is still open and the loop
                                    ' is waiting on the next row, so each subtree is complete
                                    ' before its next sibling is added.
                                    CaricaTipiProblema3GruppiSupportoAutorizzatiAssegnazioneGruppiSupporto(NodoFiglio)
                                End While
                            End If
                            .Close()
                        End With
                    End If
                End If
            End If
            Finally
            ' The reader may already have been closed by one of the With blocks. Calling Close
            ' again on a closed SqlDataReader does nothing, so this line is harmless on the normal
            ' path and closes it after an exception.
            If MyDR IsNot Nothing Then MyDR.Close()
            'Chiusura Connessione al Database
            MyConnessione.Close()
            End Try
        End If

    End Sub

#End Region

End Class
