' Builds the branch of the asset tree that shows an organization's default support group, reading
' one row from SQL Server and hanging typed nodes beneath a parent TreeNode. Connection context
' travels down the tree: the parent's Tag supplies server, database, configuration, version,
' organization and the two type SIDs, and every node created on success gets a copy of those
' values plus the group SID in its own TipoNodo Tag. The order is fixed: open the connection, run
' the query, then either rename a matching child or build a new group node with its chart folder
' and pass it to CaricaOperatori350PrimoValore. Each stage that can fail is handled differently,
' and the connection is closed in a Finally block only after it has been opened.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms
Imports LanleRixCon.MetodiRemoti
Imports DormeNix.RemoteMethods
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliStampa

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Variabili a livello di modulo"
#End Region

#Region "Procedure a livello di modulo"

#Region "CaricaGruppiSupporto350PrimoValore - Carica dal database i valori per i nodi di tipo Gruppo Supporto nell'albero 3.5.0"
    ''' <summary>
    ''' Adds the organization's default support group under NodoPadre, meaning the row whose
    ''' SIDGruppoSupporto equals GUID_SISTEMA. The group node gets a Grafici folder with three
    ''' chart nodes and an operators node. NodoPadre.Tag is read late-bound, so it must expose
    ''' NomeServer, NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase, SIDOrganizzazione
    ''' and both type SIDs. If a member is missing, a runtime error is raised before any
    ''' connection is tried. If the database cannot be opened, only a message box appears. If
    ''' the query fails, a red access-denied node is added. If no row matches, nothing is added.
    ''' </summary>
    Private Sub CaricaGruppiSupporto350PrimoValore( _
                                 ByRef NodoPadre As System.Windows.Forms.TreeNode _
                                 )
        ' The New instance is never used: on every path that touches Nodo, it is replaced by the
        ' node that Nodes.Add returns or by an existing child found in the sibling walk.
        Dim Nodo As New System.Windows.Forms.TreeNode
        Dim NodoGrafici As System.Windows.Forms.TreeNode
        ' One variable is reused for the Backlog, SLA and Valutazione nodes in turn, so after the
        ' three additions it refers only to the last one. Nothing reads it afterwards.
        Dim NodoSLA As System.Windows.Forms.TreeNode
        Dim NomeServerCorrente As String
        Dim NomeDataBaseCorrente As String
        Dim ConfigurazioneLanleRixCorrente As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBaseCorrente As System.Version
        Dim i As Integer
        ' NodoPresente and NodoRicercato drive the walk over the parent's existing children. They
        ' are reset just before the walk, so earlier values never carry over.
        Dim NodoPresente As Boolean
        Dim NodoRicercato As System.Windows.Forms.TreeNode
        Dim cn As System.Data.SqlClient.SqlConnection
        ' cmd and dr start as Nothing, which the Finally block relies on. dr stays Nothing if
        ' ExecuteReader throws.
        Dim cmd As SqlCommand
        '
        Dim dr As System.Data.SqlClient.SqlDataReader
        '
        Dim ErroreDiAccesso As Boolean
        ' Holds the exception text only for the connection-failure message box. A query failure
        ' also sets it, but the access-denied node does not show it.
        Dim MessaggioErrore As String
        '
        Dim SQL As String
        '
        Dim SIDOrganizzazione As System.Guid
        ' The two type SIDs narrow the query and are copied unchanged into every child Tag, so
        ' nodes built here carry the same filter the parent used.
        Dim SIDTipoGruppoSupporto1 As System.Guid
        Dim SIDTipoGruppoSupporto2 As System.Guid
        '
        Dim SIDGruppoSupporto As System.Guid
        ' Built from the database value plus a resource suffix. It becomes the node text both for
        ' a new node and for a renamed existing one.
        Dim DescrizioneGruppoSupporto As String

        '
        Dim sp As New SP(ConnectionTimeOut_internal)
        '
        'Determina il nome del server sul quale è contenuto il DB, il nome del database e
        'l'id dell'organizzazione.
        '
        NomeServerCorrente = NodoPadre.Tag.NomeServer
        NomeDataBaseCorrente = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRixCorrente = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBaseCorrente = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        '
        SIDTipoGruppoSupporto1 = NodoPadre.Tag.SIDTipoGruppoSupporto1
        SIDTipoGruppoSupporto2 = NodoPadre.Tag.SIDTipoGruppoSupporto2
        '
        'Tenta di contattare il database.
        '
        cn = New System.Data.SqlClient.SqlConnection(sp.StringaConnessione(NomeServerCorrente, NomeDataBaseCorrente))
        ' The open failure is captured rather than thrown, so an unreachable server turns into a
        ' message box instead of an exception in the caller.
        Try
            cn.Open()
        Catch ex As Exception
            ErroreDiAccesso = True
            MessaggioErrore = ex.Message
        End Try
        If ErroreDiAccesso = False Then
            ' This Try only exists once the connection is open. Any exception raised while
            ' building nodes, such as a late-bound Tag read failing, still leaves through Finally
            ' and closes the connection, but it reaches the caller uncaught.
            Try
            '
            'ELENCO GRUPPI SUPPORTO
            '                
            SQL = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
            SQL = SQL & " from GruppiSupporto"
            SQL = SQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            '
            SQL = SQL & "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
            SQL = SQL & "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
            SQL = SQL & "   and SIDGruppoSupporto = @SIDGruppoSupporto"
            cmd = New SqlCommand(SQL, cn)
            ' AddWithValue infers the SQL type from the .NET value, so each Guid is sent as a
            ' uniqueidentifier.
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            cmd.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
            cmd.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)
            ' The group SID is always GUID_SISTEMA, never a value from the parent Tag, so only the
            ' system default group can match.
            cmd.Parameters.AddWithValue("@SIDGruppoSupporto", GUID_SISTEMA)
            Try
                ' Only execution is guarded here. A failure falls through to the red access-denied
                ' node rather than the message box used for connection failures.
                dr = cmd.ExecuteReader()
            Catch ex As Exception
                ErroreDiAccesso = True
                MessaggioErrore = ex.Message
            End Try
            If ErroreDiAccesso = False Then
                With dr
                    ' Only the first row is read even if several match. With no rows, nothing is
                    ' added and the reader is simply closed.
                    If .HasRows = True Then
                        .Read()
                        ' GetGuid requires a non-NULL uniqueidentifier in column 0.
                        SIDGruppoSupporto = .GetGuid(0)
                        ' GetString throws on a NULL description and no Catch here handles it,
                        ' so the column must hold a value. Trim drops padding: a
                        ' fixed-width value "Help    " becomes "Help".
                        DescrizioneGruppoSupporto = .GetString(1).Trim
                        ' The query already required this SID to equal GUID_SISTEMA, so every
                        ' returned row takes this branch. The suffix is glued on with no space:
                        ' "Help" becomes "Help(" plus the resource text plus ")".
                        If SIDGruppoSupporto = GUID_SISTEMA Then
                            DescrizioneGruppoSupporto = DescrizioneGruppoSupporto & "(" & My.Resources.Resources.Predefinito & ")"
                        End If
                        '
                        NodoRicercato = NodoPadre.FirstNode
                        ' Walk state starts here: NodoRicercato points at the first child, or is
                        ' Nothing when the parent has none.
                        NodoPresente = False
                        '
                        If NodoPadre.FirstNode Is Nothing Then
                            'Non è presente alcun nodo. Aggiunge il nodo.
                            Nodo = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                            ' TipoNodo records the node kind, and the copied fields let any code
                            ' that later reads this Tag find the same connection context as the
                            ' parent plus the group SID.
                            Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GruppoSupporto)
                            Nodo.Tag.NomeServer = NomeServerCorrente
                            Nodo.Tag.NomeDataBase = NomeDataBaseCorrente
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixCorrente
                            Nodo.Tag.VersioneDataBase = VersioneDataBaseCorrente
                            Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                            Nodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            Nodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                            Nodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                            ' The image position is looked up by key in ImageListDinamica, so the
                            ' order of images in that list does not matter. IndexOfKey gives -1
                            ' for a missing key.
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                            '
                            'CARTELLA - GRAFICI
                            NodoGrafici = Nodo.Nodes.Add(My.Resources.Resources.Grafici)
                            ' The folder is typed GraficoIndefinito and uses a closed-folder image
                            ' when unselected and an open-folder image when selected. The three
                            ' chart nodes below are its children.
                            NodoGrafici.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GraficoIndefinito)
                            NodoGrafici.Tag.NomeServer = NomeServerCorrente
                            NodoGrafici.Tag.NomeDataBase = NomeDataBaseCorrente
                            NodoGrafici.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixCorrente
                            NodoGrafici.Tag.VersioneDataBase = VersioneDataBaseCorrente
                            NodoGrafici.Tag.SIDOrganizzazione = SIDOrganizzazione
                            NodoGrafici.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            NodoGrafici.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                            NodoGrafici.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                            NodoGrafici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                            NodoGrafici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                            '
                            'GRAFICO BACKLOG
                            NodoSLA = NodoGrafici.Nodes.Add(My.Resources.Resources.Backlog)
                            ' Backlog, SLA and Valutazione differ only in text, node type and
                            ' image. Each gets the full context including the group SID.
                            NodoSLA.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GraficoBacklog)
                            NodoSLA.Tag.NomeServer = NomeServerCorrente
                            NodoSLA.Tag.NomeDataBase = NomeDataBaseCorrente
                            NodoSLA.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixCorrente
                            NodoSLA.Tag.VersioneDataBase = VersioneDataBaseCorrente
                            NodoSLA.Tag.SIDOrganizzazione = SIDOrganizzazione
                            NodoSLA.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            NodoSLA.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                            NodoSLA.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                            NodoSLA.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                            NodoSLA.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                            '
                            'GRAFICO SLA
                            NodoSLA = NodoGrafici.Nodes.Add(My.Resources.Resources.Livello_del_servizio & " (SLA)")
                            NodoSLA.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GraficoSLA)
                            NodoSLA.Tag.NomeServer = NomeServerCorrente
                            NodoSLA.Tag.NomeDataBase = NomeDataBaseCorrente
                            NodoSLA.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixCorrente
                            NodoSLA.Tag.VersioneDataBase = VersioneDataBaseCorrente
                            NodoSLA.Tag.SIDOrganizzazione = SIDOrganizzazione
                            NodoSLA.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            NodoSLA.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                            NodoSLA.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                            NodoSLA.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                            NodoSLA.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                            '
                            'GRAFICO VALUTAZIONE
                            NodoSLA = NodoGrafici.Nodes.Add(My.Resources.Resources.Valutazione)
                            NodoSLA.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GraficoValutazione)
                            NodoSLA.Tag.NomeServer = NomeServerCorrente
                            NodoSLA.Tag.NomeDataBase = NomeDataBaseCorrente
                            NodoSLA.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixCorrente
                            NodoSLA.Tag.VersioneDataBase = VersioneDataBaseCorrente
                            NodoSLA.Tag.SIDOrganizzazione = SIDOrganizzazione
                            NodoSLA.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            NodoSLA.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                            NodoSLA.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                            NodoSLA.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                            NodoSLA.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                            '
                            'Aggiunge il nodo Operatori a livello di gruppo di supporto.
                            CaricaOperatori350PrimoValore(Nodo)
                        Else
                            ' The loop runs once per child: with indices 0 to 2 it makes three
                            ' passes, with NodoRicercato stepping through NextNode. There is no
                            ' early exit, so if several children match, all are renamed and Nodo
                            ' ends as the last match.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Guids are compared through their string forms. Every existing
                                ' child's Tag must expose SIDGruppoSupporto, or the late-bound
                                ' read raises.
                                If NodoRicercato.Tag.SIDGruppoSupporto.ToString = SIDGruppoSupporto.ToString Then
                                    NodoPresente = True
                                    Nodo = NodoRicercato
                                    ' A matching node is only renamed. Its Tag and its existing
                                    ' Grafici and operator children are left as they are and are
                                    ' not rebuilt.
                                    Nodo.Text = DescrizioneGruppoSupporto
                                End If
                                NodoRicercato = NodoRicercato.NextNode
                            Next i
                            '
                            If NodoPresente = False Then
                                'Il nodo non è presente. Aggiunge il nodo.
                                Nodo = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                                ' This build repeats the empty-parent branch step for step. A
                                ' change to the node structure, Tags or images must be made in
                                ' both places to keep the two paths identical.
                                Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GruppoSupporto)
                                Nodo.Tag.NomeServer = NomeServerCorrente
                                Nodo.Tag.NomeDataBase = NomeDataBaseCorrente
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixCorrente
                                Nodo.Tag.VersioneDataBase = VersioneDataBaseCorrente
                                Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                Nodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                Nodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                Nodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                '
                                'CARTELLA - GRAFICI
                                NodoGrafici = Nodo.Nodes.Add(My.Resources.Resources.Grafici)
                                ' Same folder construction as in the empty-parent branch, with
                                ' closed and open folder images for unselected and selected
                                ' states.
                                NodoGrafici.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GraficoIndefinito)
                                NodoGrafici.Tag.NomeServer = NomeServerCorrente
                                NodoGrafici.Tag.NomeDataBase = NomeDataBaseCorrente
                                NodoGrafici.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixCorrente
                                NodoGrafici.Tag.VersioneDataBase = VersioneDataBaseCorrente
                                NodoGrafici.Tag.SIDOrganizzazione = SIDOrganizzazione
                                NodoGrafici.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                NodoGrafici.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                NodoGrafici.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                NodoGrafici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                NodoGrafici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                '
                                'GRAFICO BACKLOG
                                NodoSLA = NodoGrafici.Nodes.Add(My.Resources.Resources.Backlog)
                                ' Chart nodes are added in the same order as in the first branch,
                                ' Backlog, SLA, Valutazione, so sibling order matches whichever
                                ' path built them.
                                NodoSLA.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GraficoBacklog)
                                NodoSLA.Tag.NomeServer = NomeServerCorrente
                                NodoSLA.Tag.NomeDataBase = NomeDataBaseCorrente
                                NodoSLA.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixCorrente
                                NodoSLA.Tag.VersioneDataBase = VersioneDataBaseCorrente
                                NodoSLA.Tag.SIDOrganizzazione = SIDOrganizzazione
                                NodoSLA.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                NodoSLA.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                NodoSLA.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                NodoSLA.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                NodoSLA.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                '
                                'GRAFICO SLA
                                NodoSLA = NodoGrafici.Nodes.Add(My.Resources.Resources.Livello_del_servizio & " (SLA)")
                                NodoSLA.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GraficoSLA)
                                NodoSLA.Tag.NomeServer = NomeServerCorrente
                                NodoSLA.Tag.NomeDataBase = NomeDataBaseCorrente
                                NodoSLA.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixCorrente
                                NodoSLA.Tag.VersioneDataBase = VersioneDataBaseCorrente
                                NodoSLA.Tag.SIDOrganizzazione = SIDOrganizzazione
                                NodoSLA.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                NodoSLA.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                NodoSLA.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                NodoSLA.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                NodoSLA.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                '
                                'GRAFICO VALUTAZIONE
                                NodoSLA = NodoGrafici.Nodes.Add(My.Resources.Resources.Valutazione)
                                NodoSLA.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.GraficoValutazione)
                                NodoSLA.Tag.NomeServer = NomeServerCorrente
                                NodoSLA.Tag.NomeDataBase = NomeDataBaseCorrente
                                NodoSLA.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixCorrente
                                NodoSLA.Tag.VersioneDataBase = VersioneDataBaseCorrente
                                NodoSLA.Tag.SIDOrganizzazione = SIDOrganizzazione
                                NodoSLA.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                NodoSLA.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                NodoSLA.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                NodoSLA.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                NodoSLA.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                '
                                'Aggiunge il nodo Operatori a livello di gruppo di supporto.
                                CaricaOperatori350PrimoValore(Nodo)
                            End If
                        End If
                    End If
                    ' The reader is closed here, and the Finally block closes it again. It must be
                    ' released before cn closes.
                    .Close()
                End With
            Else
                'Errore di accesso. Il sistema aggiunge il nodo segnalandolo.
                Nodo = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                ' The access-denied node's Tag holds only the IdentificazioneIncorretta type and
                ' no connection context. It is added whatever children already exist, so each
                ' failed call adds another one.
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.IdentificazioneIncorretta)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                '
            End If
            '
            Finally
                ' Runs after success, no rows, and a failed query alike. dr is tested for Nothing
                ' because ExecuteReader may have thrown before assigning it.
                If dr IsNot Nothing Then dr.Close()
                If cmd IsNot Nothing Then cmd.Dispose()
                ' Closing here covers every path where Open succeeded. When Open failed there is
                ' nothing to close, and the Else branch only shows the message.
                cn.Close()
            End Try
        Else
            'Il database non è raggiungibile. Restituisce un avvertimento.
            MsgBox(My.Resources.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
        End If
    End Sub
#End Region

#End Region

End Class
