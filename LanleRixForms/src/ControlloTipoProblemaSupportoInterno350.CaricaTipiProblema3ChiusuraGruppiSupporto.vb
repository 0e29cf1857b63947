' Fills tree views of the internal-support problem-type control with the support groups allowed to
' close or approve a level-3 problem type. The closing loader takes a parent node that carries two
' support-group type keys, clears its children and rebuilds them from three queries run one after
' another on a single connection: a catch-all row, then the system group, then the remaining
' groups by description. Each query filters on the control's organization and its three
' problem-type keys, and each reader is closed before the next one is opened. The approval loader
' only creates a root node and hands it to a sibling method that fills the first level.
Partial Public Class ControlloTipoProblemaSupportoInterno350
	Inherits LanleRix.Forms._ControlloTipoProblemaGenerico350

#Region "Eventi di Controllo"

#Region "Caricamenti"

    ''' <summary>
    ''' Rebuilds the children of NodoPadre, whose Tag must already expose SIDTipoGruppoSupporto1 and
    ''' SIDTipoGruppoSupporto2; the Tag is read late-bound, so a Tag without them throws at run time
    ''' before any connection is opened. Example: rows for GUID_NULLO, for GUID_SISTEMA described as
    ''' Help, and for groups Beta and Alfa give children in this order: the all-objects node, then
    ''' Help followed by the Predefinito text in parentheses, then Alfa, then Beta.
    ''' </summary>
    Sub CaricaTipiProblema3GruppiSupportoAutorizzatiChiusuraGruppiSupporto(ByRef NodoPadre As Windows.Forms.TreeNode)

        ' Column cursor, reset to 0 for each row and advanced in step with the select list: group
        ' key, description, authorization flag.
        Dim Indice As Integer = 0
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim DataReader As SqlClient.SqlDataReader = Nothing
        ' Set by a failed open or a failed query; once it is true, every later step is skipped, so
        ' the tree keeps only the nodes added before the failure.
        Dim ErroreCaricamento As Boolean
        Dim StringaSelect As String = ""
        Dim SIDTipoGruppoSupporto1 As Guid = NodoPadre.Tag.SIDTipoGruppoSupporto1
        Dim SIDTipoGruppoSupporto2 As Guid = NodoPadre.Tag.SIDTipoGruppoSupporto2
        Dim SIDGruppoSupporto As Guid = GUID_NULLO
        Dim DescrizioneGruppoSupporto As String
        Dim Nodo As Windows.Forms.TreeNode
        Dim Autorizzato As Boolean = False

        ' Built from the control's server and database names; one connection serves all three
        ' queries.
        Connessione = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ' A failed open is reported in a message box and the method ends without touching
            ' NodoPadre, so its old children stay in place.
            ErroreCaricamento = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Not ErroreCaricamento Then
            Try

            ' Cleared only after the connection has opened; every later child comes from the
            ' queries below, so a successful reload leaves no group from an earlier load.
            NodoPadre.Nodes.Clear()

            ' The first query only tests whether a row with group key GUID_NULLO exists for the
            ' current keys; none of its column values are read.
            StringaSelect = "select SIDGruppoSupporto"
            StringaSelect &= " from TipiProblema3GruppiSupportoAutorizzatiChiusura"
            StringaSelect &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            StringaSelect &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            StringaSelect &= "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
            StringaSelect &= "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
            StringaSelect &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
            StringaSelect &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
            StringaSelect &= "   and SIDGruppoSupporto = '" & GUID_NULLO.ToString & "'"
            Comando = New SqlClient.SqlCommand(StringaSelect, Connessione)
            Try
                ' Only the call that runs the SQL is guarded here; exceptions raised while reading
                ' rows or building nodes are not caught in this method and leave through the
                ' Finally below.
                DataReader = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreCaricamento = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not ErroreCaricamento Then
                With DataReader
                    If .HasRows Then
                        ' A single catch-all node is added however many matching rows exist, and
                        ' it is always the first child because it is added before the other
                        ' queries run.
                        Nodo = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                        Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GruppoSupporto)
                        Nodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                        Nodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                        Nodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                        Nodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                        ' GUID_NULLO in the Tag is what separates this node from the group nodes
                        ' added below, which carry their own group key.
                        Nodo.Tag.SIDGruppoSupporto = GUID_NULLO
                    End If
                    ' Closing here frees the connection for the next ExecuteReader; a connection
                    ' without multiple active result sets accepts only one open reader at a time.
                    .Close()
                End With
                ' The second query selects only the row whose group key is GUID_SISTEMA. The
                ' scalar function supplies the authorization flag in the third column, the inner
                ' joins drop any row whose group or either group type has no matching row in its
                ' table, and distinct removes duplicate rows.
                StringaSelect = "select distinct TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto,"
                StringaSelect &= "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString & "',"
                StringaSelect &= "        '" & SIDTipoProblema1.ToString & "',"
                StringaSelect &= "        '" & SIDTipoProblema2.ToString & "',"
                StringaSelect &= "        '" & GUID_NULLO.ToString & "',"
                StringaSelect &= "        TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1,"
                StringaSelect &= "        TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2,"
                StringaSelect &= "        TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto)"
                StringaSelect &= " from TipiProblema3GruppiSupportoAutorizzatiChiusura"
                StringaSelect &= " inner join TipiGruppoSupporto1"
                StringaSelect &= "   on TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                StringaSelect &= " inner join TipiGruppoSupporto2"
                StringaSelect &= "   on TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                StringaSelect &= " inner join GruppiSupporto"
                StringaSelect &= "   on TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = GruppiSupporto.SIDTipoGruppoSupporto1"
                StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = GruppiSupporto.SIDTipoGruppoSupporto2"
                StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto"
                StringaSelect &= " where TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto <> '" & GUID_NULLO.ToString & "'"
                StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto = '" & GUID_SISTEMA.ToString & "'"
                Comando = New SqlClient.SqlCommand(StringaSelect, Connessione)
                Try
                    DataReader = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreCaricamento = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If Not ErroreCaricamento Then
                    With DataReader
                        If .HasRows Then
                            Do While .Read
                                Indice = 0
                                SIDGruppoSupporto = .GetGuid(Indice)
                                Indice += 1
                                ' The system group's label gets the Predefinito resource in
                                ' parentheses, so it stands apart from the ordinary groups listed
                                ' after it.
                                DescrizioneGruppoSupporto = Trim(.GetString(Indice)) & " (" & My.Resources.Predefinito & ")"
                                Indice += 1
                                ' Reads the function's result; a NULL here would make GetBoolean
                                ' throw, and that exception is not caught in this method.
                                Autorizzato = .GetBoolean(Indice)
                                Nodo = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                                Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GruppoSupporto)
                                Nodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                Nodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                Nodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                ' Unauthorized groups stay in the tree but are drawn grey, struck
                                ' through and with the forbidden icon, so the user sees every
                                ' configured group along with its state.
                                If Not Autorizzato Then
                                    Nodo.ForeColor = Drawing.Color.Gray
                                    ' The new font copies the tree's font and adds Strikeout to
                                    ' its existing style, so any bold or italic setting is kept.
                                    Nodo.NodeFont = New Drawing.Font(TreeViewGruppiSupportoAutorizzatiChiusura.Font, TreeViewGruppiSupportoAutorizzatiChiusura.Font.Style Or Drawing.FontStyle.Strikeout)
                                    Nodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                    Nodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                Else
                                    Nodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                    Nodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                    ' The third query lists every remaining group, excluding both the catch-all
                    ' and the system keys handled above, sorted by description so the children
                    ' after the system group appear in alphabetical order.
                    StringaSelect = "select distinct TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto,"
                    StringaSelect &= "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString & "',"
                    StringaSelect &= "        '" & SIDTipoProblema1.ToString & "',"
                    StringaSelect &= "        '" & SIDTipoProblema2.ToString & "',"
                    StringaSelect &= "        '" & GUID_NULLO.ToString & "',"
                    StringaSelect &= "        TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1,"
                    StringaSelect &= "        TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2,"
                    StringaSelect &= "        TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto)"
                    StringaSelect &= " from TipiProblema3GruppiSupportoAutorizzatiChiusura"
                    StringaSelect &= " inner join TipiGruppoSupporto1"
                    StringaSelect &= "   on TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                    StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                    StringaSelect &= " inner join TipiGruppoSupporto2"
                    StringaSelect &= "   on TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                    StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                    StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                    StringaSelect &= " inner join GruppiSupporto"
                    StringaSelect &= "   on TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                    StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = GruppiSupporto.SIDTipoGruppoSupporto1"
                    StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = GruppiSupporto.SIDTipoGruppoSupporto2"
                    StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto"
                    StringaSelect &= " where TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                    StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                    StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                    StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                    StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto <> '" & GUID_NULLO.ToString & "'"
                    StringaSelect &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"
                    StringaSelect &= " order by GruppiSupporto.DescrizioneGruppoSupporto"
                    Comando = New SqlClient.SqlCommand(StringaSelect, Connessione)
                    Try
                        DataReader = Comando.ExecuteReader()
                    Catch ex As Exception
                        ErroreCaricamento = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try
                    If Not ErroreCaricamento Then
                        With DataReader
                            If .HasRows Then
                                Do While .Read
                                    Indice = 0
                                    SIDGruppoSupporto = .GetGuid(Indice)
                                    Indice += 1
                                    ' No suffix here, unlike the system group's label, so only the
                                    ' system group is marked as the default.
                                    DescrizioneGruppoSupporto = Trim(.GetString(Indice))
                                    Indice += 1
                                    Autorizzato = .GetBoolean(Indice)
                                    Nodo = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                                    Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GruppoSupporto)
                                    Nodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    Nodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                    Nodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                    If Not Autorizzato Then
                                        Nodo.ForeColor = Drawing.Color.Gray
                                        Nodo.NodeFont = New Drawing.Font(TreeViewGruppiSupportoAutorizzatiChiusura.Font, TreeViewGruppiSupportoAutorizzatiChiusura.Font.Style Or Drawing.FontStyle.Strikeout)
                                        Nodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                        Nodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                    Else
                                        Nodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                        Nodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                    End If
                                Loop
                            End If
                            .Close()
                        End With
                    End If
                End If
            End If
            Finally
            ' Runs on success and on any exception after the connection has opened; the reader is
            ' closed first, then the connection, so both are released even if a query or a node
            ' step threw midway.
            If DataReader IsNot Nothing Then DataReader.Close()
            Connessione.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Adds a new root to the approval tree without clearing it, so each call adds one more root
    ''' node; its Tag carries only the TipoProblema3 node type.
    ''' </summary>
    Sub CaricaTipiProblema3GruppiSupportoAutorizzatiApprovazione_NodoRadice()

        Dim Nodo As Windows.Forms.TreeNode

        Nodo = Me.TreeViewGruppiSupportoAutorizzatiApprovazione.Nodes.Add(My.Resources.Radice)
        Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.TipoProblema3)
        Nodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA3)
        Nodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA3)
        ' Children are loaded before Expand, so the root opens already showing its first level.
        Call Me.CaricaTipiProblema3GruppiSupportoAutorizzatiApprovazioneTipiGruppoSupporto1(Nodo)
        Nodo.Expand()
    End Sub

#End Region

#End Region

End Class
