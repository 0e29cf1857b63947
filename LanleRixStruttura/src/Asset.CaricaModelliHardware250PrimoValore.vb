' Builds or refreshes the hardware-model child under a tree node that stands for an organization,
' hardware type and producer. The server, database, configuration, version and the three
' identifiers are read from the parent node's Tag. A query on ModelliHardware fetches the matching
' models sorted by description, and only the first row read becomes a node. If the parent already
' has children, the routine looks for one with the same model identifier and updates it in place;
' otherwise it appends a new model node, plus a documents folder unless the parent's hardware type
' is the system identifier. A failing query adds a red access-denied node, a failing connection
' shows a message box, and an opened connection is always closed in the Finally block.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Imports LanleRixCon.MetodiRemoti
Imports DormeNix.RemoteMethods
Imports BrariDex.MetodiRemoti
Imports LanleRix.IconeHardware

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Dichiarazioni"

    ''' <summary>
    ''' Only the first row of the result set becomes a node, so any further models returned by the
    ''' query are ignored. NodoPadre is passed ByRef, but only its children are changed and the
    ''' reference itself is never reassigned.
    ''' </summary>
    Private Sub CaricaModelliHardware250PrimoValore(ByRef NodoPadre As TreeNode)
        '--------------------------------------------------------------------------------
        ' Routine:		CaricaModelliHardware250PrimoValore
        ' Descrizione:	Carica i nodi che rappresentano i modelli di hardware appartenenti al
        '               tipo, produttore e organizzazione rappresentata dal nodo Padre
        ' Parametri:    
        '               NodoPadre	        - Oggetto TreeNode contenente le coordinate del 
        '                                     nodo insieme al quale vanno caricati gli altri
        '                                     nodi
        '--------------------------------------------------------------------------------

        Dim NodoModelliHardware As New TreeNode
        Dim NodoModelloHardware As New TreeNode, NodoDocumenti As New TreeNode
        Dim NomeServer, NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDatabase As Version
        Dim i As Integer, TrovatoModello As Boolean
        Dim NodoFiglio As TreeNode
        Dim cn As SqlConnection, cm As SqlCommand, dr As SqlDataReader
        Dim InErrore As Boolean, ErroreNegoziale As Boolean
        Dim Connessione As SP
        Dim MessaggioErrore As String = ""
        Dim Sql As String
        Dim SIDModelloHardware As Guid
        Dim GUIDModelloHardware As String = ""

        ' The parent Tag is used late-bound, so these members are resolved at run time. The
        ' routine therefore needs a parent node whose Tag exposes them, and each child created
        ' below gets the same connection data copied into its own Tag.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDatabase = NodoPadre.Tag.VersioneDataBase

        ' The SP instance is used here to build the connection string for the server and database
        ' taken from the parent, with the control's connection timeout.
        Connessione = New SP(ConnectionTimeOut_internal)
        cn = New SqlConnection(Connessione.StringaConnessione(NomeServer, NomeDataBase))

        ' A failed open is recorded instead of thrown, so the method skips to the message box at
        ' the end and adds no node.
        Try
            cn.Open()
        Catch ex As Exception
            InErrore = True
            MessaggioErrore = ex.Message
        End Try

        If InErrore = False Then
            Try

            ' Filters on all three identifiers taken from the parent. The order by description
            ' decides which model is read first: with descriptions "Beta" and "Alpha", the Alpha
            ' row is used.
            Sql = "Select SIDModelloHardware, DescrizioneModello"
            Sql = Sql & " from ModelliHardware"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql & "   and SIDTipoHardware = @SIDTipoHardware"
            Sql = Sql & "   and SIDProduttoreHardware = @SIDProduttoreHardware"
            Sql = Sql & " order by DescrizioneModello"
            cm = New SqlCommand(Sql, cn)
            ' The identifiers are sent in their string form through parameters, not concatenated
            ' into the SQL text.
            cm.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            cm.Parameters.AddWithValue("@SIDTipoHardware", NodoPadre.Tag.SIDTipoHardware.ToString)
            cm.Parameters.AddWithValue("@SIDProduttoreHardware", NodoPadre.Tag.SIDProduttoreHardware.ToString)

            ' If ExecuteReader fails, the flag switches to the access-denied branch further down
            ' and dr stays Nothing, which the Finally block checks.
            Try
                dr = cm.ExecuteReader
            Catch Exp As Exception
                ErroreNegoziale = True
                MessaggioErrore = Exp.Message
            End Try

            If ErroreNegoziale = False Then

                With dr

                    ' An empty result leaves the parent untouched, so existing children are
                    ' neither updated nor removed.
                    If .HasRows Then

                        .Read()

                        ' Column 0 is the model identifier and column 1 the description, and the
                        ' trimmed description becomes the node text.
                        SIDModelloHardware = .GetGuid(0)
                        GUIDModelloHardware = Trim(.GetString(1))

                        ' A model whose identifier equals the system identifier shows the
                        ' localized not-defined text instead of its stored description.
                        If SIDModelloHardware = GUID_SISTEMA Then
                            GUIDModelloHardware = My.Resources.Modello_non_definito
                        End If

                        NodoFiglio = NodoPadre.FirstNode
                        TrovatoModello = False

                        ' With no children yet there is nothing to match, so the node is created
                        ' straight away.
                        If NodoPadre.FirstNode Is Nothing Then

                            NodoModelliHardware = NodoPadre.Nodes.Add(GUIDModelloHardware)
                            ' The new Tag copies the connection data, all three parent identifiers
                            ' and the model identifier, so the node carries the full organization,
                            ' type, producer and model key. The icon is inherited from the parent.
                            NodoModelliHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModelloHardware)
                            NodoModelliHardware.Tag.NomeServer = NomeServer
                            NodoModelliHardware.Tag.NomeDataBase = NomeDataBase
                            NodoModelliHardware.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoModelliHardware.Tag.VersioneDataBase = VersioneDatabase
                            NodoModelliHardware.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoModelliHardware.Tag.SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
                            NodoModelliHardware.Tag.SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
                            NodoModelliHardware.Tag.SIDModelloHardware = SIDModelloHardware
                            NodoModelliHardware.Tag.TipoIcona = NodoPadre.Tag.TipoIcona

                            NodoModelliHardware.ImageIndex = NodoPadre.Tag.TipoIcona
                            NodoModelliHardware.SelectedImageIndex = NodoPadre.Tag.TipoIcona

                            ' The documents folder is added only when the hardware type is not the
                            ' system identifier, so model nodes under that type get no child here.
                            If CType(NodoPadre.Tag.SIDTipoHardware, Guid) <> GUID_SISTEMA Then

                                NodoDocumenti = NodoModelliHardware.Nodes.Add(My.Resources.Documenti)
                                NodoDocumenti.Tag = New TipoNodo(TipoNodoAlberoStruttura.CartellaContenitoreDocumenti)

                                NodoDocumenti.Tag.NomeServer = NomeServer
                                NodoDocumenti.Tag.NomeDataBase = NomeDataBase
                                NodoDocumenti.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoDocumenti.Tag.VersioneDataBase = VersioneDatabase
                                NodoDocumenti.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoDocumenti.Tag.SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
                                NodoDocumenti.Tag.SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
                                NodoDocumenti.Tag.SIDModelloHardware = SIDModelloHardware
                                NodoDocumenti.Tag.TipoIcona = NodoPadre.Tag.TipoIcona

                                ' Folder icons are looked up by key in the dynamic image list: the
                                ' closed folder normally and the open folder when selected.
                                NodoDocumenti.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                NodoDocumenti.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                            End If

                        Else
                            ' The counter only sets the number of passes, one per existing child,
                            ' while NodoFiglio and NextNode walk the actual nodes. For three
                            ' children with indexes 0 to 2, there are three passes visiting the
                            ' first, second and third child in order.
                            For i = NodoPadre.FirstNode.Index() To NodoPadre.LastNode.Index()

                                ' The match uses the model identifier compared as text, not the
                                ' node text, so a changed description still updates the existing
                                ' node instead of adding a second one.
                                If NodoFiglio.Tag.SIDModelloHardware.ToString = SIDModelloHardware.ToString Then

                                    ' The loop does not stop on a match and keeps walking to the
                                    ' last child. The flag is what prevents a duplicate node from
                                    ' being appended after the loop.
                                    TrovatoModello = True
                                    NodoModelliHardware = NodoFiglio
                                    NodoModelliHardware.Text = GUIDModelloHardware

                                    NodoModelliHardware.Tag.TipoIcona = NodoPadre.Tag.TipoIcona

                                    NodoModelliHardware.ImageIndex = NodoPadre.Tag.TipoIcona
                                    NodoModelliHardware.SelectedImageIndex = NodoPadre.Tag.TipoIcona

                                    If CType(NodoPadre.Tag.SIDTipoHardware, Guid) <> GUID_SISTEMA Then
                                        ' Relies on the documents folder being the first child of
                                        ' the model node, as both creation branches make it.
                                        NodoDocumenti = NodoModelliHardware.Nodes(0)
                                    End If

                                End If

                                NodoFiglio = NodoFiglio.NextNode

                            Next i
                            ' No child carried this model identifier, so a new model node is
                            ' appended after the existing children, built the same way as in the
                            ' empty-parent branch.
                            If TrovatoModello = False Then

                                NodoModelliHardware = NodoPadre.Nodes.Add(GUIDModelloHardware)
                                NodoModelliHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModelloHardware)
                                NodoModelliHardware.Tag.NomeServer = NomeServer
                                NodoModelliHardware.Tag.NomeDataBase = NomeDataBase
                                NodoModelliHardware.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoModelliHardware.Tag.VersioneDataBase = VersioneDatabase
                                NodoModelliHardware.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoModelliHardware.Tag.SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
                                NodoModelliHardware.Tag.SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
                                NodoModelliHardware.Tag.SIDModelloHardware = SIDModelloHardware
                                NodoModelliHardware.Tag.TipoIcona = NodoPadre.Tag.TipoIcona

                                NodoModelliHardware.ImageIndex = NodoPadre.Tag.TipoIcona
                                NodoModelliHardware.SelectedImageIndex = NodoPadre.Tag.TipoIcona

                                If CType(NodoPadre.Tag.SIDTipoHardware, Guid) <> GUID_SISTEMA Then

                                    NodoDocumenti = NodoModelliHardware.Nodes.Add(My.Resources.Documenti)
                                    NodoDocumenti.Tag = New TipoNodo(TipoNodoAlberoStruttura.CartellaContenitoreDocumenti)

                                    NodoDocumenti.Tag.NomeServer = NomeServer
                                    NodoDocumenti.Tag.NomeDataBase = NomeDataBase
                                    NodoDocumenti.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoDocumenti.Tag.VersioneDataBase = VersioneDatabase
                                    NodoDocumenti.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoDocumenti.Tag.SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
                                    NodoDocumenti.Tag.SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
                                    NodoDocumenti.Tag.SIDModelloHardware = SIDModelloHardware
                                    NodoDocumenti.Tag.TipoIcona = NodoPadre.Tag.TipoIcona

                                    NodoDocumenti.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoDocumenti.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                End If

                            End If
                        End If

                    End If

                    ' The reader is closed here and again in Finally; the second close covers
                    ' exits through an exception raised while reading.
                    .Close()

                End With

            Else

                ' The denied node gets a Tag of its own node kind holding only the icon, with no
                ' connection data or identifiers.
                NodoModelliHardware = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

                With NodoModelliHardware
                    .ForeColor = System.Drawing.Color.Red
                    .Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    NodoModelliHardware.Tag.TipoIcona = NodoPadre.Tag.TipoIcona

                    .ImageIndex = NodoPadre.Tag.TipoIcona
                    .SelectedImageIndex = NodoPadre.Tag.TipoIcona
                End With


            End If

            Finally
                ' There is no Catch here, so errors after the query, such as while reading or
                ' building nodes, still reach the caller, but only after the reader and connection
                ' are closed.
                If dr IsNot Nothing Then dr.Close()
                cn.Close()
            End Try

        Else

            ' Shown only when the connection could not be opened, with the system message captured
            ' earlier appended to the localized text.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If
    End Sub

#End Region

End Class
