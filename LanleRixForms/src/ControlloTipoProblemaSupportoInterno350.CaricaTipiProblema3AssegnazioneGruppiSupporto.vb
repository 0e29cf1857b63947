' Fills two tree views with support groups for the currently selected third-level problem type.
' The assignment loader takes a parent node whose Tag carries two support-group type keys and
' clears that node. It then runs three queries in turn on one connection: the first adds at most
' one catch-all node, the second at most one node for GUID_SISTEMA, and the third one node per
' remaining group in description order. Each step runs only if no earlier step set ErroreA, and a
' Finally closes the reader and connection on every exit path. The loader reads the class-level
' SIDOrganizzazione and SIDTipoProblema1 to 3 keys, so they must be set before it is called. The
' closing loader only builds a root node and passes it to a separate method that fills it.
Imports LanleRix.StoredProcedures
Imports DormeNix.RemoteMethods
Imports LanleRix.ModuliComuni.ModuloFunzioni
Partial Public Class ControlloTipoProblemaSupportoInterno350
    Inherits _ControlloTipoProblemaGenerico350

#Region "Gestione Gruppi Supporto Autorizzati/Assegnazione"

    ''' <summary>
    ''' Rebuilds the children of NodoPadre from TipiProblema3GruppiSupportoAutorizzatiAssegnazione.
    ''' For example, with rows for GUID_NULLO, GUID_SISTEMA and two groups described "Rete" and
    ''' "Hardware", the children come out in this order: the catch-all node, the system group with
    ''' the Predefinito suffix, "Hardware", then "Rete".
    ''' </summary>
    Public Overloads Sub CaricaTipiProblema3GruppiSupportoAutorizzatiAssegnazioneGruppiSupporto(ByRef NodoPadre As TreeNode)
        ' Column cursor into the current reader row: 0 is the group GUID, 1 the description and 2
        ' the Boolean from the SQL function. It is reset to 0 before every row is read.
        Dim Parametro As Integer = 0
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        ' Starts as Nothing so the Finally can tell whether any reader was ever opened.
        Dim DataReader As SqlClient.SqlDataReader = Nothing
        '-------------------------------------
        Dim ErroreA As Boolean
        Dim StringaSQL As String = ""
        '-------------------------------------
        Dim ChiaveTipoGruppoSupporto1 As Guid = CType(NodoPadre.Tag.SIDTipoGruppoSupporto1, Guid)
        Dim ChiaveTipoGruppoSupporto2 As Guid = CType(NodoPadre.Tag.SIDTipoGruppoSupporto2, Guid)
        ' Placeholder only; it is overwritten from column 0 of each row that is read.
        Dim ChiaveGruppoSupporto As Guid = GUID_NULLO
        Dim Descrizione As String
        Dim NodoFiglio As TreeNode
        Dim VisibileCliente As Boolean = False
        '-------------------------------------                
        'Apre la connessione
        Connessione = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        ' If the open fails, the user sees the message and ErroreA skips all the remaining work.
        ' The parent keeps its old children because Clear only runs after a successful open.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreA = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        '---------------------------------------------------------------------------------------
        If Not ErroreA Then
            ' There is no Catch at this level. Exceptions other than those from ExecuteReader, for
            ' example from a Get call, propagate to the caller once the Finally has closed the
            ' reader and the connection.
            Try
            '---------------------------------------------------------------------------------------
            'Pulisce il nodo padre
            NodoPadre.Nodes.Clear()
            '---------------------------------------------------------------------------------------
            'Primo livello: esplora...
            StringaSQL = "select SIDGruppoSupporto"
            ' Checks only whether a row with SIDGruppoSupporto equal to GUID_NULLO exists for this
            ' problem type and support-group type pair. The selected column itself is never read.
            StringaSQL += " from TipiProblema3GruppiSupportoAutorizzatiAssegnazione"
            StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            StringaSQL += "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            StringaSQL += "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
            StringaSQL += "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
            StringaSQL += "   and SIDTipoGruppoSupporto1 = '" & ChiaveTipoGruppoSupporto1.ToString & "'"
            StringaSQL += "   and SIDTipoGruppoSupporto2 = '" & ChiaveTipoGruppoSupporto2.ToString & "'"
            StringaSQL += "   and SIDGruppoSupporto = '" & GUID_NULLO.ToString & "'"
            ' Each query gets a new command on the same open connection, so every previous reader
            ' must be closed before the next ExecuteReader.
            Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
            '---------------------------------------------------------------------------------------
            'Cerca se c'è il tutte (che non venga duplicato...)
            Try
                ' On failure the message is shown and ErroreA skips both later queries. NodoPadre
                ' stays empty because it was already cleared.
                DataReader = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreA = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            '---------------------------------------------------------------------------------------
            If Not ErroreA Then
                With DataReader
                    ' Only HasRows is tested and no row is read, so one matching row or several
                    ' still yield exactly one catch-all node.
                    If .HasRows Then
                        'Crea il nodo di tutti gli oggetti al di sotto di questo livello
                        NodoFiglio = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                        ' The node gets the same two type keys as its parent plus GUID_NULLO as
                        ' its group key, which is how it differs from the real group nodes added
                        ' below.
                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TreeViewGruppoSupportoAutorizzatoAssegnazione)
                        '-----------------------------------------------------------------
                        NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                        NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                        '-----------------------------------------------------------------
                        NodoFiglio.Tag.SIDTipoGruppoSupporto1 = ChiaveTipoGruppoSupporto1
                        NodoFiglio.Tag.SIDTipoGruppoSupporto2 = ChiaveTipoGruppoSupporto2
                        NodoFiglio.Tag.SIDGruppoSupporto = GUID_NULLO
                    End If
                    ' Closing here frees the connection for the next ExecuteReader. ADO.NET
                    ' refuses a second reader on a connection that still has one open, unless
                    ' multiple active result sets are enabled.
                    .Close()
                End With

                '-------------------------------------------------------------------------------------------------------------------
                'Secondo livello: esplora...
                StringaSQL = "select distinct TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto,"
                'Legge il valore predefinito
                StringaSQL += "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString & "',"
                ' These are the arguments of the SQL function whose result becomes column 2.
                ' GUID_NULLO is passed where the WHERE clause uses SIDTipoProblema3, and the last
                ' three arguments come from each result row.
                StringaSQL += "        '" & SIDTipoProblema1.ToString & "',"
                StringaSQL += "        '" & SIDTipoProblema2.ToString & "',"
                StringaSQL += "        '" & GUID_NULLO.ToString & "',"
                StringaSQL += "        TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1,"
                StringaSQL += "        TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2,"
                StringaSQL += "        TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto)"
                '---------------------------------------------------------------------------------------            
                StringaSQL += " from TipiProblema3GruppiSupportoAutorizzatiAssegnazione"
                ' Inner joins drop any assignment row without matching TipiGruppoSupporto1,
                ' TipiGruppoSupporto2 and GruppiSupporto records, so such an assignment produces
                ' no node.
                StringaSQL += " inner join TipiGruppoSupporto1"
                StringaSQL += "   on TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                StringaSQL += " inner join TipiGruppoSupporto2"
                StringaSQL += "   on TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                StringaSQL += " inner join GruppiSupporto"
                StringaSQL += "   on TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = GruppiSupporto.SIDTipoGruppoSupporto1"
                StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = GruppiSupporto.SIDTipoGruppoSupporto2"
                StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto"
                StringaSQL += " where TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = '" & ChiaveTipoGruppoSupporto1.ToString & "'"
                StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = '" & ChiaveTipoGruppoSupporto2.ToString & "'"
                ' The condition below matches only GUID_SISTEMA, so together these two lines
                ' select just the system group's row.
                StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto <> '" & GUID_NULLO.ToString & "'"
                StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto = '" & GUID_SISTEMA.ToString & "'"
                Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
                '---------------------------------------------------------------------------------------
                Try
                    ' A failure here leaves the catch-all node in place and skips the last query.
                    DataReader = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreA = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                '---------------------------------------------------------------------------------------
                If Not ErroreA Then
                    With DataReader
                        If .HasRows Then
                            ' Only the first row is read. Extra rows that DISTINCT keeps, for
                            ' instance rows with a different description or Boolean, are ignored.
                            .Read()
                            Parametro = 0
                            ChiaveGruppoSupporto = .GetGuid(Parametro)
                            Parametro += 1
                            ' Trim strips padding from the stored description. The localized
                            ' Predefinito text in parentheses marks this node as the system group.
                            Descrizione = Trim(.GetString(Parametro)) & _
                                " (" & My.Resources.Predefinito & ")"
                            Parametro += 1
                            ' The function result is read as Boolean. If it returns NULL,
                            ' GetBoolean throws, and that exception is not caught here.
                            VisibileCliente = .GetBoolean(Parametro)
                            NodoFiglio = NodoPadre.Nodes.Add(Descrizione)
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TreeViewGruppoSupportoAutorizzatoAssegnazione)
                            NodoFiglio.Tag.SIDTipoGruppoSupporto1 = ChiaveTipoGruppoSupporto1
                            NodoFiglio.Tag.SIDTipoGruppoSupporto2 = ChiaveTipoGruppoSupporto2
                            NodoFiglio.Tag.SIDGruppoSupporto = ChiaveGruppoSupporto
                            ' When VisibileCliente is False the node is drawn gray, struck through
                            ' and with the forbidden-group icon. Otherwise it only gets the normal
                            ' group icon.
                            If Not VisibileCliente Then
                                NodoFiglio.ForeColor = Color.Gray
                                ' The new font keeps the tree view's own family, size and style
                                ' and adds Strikeout on top of them.
                                NodoFiglio.NodeFont = New Font(TreeViewGruppiSupportoAutorizzatiAssegnazione.Font, TreeViewGruppiSupportoAutorizzatiAssegnazione.Font.Style Or FontStyle.Strikeout)
                                NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                            Else
                                NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                            End If
                        End If
                        .Close()
                    End With
                    '-------------------------------------------------------------------------------------------------------------------
                    'Secondo livello: esplora...
                    StringaSQL = "select distinct TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto,"
                    'Legge il valore predefinito
                    StringaSQL += "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString & "',"
                    ' This is the same function call as in the system-group query, so both queries
                    ' produce the Boolean in column 2 the same way.
                    StringaSQL += "        '" & SIDTipoProblema1.ToString & "',"
                    StringaSQL += "        '" & SIDTipoProblema2.ToString & "',"
                    StringaSQL += "        '" & GUID_NULLO.ToString & "',"
                    StringaSQL += "        TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1,"
                    StringaSQL += "        TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2,"
                    StringaSQL += "        TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto)"
                    '---------------------------------------------------------------------------------------            
                    StringaSQL += " from TipiProblema3GruppiSupportoAutorizzatiAssegnazione"
                    StringaSQL += " inner join TipiGruppoSupporto1"
                    StringaSQL += "   on TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                    StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                    StringaSQL += " inner join TipiGruppoSupporto2"
                    StringaSQL += "   on TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                    StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                    StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                    StringaSQL += " inner join GruppiSupporto"
                    StringaSQL += "   on TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                    StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = GruppiSupporto.SIDTipoGruppoSupporto1"
                    StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = GruppiSupporto.SIDTipoGruppoSupporto2"
                    StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto"
                    StringaSQL += " where TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                    StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                    StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = '" & ChiaveTipoGruppoSupporto1.ToString & "'"
                    StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = '" & ChiaveTipoGruppoSupporto2.ToString & "'"
                    StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto <> '" & GUID_NULLO.ToString & "'"
                    ' Excluding both special keys keeps the catch-all and system-group rows from
                    ' being added a second time by this query.
                    StringaSQL += "   and TipiProblema3GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"
                    '---------------------------------------------------------------------------------------            
                    StringaSQL += " order by GruppiSupporto.DescrizioneGruppoSupporto"
                    ' The ORDER BY means nodes are added in description order, after the two
                    ' special nodes added above.
                    Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
                    '---------------------------------------------------------------------------------------
                    Try
                        ' A failure here leaves the catch-all and system nodes already added but
                        ' no ordinary groups.
                        DataReader = Comando.ExecuteReader()
                    Catch ex As Exception
                        ErroreA = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try
                    '---------------------------------------------------------------------------------------
                    If Not ErroreA Then
                        With DataReader
                            If .HasRows Then
                                '---------------------------------------------------------------------------------------
                                'Legge tutti
                                While .Read
                                    ' The cursor is reset for each row so that columns 0 to 2 are
                                    ' read in order from every record.
                                    Parametro = 0
                                    ChiaveGruppoSupporto = .GetGuid(Parametro)
                                    Parametro += 1
                                    Descrizione = Trim(.GetString(Parametro))
                                    Parametro += 1
                                    VisibileCliente = .GetBoolean(Parametro)
                                    ' Nodes.Add returns the new node, so its Tag, colors and icons
                                    ' are set after it is already in the tree.
                                    NodoFiglio = NodoPadre.Nodes.Add(Descrizione)
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TreeViewGruppoSupportoAutorizzatoAssegnazione)
                                    NodoFiglio.Tag.SIDTipoGruppoSupporto1 = ChiaveTipoGruppoSupporto1
                                    NodoFiglio.Tag.SIDTipoGruppoSupporto2 = ChiaveTipoGruppoSupporto2
                                    NodoFiglio.Tag.SIDGruppoSupporto = ChiaveGruppoSupporto
                                    If Not VisibileCliente Then
                                        NodoFiglio.ForeColor = Color.Gray
                                        NodoFiglio.NodeFont = New Font(TreeViewGruppiSupportoAutorizzatiAssegnazione.Font, TreeViewGruppiSupportoAutorizzatiAssegnazione.Font.Style Or FontStyle.Strikeout)
                                        NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                        NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                    Else
                                        NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                        NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                    End If
                                End While
                            End If
                            .Close()
                        End With
                    End If
                End If
            End If
            Finally
            ' Closes whichever reader was assigned last. The earlier ones were already closed
            ' inside their With blocks, so this matters only when an exception left the last one
            ' open.
            If DataReader IsNot Nothing Then DataReader.Close()
            ' Runs even when ErroreA was set midway or an exception escaped, so the connection is
            ' never left open by this method.
            Connessione.Close()
            End Try
        End If
        '-----------------------------------------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Creates the single root of the closing tree view and delegates the filling of its children.
    ''' </summary>
    Public Overloads Sub CaricaTipiProblema3GruppiSupportoAutorizzatiChiusura_NodoRadice()
        '-----------------------------------------------------------------------------------------------------------
        'TIPI PROBLEMA 3/CHIUSURA
        '-------------------------
        'Radice
        '-------------------------
        '-----------------------------------------------------------------------------------------------------------
        '1)
        '-------------------------
        Dim NodoFiglio As TreeNode
        ' The node is added without clearing the tree view first, so each call adds another root.
        NodoFiglio = TreeViewGruppiSupportoAutorizzatiChiusura.Nodes.Add(My.Resources.Radice)
        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TreeViewRadiceTipiProblema3GruppiSupportoAutorizzatiChiusura)
        NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA3)
        NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA3)
        ' The new root is passed in as the parent to fill. It must already carry its TipoNodo Tag,
        ' which was set just above.
        CaricaTipiProblema3GruppiSupportoAutorizzatiChiusuraTipiGruppoSupporto1(NodoFiglio)
        ' Expands after the children are added, so they are visible as soon as the tree is shown.
        NodoFiglio.Expand()
    End Sub
#End Region

End Class
