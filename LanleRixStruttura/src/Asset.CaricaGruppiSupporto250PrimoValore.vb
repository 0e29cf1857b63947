' Adds to a tree view, under a parent node whose Tag carries the server, database, configuration,
' database version and organization id, the support group that the GruppiSupporto query returns
' for that organization. The method opens its own SQL connection, runs the query and reads at most
' one row. With that row it either adds a group node holding a "Grafici" folder with Backlog and
' SLA chart nodes, or renames an existing child that has the same group id. Only newly built group
' nodes are then passed to CaricaOperatori250PrimoValore. A failed query adds a red access-denied
' node, and a failed connection shows a message box.
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl


#Region "Metodi dedicati al caricamento della struttura di asset nell'applicazione"
    ''' <summary>
    ''' The parent node's Tag is read through late binding, so NomeServer, NomeDataBase,
    ''' ConfigurazioneLanleRix, VersioneDataBase and SIDOrganizzazione are looked up at run time,
    ''' and a Tag without them fails here. NodoPadre is passed ByRef but is never reassigned. Only
    ''' its Nodes collection is changed.
    ''' </summary>
    Private Sub CaricaGruppiSupporto250PrimoValore(ByRef NodoPadre As TreeNode)

        Dim NodoGruppoSupportoInserito As New TreeNode
        Dim NodoAbilitazioniInserito As TreeNode
        ' SP is used only to build the connection string on the next line that uses it.
        ' ConnectionTimeOut_internal is handed to its constructor.
        Dim SP As New SP(ConnectionTimeOut_internal)
        ' These four values are copied into every node this method creates, so each node carries
        ' the same server and database context as its parent.
        Dim NomeServer As String = NodoPadre.Tag.NomeServer
        Dim NomeDataBase As String = NodoPadre.Tag.NomeDataBase
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version = NodoPadre.Tag.VersioneDataBase
        Dim AppoggioNodo As TreeNode
        Dim i As Integer
        Dim TrovatoNodo As Boolean


        ' The connection object is created here but opened only inside the Try below, so a bad
        ' server or database surfaces as Errore rather than as an unhandled exception.
        Dim ConnessioneLocale As New System.Data.SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Dim ComandoLocale As System.Data.SqlClient.SqlCommand
        Dim myReader As System.Data.SqlClient.SqlDataReader
        ' Errore starts as False and is set only when Open fails. It alone decides between loading
        ' the tree and showing the message box.
        Dim Errore As Boolean
        Dim DescrizioneErrore As String
        'Dichiarazione delle variabili specifiche per la concatenazione della stringa di ricerca nella tabella relativa
        Dim Stringa As String

        Dim SIDGruppoSupporto As Guid
        Dim NomeGruppoSupporto As String


        'Per la popolazione corretta di questa struttura occorre leggere solo i gruppi di supporto definiti per l'organizzazione relativa

        '*****************************************************************
        'Occorre attivare prima una connessione con il server indicato
        Try
            ' If Open throws, the message is kept in DescrizioneErrore for the message box in the
            ' Else branch.
            ConnessioneLocale.Open()
        Catch ex As Exception
            Errore = True
            DescrizioneErrore = ex.Message
        End Try


        If Errore = False Then
            ' The Finally closes the connection on every path once it is open. Exceptions raised
            ' while reading or building nodes are not caught here: they still leave the method
            ' after the connection is closed.
            Try
            ' ErroreSelect records only an ExecuteReader failure. Such a failure is shown in the
            ' tree as an access-denied node and not as a message box.
            Dim ErroreSelect As Boolean
            Stringa = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
            Stringa = Stringa & " from GruppiSupporto"
            Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
            Stringa = Stringa & "   and SIDGruppoSupporto = @SIDGruppoSupporto"


            ComandoLocale = New SqlClient.SqlCommand(Stringa, ConnessioneLocale)
            ' The organization id comes from the parent's Tag, so the query is limited to that
            ' node's organization.
            ComandoLocale.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            ' Only the row of FunzioniRentador.GUID_SISTEMA is read, so one group at most is
            ' shown. Both ids are sent as strings, and SQL Server converts them for the
            ' comparison.
            ComandoLocale.Parameters.AddWithValue("@SIDGruppoSupporto", FunzioniRentador.GUID_SISTEMA.ToString)
            'PROVVEDO AD ESEGUIRE VERAMENTE IL COMANDO SQL
            Try
                ' If this throws, myReader is never assigned. The Else branch at the end therefore
                ' builds the error node without touching the reader.
                myReader = ComandoLocale.ExecuteReader()
            Catch ex As Exception
                ErroreSelect = True
                DescrizioneErrore = ex.Message
            End Try

            If ErroreSelect = False Then
                With myReader
                    ' With no matching row, nothing is added or renamed. The reader is simply
                    ' closed, and the tree stays as it was.
                    If .HasRows = True Then
                        ' Only the first row is consumed, because the filter on both ids is
                        ' expected to return a single group.
                        .Read()

                        ' Column 0 must be a uniqueidentifier for GetGuid. Column 1 must hold a
                        ' non-null string for GetString, and Trim removes surrounding spaces
                        ' before the text becomes the node label.
                        SIDGruppoSupporto = .GetGuid(0)
                        NomeGruppoSupporto = Trim(.GetString(1))

                        ' AppoggioNodo walks the parent's children one by one in the search loop
                        ' below.
                        AppoggioNodo = NodoPadre.FirstNode
                        TrovatoNodo = False

                        ' A parent with no children cannot hold the group yet, so the whole
                        ' subtree is built at once without searching.
                        If NodoPadre.FirstNode Is Nothing Then
                            'PRIMA VOLTA INSERIMENTO
                            NodoGruppoSupportoInserito = NodoPadre.Nodes.Add(NomeGruppoSupporto)
                            ' The group node's Tag gets its node kind from the constructor, and
                            ' the shared context plus the group id are set on the lines that
                            ' follow.
                            NodoGruppoSupportoInserito.Tag = New TipoNodo(TipoNodoAlberoStruttura.NODO_GruppoSupporto)
                            NodoGruppoSupportoInserito.Tag.NomeServer = NomeServer
                            NodoGruppoSupportoInserito.Tag.NomeDataBase = NomeDataBase
                            NodoGruppoSupportoInserito.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoGruppoSupportoInserito.Tag.VersioneDataBase = VersioneDataBase
                            NodoGruppoSupportoInserito.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoGruppoSupportoInserito.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                            ' IndexOfKey returns -1 when the key is not in the image list.
                            NodoGruppoSupportoInserito.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                            NodoGruppoSupportoInserito.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)

                            'Aggiungo però l'inserimento dei nodi specifici anche dei backlog
                            'Devo determinare così il sopranodo
                            Dim NodoCartellaGrafici As TreeNode = NodoGruppoSupportoInserito.Nodes.Add(My.Resources.Grafici)
                            ' The folder node is the only one here with different images when
                            ' closed and when selected.
                            NodoCartellaGrafici.Tag = New TipoNodo(TipoNodoAlberoStruttura.NODO_CartellaGrafici)
                            NodoCartellaGrafici.Tag.NomeServer = NomeServer
                            NodoCartellaGrafici.Tag.NomeDataBase = NomeDataBase
                            NodoCartellaGrafici.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoCartellaGrafici.Tag.VersioneDataBase = VersioneDataBase
                            NodoCartellaGrafici.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoCartellaGrafici.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                            NodoCartellaGrafici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                            NodoCartellaGrafici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                            'Qua devo aggiungere i nodi corretti.
                            NodoAbilitazioniInserito = NodoCartellaGrafici.Nodes.Add(My.Resources.Backlog)
                            ' NodoAbilitazioniInserito is reused for both chart nodes. After the
                            ' SLA node is added, it refers to that node and the Backlog node is
                            ' reachable only through NodoCartellaGrafici.
                            NodoAbilitazioniInserito.Tag = New TipoNodo(TipoNodoAlberoStruttura.NODO_Backlog)
                            NodoAbilitazioniInserito.Tag.NomeServer = NomeServer
                            NodoAbilitazioniInserito.Tag.NomeDataBase = NomeDataBase
                            NodoAbilitazioniInserito.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoAbilitazioniInserito.Tag.VersioneDataBase = VersioneDataBase
                            NodoAbilitazioniInserito.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoAbilitazioniInserito.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                            NodoAbilitazioniInserito.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                            NodoAbilitazioniInserito.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                            ' The label is the resource text followed by " (SLA)". For example, a
                            ' resource of "Livello del servizio" gives "Livello del servizio
                            ' (SLA)".
                            NodoAbilitazioniInserito = NodoCartellaGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                            NodoAbilitazioniInserito.Tag = New TipoNodo(TipoNodoAlberoStruttura.NODO_LivelloServizio)
                            NodoAbilitazioniInserito.Tag.NomeServer = NomeServer
                            NodoAbilitazioniInserito.Tag.NomeDataBase = NomeDataBase
                            NodoAbilitazioniInserito.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoAbilitazioniInserito.Tag.VersioneDataBase = VersioneDataBase
                            NodoAbilitazioniInserito.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoAbilitazioniInserito.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                            NodoAbilitazioniInserito.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                            NodoAbilitazioniInserito.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                            ' This call happens only right after a new group node is built. A
                            ' group that already exists in the tree is renamed but not reloaded.
                            CaricaOperatori250PrimoValore(NodoGruppoSupportoInserito)
                        Else
                            ' i only counts iterations while AppoggioNodo moves through NextNode.
                            ' With three children, i runs 0 to 2 and visits each child once. Every
                            ' child's Tag must expose SIDGruppoSupporto, and the loop does not
                            ' stop at a match. If two children share the id, both are renamed and
                            ' NodoGruppoSupportoInserito ends on the later one.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If AppoggioNodo.Tag.SIDGruppoSupporto.ToString = SIDGruppoSupporto.ToString Then
                                    TrovatoNodo = True
                                    NodoGruppoSupportoInserito = AppoggioNodo
                                    'Eseguo solo l'AGGIORNAMENTO DEL RECORD INDICATO
                                    NodoGruppoSupportoInserito.Text = NomeGruppoSupporto
                                End If
                                ' After the last child, NextNode is Nothing, but the loop ends on
                                ' the same step, so the null is never dereferenced.
                                AppoggioNodo = AppoggioNodo.NextNode
                            Next i

                            ' When no child has the group id, the node is appended after the
                            ' existing siblings with the same subtree as in the empty-parent case.
                            If TrovatoNodo = False Then
                                'AGGIUNGO IL NUOVO NODO AL TREE
                                NodoGruppoSupportoInserito = NodoPadre.Nodes.Add(NomeGruppoSupporto)
                                NodoGruppoSupportoInserito.Tag = New TipoNodo(TipoNodoAlberoStruttura.NODO_GruppoSupporto)
                                NodoGruppoSupportoInserito.Tag.NomeServer = NomeServer
                                NodoGruppoSupportoInserito.Tag.NomeDataBase = NomeDataBase
                                NodoGruppoSupportoInserito.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoGruppoSupportoInserito.Tag.VersioneDataBase = VersioneDataBase
                                NodoGruppoSupportoInserito.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoGruppoSupportoInserito.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                NodoGruppoSupportoInserito.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                NodoGruppoSupportoInserito.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)

                                'Aggiungo però l'inserimento dei nodi specifici anche dei backlog
                                'Devo determinare così il sopranodo
                                Dim NodoCartellaGrafici As TreeNode = NodoGruppoSupportoInserito.Nodes.Add(My.Resources.Grafici)
                                NodoCartellaGrafici.Tag = New TipoNodo(TipoNodoAlberoStruttura.NODO_CartellaGrafici)
                                NodoCartellaGrafici.Tag.NomeServer = NomeServer
                                NodoCartellaGrafici.Tag.NomeDataBase = NomeDataBase
                                NodoCartellaGrafici.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoCartellaGrafici.Tag.VersioneDataBase = VersioneDataBase
                                NodoCartellaGrafici.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoCartellaGrafici.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                NodoCartellaGrafici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                NodoCartellaGrafici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                'Qua devo aggiungere i nodi corretti.
                                NodoAbilitazioniInserito = NodoCartellaGrafici.Nodes.Add(My.Resources.Backlog)
                                NodoAbilitazioniInserito.Tag = New TipoNodo(TipoNodoAlberoStruttura.NODO_Backlog)
                                NodoAbilitazioniInserito.Tag.NomeServer = NomeServer
                                NodoAbilitazioniInserito.Tag.NomeDataBase = NomeDataBase
                                NodoAbilitazioniInserito.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoAbilitazioniInserito.Tag.VersioneDataBase = VersioneDataBase
                                NodoAbilitazioniInserito.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoAbilitazioniInserito.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                NodoAbilitazioniInserito.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                NodoAbilitazioniInserito.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                                NodoAbilitazioniInserito = NodoCartellaGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                                NodoAbilitazioniInserito.Tag = New TipoNodo(TipoNodoAlberoStruttura.NODO_LivelloServizio)
                                NodoAbilitazioniInserito.Tag.NomeServer = NomeServer
                                NodoAbilitazioniInserito.Tag.NomeDataBase = NomeDataBase
                                NodoAbilitazioniInserito.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoAbilitazioniInserito.Tag.VersioneDataBase = VersioneDataBase
                                NodoAbilitazioniInserito.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoAbilitazioniInserito.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                NodoAbilitazioniInserito.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                NodoAbilitazioniInserito.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                                ' As in the first branch, operators are loaded only for the newly
                                ' created group node.
                                CaricaOperatori250PrimoValore(NodoGruppoSupportoInserito)
                            End If
                        End If
                    End If
                    ' The reader is closed here, before the Finally closes the connection.
                    .Close()
                End With
            Else
                ' Each failed query adds another access-denied node. Repeated calls that fail
                ' therefore pile up error nodes under the same parent.
                NodoGruppoSupportoInserito = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoGruppoSupportoInserito.ForeColor = Color.Red
                ' The error node's Tag carries only its node kind, with no server, database or
                ' organization values.
                NodoGruppoSupportoInserito.Tag = New TipoNodo(TipoNodoAlberoStruttura.NODO_ErroreTopologia)
                NodoGruppoSupportoInserito.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                NodoGruppoSupportoInserito.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
            End If
            '*****************************************************************

            Finally
            ' This runs after both the successful and the failed-query paths, and also when an
            ' exception leaves the Try.
            ConnessioneLocale.Close()
            End Try
        Else
            ' The connection failure is reported only through this message box, and the tree is
            ' left unchanged.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If


    End Sub


#End Region


End Class
