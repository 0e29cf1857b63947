' Fills TreeView nodes listing the support groups authorized to approve a problem type, and adds
' the root node of the tree of support groups authorized for assignment. The first method opens
' one connection, clears the parent node's children and then runs three queries in turn on that
' connection. The first query checks whether there is a type-level authorization row. The second
' fetches the system group's row, and the third fetches every other group sorted by description.
' Each node's Tag is a TipoNodo that carries the two support-group type SIDs and the group SID, so
' later handlers can tell the nodes apart. The second method creates the root node, delegates the
' loading of its children, and then expands it.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni

Partial Public Class ControlloTipoProblemaSupportoInterno350
    Inherits _ControlloTipoProblemaGenerico350

    ''' <summary>
    ''' Carica la parte dinamica dell'albero "Gruppi supporto autorizzati all'approvazione".
    ''' </summary>
    Public Sub CaricaTipiProblema1GruppiSupportoAutorizzatiApprovazioneGruppiSupporto(ByRef NodoPadre As TreeNode)
        ' Walks the columns of each row in the second and third queries: 0 is the group SID, 1 is
        ' the description, and 2 is the Boolean returned by the SQL function.
        Dim IndiceCampo As Integer = 0
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        ' Set by any failed Open or ExecuteReader call; every later stage checks it, so one
        ' failure skips all remaining queries. Nodes already added, or the children already
        ' cleared, stay as they are.
        Dim ErroreLettura As Boolean
        Dim Stringa As String = ""
        ' NodoPadre.Tag is read through late binding, so the parent's Tag object must expose these
        ' members holding Guid values; otherwise a runtime exception is raised here, before any
        ' connection is opened.
        Dim SIDTipoGruppoSupporto1 As Guid = CType(NodoPadre.Tag.SIDTipoGruppoSupporto1, Guid)
        Dim SIDTipoGruppoSupporto2 As Guid = CType(NodoPadre.Tag.SIDTipoGruppoSupporto2, Guid)
        ' Overwritten with the SID read from each row; the starting GUID_NULLO value is never used
        ' to build a node.
        Dim SIDGruppoSupporto As Guid = GUID_NULLO
        Dim DescrizioneNodo As String
        Dim NuovoNodo As TreeNode
        Dim Predefinito As Boolean = False

        ' APERTURA CONNESSIONE AL DATABASE
        Connessione = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        ' An Open failure is reported to the user in a message box and recorded in ErroreLettura,
        ' which skips the whole loading block below.
        Try
            Connessione.Open()
        Catch EccezioneSQL As Exception
            ErroreLettura = True
            MsgBox(EccezioneSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If (ErroreLettura = False) Then
            ' The Finally block closes the reader and the connection even if building a node
            ' throws partway through a reading loop.
            Try
            ' ELIMINA I NODI FIGLI DEL NODO PADRE
            NodoPadre.Nodes.Clear()

            ' CERCA I GRUPPI DI SUPPORTO AUTORIZZATI PER IL TIPO PROBLEMA
            Stringa = "select SIDGruppoSupporto"
            ' This query only tests for a row whose SIDGruppoSupporto equals GUID_NULLO, meaning
            ' an authorization stored at the level of the two group types rather than for one
            ' group; only HasRows is used, and the returned column is never read.
            Stringa += " from TipiProblema1GruppiSupportoAutorizzatiApprovazione"
            Stringa += " where SIDOrganizzazione = @SIDOrganizzazione"
            Stringa += "   and SIDTipoProblema1 = @SIDTipoProblema1"
            Stringa += "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
            Stringa += "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
            Stringa += "   and SIDGruppoSupporto = @GuidNullo"
            Comando = New SqlCommand(Stringa, Connessione)
            ' The same SIDOrganizzazione and SIDTipoProblema1 class members scope all three
            ' queries, so they must be set before this method is called.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
            Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)
            Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
            Try
                ' Each command gets its own reader on the shared connection, so every reader is
                ' closed before the next ExecuteReader; a reader left open would make the next
                ' call fail with an open-DataReader error.
                Lettore = Comando.ExecuteReader()
            Catch EccezioneSQL As Exception
                ErroreLettura = True
                MsgBox(EccezioneSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If (ErroreLettura = False) Then
                With Lettore
                    ' SE IL TIPO PROBLEMA E' AUTORIZZATO A TUTTI I GRUPPI DI SUPPORTO, CREA UN NODO "TUTTI GLI OGGETTI AL DI SOTTO DI QUESTO LIVELLO"
                    If (.HasRows = True) Then
                        ' Added first, so when present this node always heads the list, above the
                        ' system group and the alphabetical groups.
                        NuovoNodo = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                        ' Uses the same node kind as the real group nodes; only the GUID_NULLO
                        ' group SID stored below marks it as the "all objects below this level"
                        ' entry.
                        NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupportoTipoProblema)
                        NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                        NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                        NuovoNodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                        NuovoNodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                        NuovoNodo.Tag.SIDGruppoSupporto = GUID_NULLO

                    End If
                    ' Must run before the next ExecuteReader on the same connection.
                    .Close()
                End With

                ' CERCA IL GRUPPO DI SUPPORTO DI SISTEMA AUTORIZZATO AL TIPO PROBLEMA
                Stringa = "select distinct TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto,"
                ' The third select column is the result of
                ' FNTipoProblemaGruppoSupportoAutorizzatoApprovazione, called with GUID_NULLO for
                ' the first two support-group arguments and the row's own type and group SIDs. It
                ' is read with GetBoolean, so a NULL result would throw while reading the row.
                Stringa += "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione(@SIDOrganizzazione,"
                Stringa += "        @SIDTipoProblema1,"
                Stringa += "        @GuidNullo,"
                Stringa += "        @GuidNullo,"
                Stringa += "        TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1,"
                Stringa += "        TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2,"
                Stringa += "        TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto)"
                Stringa += " from TipiProblema1GruppiSupportoAutorizzatiApprovazione"
                ' The inner joins drop any authorization row whose group types or group have no
                ' matching record in TipiGruppoSupporto1, TipiGruppoSupporto2 or GruppiSupporto;
                ' DISTINCT collapses duplicate rows.
                Stringa += " inner join TipiGruppoSupporto1"
                Stringa += "   on TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                Stringa += "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                Stringa += " inner join TipiGruppoSupporto2"
                Stringa += "   on TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                Stringa += "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                Stringa += "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                Stringa += " inner join GruppiSupporto"
                Stringa += "   on TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                Stringa += "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = GruppiSupporto.SIDTipoGruppoSupporto1"
                Stringa += "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = GruppiSupporto.SIDTipoGruppoSupporto2"
                Stringa += "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto"
                Stringa += " where TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                Stringa += "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                Stringa += "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                Stringa += "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                ' Together with the next condition, this keeps only the row for GUID_SISTEMA, so
                ' the system group is listed before the ordinary groups whatever its description.
                Stringa += "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto <> @GuidNullo"
                Stringa += "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto = @GuidSistema"
                Comando = New SqlCommand(Stringa, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
                Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)
                Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
                ' @GuidSistema is bound only in the second and third commands; the first query
                ' does not use it.
                Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
                Try
                    Lettore = Comando.ExecuteReader()
                Catch EccezioneSQL As Exception
                    ErroreLettura = True
                    MsgBox(EccezioneSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If (ErroreLettura = False) Then
                    With Lettore
                        If (.HasRows = True) Then
                            ' Trace: a row (G, "  Help desk ", True) yields a node with the text
                            ' "Help desk (" + Predefinito resource + ")", group SID G and the
                            ' normal group icon.
                            While (.Read() = True)
                                ' CREA UN NODO.
                                IndiceCampo = 0
                                SIDGruppoSupporto = .GetGuid(IndiceCampo)
                                IndiceCampo += 1
                                ' Trim removes the surrounding spaces from the stored description
                                ' before the Predefinito resource text is appended in parentheses;
                                ' only nodes from this query get the suffix.
                                DescrizioneNodo = Trim(.GetString(IndiceCampo)) & " (" & My.Resources.Predefinito & ")"
                                IndiceCampo += 1
                                ' Predefinito here holds the SQL function's result for this row;
                                ' that result alone decides, a few lines down, how the node is
                                ' drawn.
                                Predefinito = .GetBoolean(IndiceCampo)

                                NuovoNodo = NodoPadre.Nodes.Add(DescrizioneNodo)
                                NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupportoTipoProblema)
                                NuovoNodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                NuovoNodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                NuovoNodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto

                                ' A False result draws the node grey and struck through, with the
                                ' forbidden-group icon; a True result gets the normal group icon.
                                If (Predefinito = False) Then
                                    ' IL GRUPPO SUPPORTO NON E' AUTORIZZATO ALL'OGGETTO GENERICO, PERTANTO RENDI IL NODO PER IL GRUPPO SUPPORTO NON SELEZIONABILE
                                    NuovoNodo.ForeColor = System.Drawing.Color.Gray
                                    ' The tree's own font is used as the base, and Strikeout is
                                    ' combined with Or, so any bold or italic style of the tree is
                                    ' kept.
                                    NuovoNodo.NodeFont = New Font(TreeViewGruppiSupportoAutorizzatiApprovazione.Font, TreeViewGruppiSupportoAutorizzatiApprovazione.Font.Style Or FontStyle.Strikeout)
                                    NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                    NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                Else
                                    NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                    NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)

                                End If

                            End While
                        End If
                        .Close()
                    End With

                    ' CERCA I GRUPPI DI SUPPORTO AUTORIZZATI PER IL TIPO PROBLEMA
                    Stringa = "select distinct TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto,"
                    ' Same select, joins and function as the system-group query; only the last
                    ' filter changes, to exclude GUID_SISTEMA.
                    Stringa += "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione(@SIDOrganizzazione,"
                    Stringa += "        @SIDTipoProblema1,"
                    Stringa += "        @GuidNullo,"
                    Stringa += "        @GuidNullo,"
                    Stringa += "        TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1,"
                    Stringa += "        TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2,"
                    Stringa += "        TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto)"
                    Stringa += " from TipiProblema1GruppiSupportoAutorizzatiApprovazione"
                    Stringa += " inner join TipiGruppoSupporto1"
                    Stringa += "   on TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                    Stringa += "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                    Stringa += " inner join TipiGruppoSupporto2"
                    Stringa += "   on TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                    Stringa += "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                    Stringa += "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                    Stringa += " inner join GruppiSupporto"
                    Stringa += "   on TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                    Stringa += "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = GruppiSupporto.SIDTipoGruppoSupporto1"
                    Stringa += "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = GruppiSupporto.SIDTipoGruppoSupporto2"
                    Stringa += "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto"
                    Stringa += " where TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                    Stringa += "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                    Stringa += "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                    Stringa += "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                    Stringa += "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto <> @GuidNullo"
                    Stringa += "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDGruppoSupporto <> @GuidSistema"
                    ' Sorting by description puts these groups alphabetically after the type-level
                    ' node and the system group node already added.
                    Stringa += " order by GruppiSupporto.DescrizioneGruppoSupporto"
                    Comando = New SqlCommand(Stringa, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                    Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
                    Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)
                    Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
                    Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
                    Try
                        Lettore = Comando.ExecuteReader()
                    Catch EccezioneSQL As Exception
                        ErroreLettura = True
                        MsgBox(EccezioneSQL.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If (ErroreLettura = False) Then
                        With Lettore
                            If (.HasRows = True) Then
                                While (.Read() = True)
                                    ' CREA UN NODO.
                                    IndiceCampo = 0
                                    SIDGruppoSupporto = .GetGuid(IndiceCampo)
                                    IndiceCampo += 1
                                    ' No Predefinito suffix here, which visually separates
                                    ' ordinary groups from the system group.
                                    DescrizioneNodo = Trim(.GetString(IndiceCampo))
                                    IndiceCampo += 1
                                    Predefinito = .GetBoolean(IndiceCampo)

                                    NuovoNodo = NodoPadre.Nodes.Add(DescrizioneNodo)
                                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupportoTipoProblema)
                                    NuovoNodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NuovoNodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                    NuovoNodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto


                                    ' Same rendering rule as for the system group: the function's
                                    ' False result gives the grey, struck-through look with the
                                    ' forbidden icon.
                                    If (Predefinito = False) Then
                                        ' IL GRUPPO SUPPORTO NON E' AUTORIZZATO ALL'OGGETTO GENERICO, PERTANTO RENDI IL NODO PER IL GRUPPO SUPPORTO NON SELEZIONABILE
                                        NuovoNodo.ForeColor = System.Drawing.Color.Gray
                                        NuovoNodo.NodeFont = New Font(TreeViewGruppiSupportoAutorizzatiApprovazione.Font, TreeViewGruppiSupportoAutorizzatiApprovazione.Font.Style Or FontStyle.Strikeout)
                                        NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                        NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                    Else
                                        NuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                        NuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)

                                    End If

                                End While
                            End If
                            ' Closes this reader inside the normal path; the Finally block below
                            ' covers the cases where an exception skips this line.
                            .Close()
                        End With
                    End If
                End If
            End If
            Finally
            ' Lettore stays Nothing if the first ExecuteReader failed, hence the check; otherwise
            ' this closes the last reader opened, which is still open when an exception leaves a
            ' reading loop early.
            If Lettore IsNot Nothing Then Lettore.Close()
            ' Closes the connection on every path that got past a successful Open.
            Connessione.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Carica il nodo radice dell'albero gruppi supporto autorizzati all'assegnazione.
    ''' </summary>
    Public Sub CaricaTipiProblema2GruppiSupportoAutorizzatiAssegnazione_NodoRadice()
        Dim NodoPrincipale As TreeNode

        ' Adds a new root each time it is called and does not clear the tree first, so repeated
        ' calls leave several root nodes.
        NodoPrincipale = TreeViewGruppiSupportoAutorizzatiAssegnazione.Nodes.Add(My.Resources.Radice)
        ' The root's node kind, NodoRadice_TipoGruppoSupporto1Autorizzati, is what lets handlers
        ' recognise it as the starting point for the first-level group types.
        NodoPrincipale.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoRadice_TipoGruppoSupporto1Autorizzati)
        NodoPrincipale.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA2)
        NodoPrincipale.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA2)
        ' The children are loaded before Expand runs, so the root opens already showing its filled
        ' first level.
        CaricaTipiProblema2GruppiSupportoAutorizzatiAssegnazioneTipiGruppoSupporto1(NodoPrincipale)

        ' ESPANDI IL NODO RADICE
        NodoPrincipale.Expand()
    End Sub


End Class
