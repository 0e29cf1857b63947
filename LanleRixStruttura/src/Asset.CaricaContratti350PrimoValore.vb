' Adds one contract node, with a fixed set of child folders and chart nodes, under a supplier node
' of the structure tree, taking the data from the Contratti table. The parent node's Tag supplies
' the server, database, configuration, version, organisation and supplier. Each node created here
' gets a copy of these values plus the contract Guid. The method opens a connection and runs one
' parameterised query. It then reads only the first row, builds the label and either relabels a
' matching child or creates a new contract subtree. Two other Asset methods fill that subtree's
' Coperture and Priorità folders.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' NodoPadre is changed in place: children may be added or relabelled. If the query returns no
    ''' rows, the tree is left exactly as it was. If NodoPadre.Tag lacks any of the members read
    ''' below, a late-bound call fails at run time.
    ''' </summary>
    Private Sub CaricaContratti350PrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        Dim Nodo As New TreeNode
        Dim NodoCopertura As TreeNode
        Dim NodoServizio As TreeNode

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim SIDFornitore As Guid
        Dim i As Integer
        Dim NodoEsistente As Boolean

        Dim NodoTemp As TreeNode
        Dim SQLServer As SqlConnection
        Dim SqlClientCommand As SqlCommand
        Dim SQLReader As SqlDataReader
        Dim LocalError As Boolean
        Dim LocalErrorText As String

        Dim SIDContratto As Guid
        Dim SQL As String

        Dim DescrizioneContratto As String

        ' NodoPadre.Tag is accessed late-bound. It must expose NomeServer, NomeDataBase,
        ' ConfigurazioneLanleRix, VersioneDataBase, SIDFornitore and SIDOrganizzazione, or a
        ' missing member fails at run time.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDFornitore = NodoPadre.Tag.SIDFornitore

        ' The SP instance only supplies the connection string, built from the server and database
        ' names with the control's timeout setting. All later queries use the plain SqlConnection
        ' created here.
        Dim SPDB As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)
        SQLServer = New SqlConnection(SPDB.StringaConnessione(NomeServer, NomeDataBase))

        'Provo ad aprire la connessione.
        Try
            ' A failed open is not rethrown. It sets LocalError, which sends the flow to the
            ' message box branch of the outer If instead of the query.
            SQLServer.Open()
        Catch ex As Exception
            LocalError = True
            LocalErrorText = ex.Message
        End Try

        ' The Finally block belongs to this Try, so the reader and connection are released
        ' whatever path the code below takes, including an exception raised by a late-bound Tag
        ' access.
        Try
        If LocalError = False Then

            ' The query selects three columns by position: 0 is the contract Guid, 1 is the
            ' description and 2 is the disabled flag. The GetGuid, GetString and GetBoolean calls
            ' below depend on this order.
            SQL = "Select SIDContratto, DescrizioneContratto, SwDisabled"
            SQL &= " from Contratti"
            SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SQL &= "   and SIDFornitore = @SIDFornitore"
            SQL &= "   and SIDContratto = @SIDContratto"
            SqlClientCommand = New SqlCommand(SQL, SQLServer)
            ' The organisation Guid is read straight from the parent tag rather than cached in a
            ' local like the other context values. Every Guid is passed as its string form.
            SqlClientCommand.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            SqlClientCommand.Parameters.AddWithValue("@SIDFornitore", SIDFornitore.ToString)
            SqlClientCommand.Parameters.AddWithValue("@SIDContratto", SIDFornitore.ToString)
            Try
                ' A failure here is also caught without rethrowing. SQLReader then stays Nothing,
                ' and the Else branch below adds an access-denied node instead of showing a
                ' message box.
                SQLReader = SqlClientCommand.ExecuteReader
            Catch ex As Exception
                LocalError = True
                LocalErrorText = ex.Message
            End Try

            If LocalError = False Then

                With SQLReader
                    ' With no matching row nothing is added or changed, and the reader is simply
                    ' closed.
                    If .HasRows = True Then

                        'recupero l'identificativo del contratto.
                        'primo valore:
                        .Read()
                        ' Only one Read is made, so if several rows match, the rest are ignored.
                        SIDContratto = .GetGuid(0)
                        ' The label is the trimmed description followed by the "default" resource
                        ' in brackets. For example, "  Base  " becomes "Base (" & Predefinito &
                        ' ")".
                        DescrizioneContratto = .GetString(1).Trim & " (" & My.Resources.Predefinito & ")"
                        ' A disabled contract gets a second bracketed suffix in upper case. The
                        ' example above would then end "(" & Predefinito & ") (" &
                        ' Disabilitato.ToUpper & ")".
                        If .GetBoolean(2) Then
                            DescrizioneContratto = DescrizioneContratto & " (" & My.Resources.Disabilitato.ToUpper & ")"
                        End If

                        ' NodoTemp is set before the branch so that, in the Else path, the loop
                        ' can walk the siblings with NextNode, starting from the first child.
                        NodoTemp = NodoPadre.FirstNode

                        NodoEsistente = False
                        ' This branch and the NodoEsistente = False branch below build the same
                        ' subtree, line for line. Any change to the subtree's nodes, tags or icons
                        ' must be made in both.
                        If NodoPadre.FirstNode Is Nothing Then
                            Nodo = NodoPadre.Nodes.Add(DescrizioneContratto)
                            ' The TipoNodo kind tells the rest of the control what this node is.
                            ' The context values are then set on the tag late-bound, one per line.
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.nodoContratto)

                            ' Every node created in this method gets the same server, database,
                            ' configuration, version, organisation, supplier and contract values
                            ' on its tag. Each node therefore carries everything needed to query
                            ' for itself.
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDataBase
                            Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Nodo.Tag.SIDFornitore = SIDFornitore
                            Nodo.Tag.SIDContratto = SIDContratto
                            ' IndexOfKey returns -1 when the key is not in the image list. The
                            ' contract node shows the same icon whether or not it is selected.
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)

                            'Figli del contratto:
                            NodoCopertura = Nodo.Nodes.Add(My.Resources.Grafici)
                            ' The Grafici folder holds three chart nodes: backlog, SLA and
                            ' evaluation. None of them gets children here.
                            NodoCopertura.Tag = New TipoNodo(TipoNodoAlberoStruttura.cartellaGraficiContratto)
                            NodoCopertura.Tag.NomeServer = NomeServer
                            NodoCopertura.Tag.NomeDataBase = NomeDataBase
                            NodoCopertura.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoCopertura.Tag.VersioneDataBase = VersioneDataBase
                            NodoCopertura.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoCopertura.Tag.SIDFornitore = SIDFornitore
                            NodoCopertura.Tag.SIDContratto = SIDContratto
                            ' Folders show the closed-folder icon normally and the open-folder
                            ' icon when selected.
                            NodoCopertura.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                            NodoCopertura.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                            'Figli della copertura:
                            NodoServizio = NodoCopertura.Nodes.Add(My.Resources.Backlog)
                            ' This chart node's tag carries the same context as its contract, with
                            ' only the TipoNodo kind differing.
                            NodoServizio.Tag = New TipoNodo(TipoNodoAlberoStruttura.nodoGraficoBacklog)
                            NodoServizio.Tag.NomeServer = NomeServer
                            NodoServizio.Tag.NomeDataBase = NomeDataBase
                            NodoServizio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoServizio.Tag.VersioneDataBase = VersioneDataBase
                            NodoServizio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoServizio.Tag.SIDFornitore = SIDFornitore
                            NodoServizio.Tag.SIDContratto = SIDContratto
                            NodoServizio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                            NodoServizio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                            ' The SLA label is the resource text with the fixed suffix " (SLA)".
                            NodoServizio = NodoCopertura.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                            NodoServizio.Tag = New TipoNodo(TipoNodoAlberoStruttura.nodoGraficoSLA)
                            NodoServizio.Tag.NomeServer = NomeServer
                            NodoServizio.Tag.NomeDataBase = NomeDataBase
                            NodoServizio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoServizio.Tag.VersioneDataBase = VersioneDataBase
                            NodoServizio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoServizio.Tag.SIDFornitore = SIDFornitore
                            NodoServizio.Tag.SIDContratto = SIDContratto
                            NodoServizio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                            NodoServizio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                            NodoServizio = NodoCopertura.Nodes.Add(My.Resources.Valutazione)
                            NodoServizio.Tag = New TipoNodo(TipoNodoAlberoStruttura.nodoGraficoValutazione)
                            NodoServizio.Tag.NomeServer = NomeServer
                            NodoServizio.Tag.NomeDataBase = NomeDataBase
                            NodoServizio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoServizio.Tag.VersioneDataBase = VersioneDataBase
                            NodoServizio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoServizio.Tag.SIDFornitore = SIDFornitore
                            NodoServizio.Tag.SIDContratto = SIDContratto
                            NodoServizio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                            NodoServizio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)

                            'Figli del contratto:
                            NodoCopertura = Nodo.Nodes.Add(My.Resources.Coperture)
                            ' The Coperture folder is fully tagged before it is handed to the
                            ' loader below.
                            NodoCopertura.Tag = New TipoNodo(TipoNodoAlberoStruttura.cartellaTipiCoperturaContratto)
                            NodoCopertura.Tag.NomeServer = NomeServer
                            NodoCopertura.Tag.NomeDataBase = NomeDataBase
                            NodoCopertura.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoCopertura.Tag.VersioneDataBase = VersioneDataBase
                            NodoCopertura.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoCopertura.Tag.SIDFornitore = SIDFornitore
                            NodoCopertura.Tag.SIDContratto = SIDContratto
                            NodoCopertura.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                            NodoCopertura.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                            ' The tagged folder node is passed to this loader, which is the only
                            ' place in this method where the Coperture folder receives children.
                            Me.CaricaContrattiTipiCopertura350PrimoValore(NodoCopertura)

                            NodoCopertura = Nodo.Nodes.Add(My.Resources.Priorità)
                            ' The Priorità folder follows the same pattern as Coperture: create,
                            ' tag, then hand to its own loader.
                            NodoCopertura.Tag = New TipoNodo(TipoNodoAlberoStruttura.cartellaTipiPrioritàContratto)
                            NodoCopertura.Tag.NomeServer = NomeServer
                            NodoCopertura.Tag.NomeDataBase = NomeDataBase
                            NodoCopertura.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoCopertura.Tag.VersioneDataBase = VersioneDataBase
                            NodoCopertura.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoCopertura.Tag.SIDFornitore = SIDFornitore
                            NodoCopertura.Tag.SIDContratto = SIDContratto
                            NodoCopertura.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                            NodoCopertura.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                            ' The priority loader runs after the coverage loader, so Coperture is
                            ' populated before Priorità.
                            Me.CaricaContrattiTipiPriorità350PrimoValore(NodoCopertura)
                        Else

                            ' The loop counter only sets the number of passes, one per existing
                            ' child. The node actually examined is NodoTemp, which moves forward
                            ' on each pass.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                ' Guids are compared as strings, late-bound on each child's tag.
                                ' Every child of NodoPadre must therefore expose SIDContratto. If
                                ' several children match, the last one becomes Nodo.
                                If NodoTemp.Tag.SIDContratto.ToString = SIDContratto.ToString Then
                                    NodoEsistente = True
                                    Nodo = NodoTemp
                                    ' A matching child only gets its label refreshed. Its children
                                    ' and tag are left as they are, and the coverage and priority
                                    ' loaders are not called again.
                                    Nodo.Text = DescrizioneContratto
                                End If
                                ' After the last child, NextNode is Nothing. The loop ends exactly
                                ' then, so NodoTemp is never dereferenced while it is Nothing.
                                NodoTemp = NodoTemp.NextNode
                            Next

                            'Se il nodo non esiste lo aggiungo.
                            If NodoEsistente = False Then

                                ' Reached only when the parent already has children and none of
                                ' them carries this contract Guid. The new contract node is
                                ' appended after them.
                                Nodo = NodoPadre.Nodes.Add(DescrizioneContratto)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.nodoContratto)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDataBase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDataBase
                                Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo.Tag.SIDFornitore = SIDFornitore
                                Nodo.Tag.SIDContratto = SIDContratto
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)

                                'Figli del contratto:
                                NodoCopertura = Nodo.Nodes.Add(My.Resources.Grafici)
                                NodoCopertura.Tag = New TipoNodo(TipoNodoAlberoStruttura.cartellaGraficiContratto)
                                NodoCopertura.Tag.NomeServer = NomeServer
                                NodoCopertura.Tag.NomeDataBase = NomeDataBase
                                NodoCopertura.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoCopertura.Tag.VersioneDataBase = VersioneDataBase
                                NodoCopertura.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoCopertura.Tag.SIDFornitore = SIDFornitore
                                NodoCopertura.Tag.SIDContratto = SIDContratto
                                NodoCopertura.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                NodoCopertura.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                'Figli della copertura:
                                NodoServizio = NodoCopertura.Nodes.Add(My.Resources.Backlog)
                                NodoServizio.Tag = New TipoNodo(TipoNodoAlberoStruttura.nodoGraficoBacklog)
                                NodoServizio.Tag.NomeServer = NomeServer
                                NodoServizio.Tag.NomeDataBase = NomeDataBase
                                NodoServizio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoServizio.Tag.VersioneDataBase = VersioneDataBase
                                NodoServizio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoServizio.Tag.SIDFornitore = SIDFornitore
                                NodoServizio.Tag.SIDContratto = SIDContratto
                                NodoServizio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                NodoServizio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                                NodoServizio = NodoCopertura.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                                NodoServizio.Tag = New TipoNodo(TipoNodoAlberoStruttura.nodoGraficoSLA)
                                NodoServizio.Tag.NomeServer = NomeServer
                                NodoServizio.Tag.NomeDataBase = NomeDataBase
                                NodoServizio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoServizio.Tag.VersioneDataBase = VersioneDataBase
                                NodoServizio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoServizio.Tag.SIDFornitore = SIDFornitore
                                NodoServizio.Tag.SIDContratto = SIDContratto
                                NodoServizio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                NodoServizio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                                NodoServizio = NodoCopertura.Nodes.Add(My.Resources.Valutazione)
                                NodoServizio.Tag = New TipoNodo(TipoNodoAlberoStruttura.nodoGraficoValutazione)
                                NodoServizio.Tag.NomeServer = NomeServer
                                NodoServizio.Tag.NomeDataBase = NomeDataBase
                                NodoServizio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoServizio.Tag.VersioneDataBase = VersioneDataBase
                                NodoServizio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoServizio.Tag.SIDFornitore = SIDFornitore
                                NodoServizio.Tag.SIDContratto = SIDContratto
                                NodoServizio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                NodoServizio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)

                                'Figli del contratto:
                                NodoCopertura = Nodo.Nodes.Add(My.Resources.Coperture)
                                NodoCopertura.Tag = New TipoNodo(TipoNodoAlberoStruttura.cartellaTipiCoperturaContratto)
                                NodoCopertura.Tag.NomeServer = NomeServer
                                NodoCopertura.Tag.NomeDataBase = NomeDataBase
                                NodoCopertura.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoCopertura.Tag.VersioneDataBase = VersioneDataBase
                                NodoCopertura.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoCopertura.Tag.SIDFornitore = SIDFornitore
                                NodoCopertura.Tag.SIDContratto = SIDContratto
                                NodoCopertura.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                NodoCopertura.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                ' This is the same coverage loader call as in the empty-parent
                                ' branch, and only new contract nodes reach it.
                                Me.CaricaContrattiTipiCopertura350PrimoValore(NodoCopertura)

                                NodoCopertura = Nodo.Nodes.Add(My.Resources.Priorità)
                                NodoCopertura.Tag = New TipoNodo(TipoNodoAlberoStruttura.cartellaTipiPrioritàContratto)
                                NodoCopertura.Tag.NomeServer = NomeServer
                                NodoCopertura.Tag.NomeDataBase = NomeDataBase
                                NodoCopertura.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoCopertura.Tag.VersioneDataBase = VersioneDataBase
                                NodoCopertura.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoCopertura.Tag.SIDFornitore = SIDFornitore
                                NodoCopertura.Tag.SIDContratto = SIDContratto
                                NodoCopertura.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                NodoCopertura.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                ' In this branch too, the priority folder is loaded last.
                                Me.CaricaContrattiTipiPriorità350PrimoValore(NodoCopertura)
                            End If

                        End If

                    End If
                    ' The reader is closed here on the successful-query path, and always before
                    ' the connection is closed.
                    .Close()
                End With

            Else

                'accesso negato.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                ' The query failure is shown as a red child of the parent. LocalErrorText is not
                ' displayed on this path.
                Nodo.ForeColor = Color.Red
                ' The NodoVietato tag gets no context values, unlike the other nodes created in
                ' this method.
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoVietato)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)

            End If

        Else
            ' Reached only when opening the connection failed. The system's error text is shown
            ' after the localised prefix, and the tree is not changed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & LocalErrorText, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' SQLReader is Nothing when ExecuteReader failed or the connection never opened, and
            ' already closed on the normal path. The check covers both cases.
            If SQLReader IsNot Nothing AndAlso Not SQLReader.IsClosed Then SQLReader.Close()
            ' Close on a SqlConnection that never opened does not throw, so this line is the same
            ' on every path.
            SQLServer.Close()
        End Try

    End Sub


End Class
