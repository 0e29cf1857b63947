' Reads hardware rows for the workstation held by a tree node's Tag from SQL Server and adds, or
' refreshes, one device child node under that node. The parent's Tag supplies the server,
' database, configuration, database version and location identifiers. The query has three shapes:
' two for the GUID_POSTAZIONE_SCARICO_250 workstation, picked by database version and filtered by
' year, and one for any other workstation. Only the first returned row becomes a node. A failed
' open ends in a message box, and a failed query adds a red informational node instead of a
' device.
Imports System.Data.SqlClient
Imports System.ServiceProcess

Imports LanleRix.StoredProcedures
Imports LanleRix.SicurezzaLanleRix
Imports LanleRix.ModuliComuni.FunzioniComuni
Imports LanleRix.ModuliComuni.AllarmeLanleRix
Imports LanleRix.ModuliComuni.EventiMicrosoft
Imports LanleRix.ModuliComuni.EventiSupportoTecnico
Imports LanleRix.ModuliComuni.InformazioniSupportoTecnico
Imports LanleRix.ModuliStampa.LanleRix_Printing
Imports LanleRix.DBM
Imports LanleRix.IconeHardware
Imports LanleRix.Forms
Imports LanleRix.Registry
Imports LanleRix.ImageControls
Imports LanleRix.ProcessiAutomatici
Imports LanleRixCon.MetodiRemoti
Imports BrariDex.MetodiRemoti
Imports LanleRix.ModuliComuni.LanleRixNotificationManager
Imports LanleRix.ModuliComuni.LanleRixRiskAdoption
Imports LanleRix.Documentale
Imports DormeNix.RemoteMethods
Imports LanleRix.UserActivityLogger
Imports LanleRix.Logistica
Imports LanleRix.Navigation
Imports System.Security.Permissions

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' NodoPadre.Tag is an Object and its members are used late-bound, so a Tag without members
    ''' such as NomeServer, SIDPostazione or AnnoScaricamento fails at run time, not at compile
    ''' time. The NodoPadre reference itself is never reassigned here; only its children and their
    ''' Tags change.
    ''' </summary>
    Private Sub CaricaHardwarePrimoValore(ByRef NodoPadre As TreeNode)

        ' This starting TreeNode is never attached; every path that uses H1 first replaces it with
        ' a node returned by Nodes.Add or with a matched existing child.
        Dim H1 As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim oConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim oVersioneDatabase As System.Version

        Dim i As Integer
        Dim SwNodoEsiste As Boolean
        Dim H2 As TreeNode

        Dim Cn As SqlConnection
        Dim Cm As SqlCommand

        Dim Dr As SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim MessaggioErrore As String = Nothing

        Dim SQLSelect As String
        Dim Parametri As New List(Of SqlParameter)
        Dim oSIDOrganizzazione As Guid
        Dim oSIDArea As Guid
        Dim oSIDSito As Guid
        Dim oSIDBuilding As Guid
        Dim oSIDPiano As Guid
        Dim oSIDRoom As Guid
        Dim oSIDPostazione As Guid
        Dim oSIDHardware As Guid
        Dim oSIDTipoHardware As Guid
        Dim NomeIconaHardware As String
        Dim Indice As Integer

        ' Here SP is used only to build the connection string, with the control's
        ' ConnectionTimeOut_internal.
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' Connection data is copied from the parent's Tag so that it can be repeated on any device
        ' node created below.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        oConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        oVersioneDatabase = NodoPadre.Tag.VersioneDataBase

        Cn = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

        ' An open failure is recorded in SwErrore and MessaggioErrore instead of being thrown,
        ' which sends control to the message box at the end of the method.
        Try
            Cn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If Not SwErrore Then
            ' This block has Finally and no Catch, so the connection is closed even when building
            ' the query or updating the tree throws, and such exceptions still reach the caller.
            Try
            ' The Tag's workstation identifier is converted to Guid and compared with the
            ' constant. A match picks one of the two year-filtered queries; any other workstation
            ' uses the plain query further down.
            If CType(NodoPadre.Tag.SIDPostazione, Guid) = FunzioniRentador.GUID_POSTAZIONE_SCARICO_250 Then
                ' System.Version compares components in order, so 2.5.5 takes this older query and
                ' 2.5.6 or 2.6.0 take the newer one that calls dbo.FNHardwareLastMove.
                If oVersioneDatabase < New System.Version(2, 5, 6) Then
                    ' The older query joins StoricoTrasferimenti without DISTINCT, so hardware
                    ' with several matching transfers in the same year gives several rows. Only
                    ' the first row is read, so this does not create duplicate nodes.
                    SQLSelect = "select Hardware.SIDOrganizzazione, Hardware.SIDPostazione,"
                    SQLSelect += "   Hardware.SIDHardware, Hardware.SIDTipoHardware,"
                    SQLSelect += "   Hardware.DescrizioneHardware, Hardware.NomeNetBIOS"
                    ' With type ordering on, three description columns and inner joins are added.
                    ' Hardware with no matching type, manufacturer or model row is then left out
                    ' of the result, not just placed differently in the order.
                    If SwOrdinaHardwarePerTipoProduttoreModello Then
                        SQLSelect += "   ,TipiHardware.DescrizioneTipoHardware,"
                        SQLSelect += "   ProduttoriHardware.DescrizioneProduttore,"
                        SQLSelect += "   ModelliHardware.DescrizioneModello"
                    End If
                    SQLSelect += " from Hardware"
                    SQLSelect += " inner join StoricoTrasferimenti"
                    SQLSelect += "   on Hardware.SIDHardware = StoricoTrasferimenti.SIDHardware"
                    If SwOrdinaHardwarePerTipoProduttoreModello Then
                        ' In this older shape the joins match on the type, manufacturer and model
                        ' identifiers only, without SIDOrganizzazione, unlike the newer shape
                        ' further down.
                        SQLSelect += " inner join TipiHardware"
                        SQLSelect += "   on Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
                        SQLSelect += " inner join ProduttoriHardware"
                        SQLSelect += "   on Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
                        SQLSelect += "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
                        SQLSelect += " inner join ModelliHardware"
                        SQLSelect += "   on Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
                        SQLSelect += "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
                        SQLSelect += "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
                    End If
                    ' Values taken from the Tag are passed as parameters, while the workstation
                    ' constant is written into the text as a quoted literal through Guid.ToString.
                    SQLSelect += " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
                    Parametri.Add(New SqlParameter("@SIDOrganizzazione", CObj(NodoPadre.Tag.SIDOrganizzazione)))
                    SQLSelect += "   and Hardware.SIDPostazione = '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    SQLSelect += "   and StoricoTrasferimenti.SIDPostazioneA = '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    ' The year of the transfer's DataModifica must equal the Tag's
                    ' AnnoScaricamento, so only transfers to the constant workstation in that year
                    ' qualify.
                    SQLSelect += "   and year(StoricoTrasferimenti.DataModifica) = @AnnoScaricamento"
                    Parametri.Add(New SqlParameter("@AnnoScaricamento", CObj(NodoPadre.Tag.AnnoScaricamento)))
                    If SwOrdinaHardwarePerTipoProduttoreModello Then
                        SQLSelect += " order by TipiHardware.DescrizioneTipoHardware,"
                        SQLSelect += "   ProduttoriHardware.DescrizioneProduttore,"
                        SQLSelect += "   ModelliHardware.DescrizioneModello,"
                        SQLSelect += "   Hardware.DescrizioneHardware, Hardware.NomeNetBiOS"
                    Else
                        SQLSelect += " order by Hardware.DescrizioneHardware, Hardware.NomeNetBiOS"
                    End If
                Else
                    ' The newer shape uses DISTINCT and no transfer join. The year comes from
                    ' dbo.FNHardwareLastMove for each hardware row, and every join also matches on
                    ' SIDOrganizzazione.
                    SQLSelect = "select distinct Hardware.SIDOrganizzazione, Hardware.SIDPostazione,"
                    SQLSelect += "   Hardware.SIDHardware, Hardware.SIDTipoHardware,"
                    SQLSelect += "   Hardware.DescrizioneHardware, Hardware.NomeNetBIOS"
                    If SwOrdinaHardwarePerTipoProduttoreModello Then
                        SQLSelect += "   ,TipiHardware.DescrizioneTipoHardware,"
                        SQLSelect += "   ProduttoriHardware.DescrizioneProduttore,"
                        SQLSelect += "   ModelliHardware.DescrizioneModello"
                    End If
                    SQLSelect += " from Hardware"
                    If SwOrdinaHardwarePerTipoProduttoreModello Then
                        SQLSelect += " inner join TipiHardware"
                        SQLSelect += "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
                        SQLSelect += "     and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
                        SQLSelect += " inner join ProduttoriHardware"
                        SQLSelect += "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
                        SQLSelect += "     and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
                        SQLSelect += "     and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
                        SQLSelect += " inner join ModelliHardware"
                        SQLSelect += "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
                        SQLSelect += "     and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
                        SQLSelect += "     and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
                        SQLSelect += "     and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
                    End If
                    SQLSelect += " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
                    Parametri.Add(New SqlParameter("@SIDOrganizzazione", CObj(NodoPadre.Tag.SIDOrganizzazione)))
                    SQLSelect += "   and Hardware.SIDPostazione = '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    ' Hardware whose dbo.FNHardwareLastMove result falls in a different year from
                    ' AnnoScaricamento is excluded, even though it sits on the constant
                    ' workstation.
                    SQLSelect += "   and year(dbo.FNHardwareLastMove(Hardware.SIDOrganizzazione, Hardware.SIDHardware)) = @AnnoScaricamento"
                    Parametri.Add(New SqlParameter("@AnnoScaricamento", CObj(NodoPadre.Tag.AnnoScaricamento)))
                    If SwOrdinaHardwarePerTipoProduttoreModello Then
                        SQLSelect += " order by TipiHardware.DescrizioneTipoHardware,"
                        SQLSelect += "   ProduttoriHardware.DescrizioneProduttore,"
                        SQLSelect += "   ModelliHardware.DescrizioneModello,"
                        SQLSelect += "   Hardware.DescrizioneHardware, Hardware.NomeNetBiOS"
                    Else
                        ' Without type ordering, this shape sorts only by NetBIOS name, while the
                        ' other two shapes sort by description first. Because only the first row
                        ' is used, this changes which hardware becomes the node.
                        SQLSelect += " order by Hardware.NomeNetBiOS"
                    End If
                End If
            Else
                ' For any other workstation there is no year filter: rows are chosen by
                ' organisation and by the Tag's SIDPostazione.
                SQLSelect = "select Hardware.SIDOrganizzazione, Hardware.SIDPostazione,"
                SQLSelect += "   Hardware.SIDHardware, Hardware.SIDTipoHardware,"
                SQLSelect += "   Hardware.DescrizioneHardware, Hardware.NomeNetBIOS"
                If SwOrdinaHardwarePerTipoProduttoreModello Then
                    SQLSelect += "   ,TipiHardware.DescrizioneTipoHardware,"
                    SQLSelect += "   ProduttoriHardware.DescrizioneProduttore,"
                    SQLSelect += "   ModelliHardware.DescrizioneModello"
                End If
                SQLSelect += " from Hardware"
                If SwOrdinaHardwarePerTipoProduttoreModello Then
                    SQLSelect += " inner join TipiHardware"
                    SQLSelect += "   on Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
                    SQLSelect += " inner join ProduttoriHardware"
                    SQLSelect += "   on Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
                    SQLSelect += "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
                    SQLSelect += " inner join ModelliHardware"
                    SQLSelect += "   on Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
                    SQLSelect += "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
                    SQLSelect += "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
                End If
                SQLSelect += " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
                Parametri.Add(New SqlParameter("@SIDOrganizzazione", CObj(NodoPadre.Tag.SIDOrganizzazione)))
                SQLSelect += "   and Hardware.SIDPostazione = @SIDPostazione"
                Parametri.Add(New SqlParameter("@SIDPostazione", CObj(NodoPadre.Tag.SIDPostazione)))
                If SwOrdinaHardwarePerTipoProduttoreModello Then
                    SQLSelect += " order by TipiHardware.DescrizioneTipoHardware,"
                    SQLSelect += "   ProduttoriHardware.DescrizioneProduttore,"
                    SQLSelect += "   ModelliHardware.DescrizioneModello,"
                    SQLSelect += "   Hardware.DescrizioneHardware, Hardware.NomeNetBiOS"
                Else
                    SQLSelect += " order by Hardware.DescrizioneHardware, Hardware.NomeNetBiOS"
                End If
            End If

            ' In every branch Parametri ends up holding exactly two parameters:
            ' @SIDOrganizzazione, plus either @AnnoScaricamento or @SIDPostazione, matching the
            ' placeholders in the text built above.
            Cm = New SqlCommand(SQLSelect, Cn)
            Cm.Parameters.AddRange(Parametri.ToArray)

            ' A failure here is recorded rather than thrown. It leads to the red informational
            ' node instead of the message box, and Dr stays Nothing.
            Try
                Dr = Cm.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If Not SwErrore Then
                With Dr
                    ' With no rows, no node is added or changed and the reader is simply closed.
                    If .HasRows Then
                        ' Read is called once, so only the first row in the query's order is
                        ' turned into a node and any further rows are ignored.
                        .Read()
                        ' Ordinals 0 to 3 follow the first four columns of the select list in
                        ' every shape. The optional description columns come after NomeNetBIOS, so
                        ' these indexes do not shift.
                        oSIDOrganizzazione = .GetGuid(0)
                        oSIDPostazione = .GetGuid(1)
                        oSIDHardware = .GetGuid(2)
                        oSIDTipoHardware = .GetGuid(3)
                        ' The label is read from StringaHardwareCorrente right after this call for
                        ' the same organisation and hardware, so the two lines must stay in this
                        ' order.
                        Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer, NomeDataBase, oSIDOrganizzazione, oSIDHardware)
                        NomeIconaHardware = Icone_internal.StringaHardwareCorrente
                        ' The image index depends only on the hardware type. The same index is
                        ' used for both the normal and the selected image.
                        Indice = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDataBase, oSIDOrganizzazione, oSIDTipoHardware)
                        ' H2 walks the existing children from the first one through NextNode, in
                        ' step with the index loop below.
                        H2 = NodoPadre.FirstNode
                        SwNodoEsiste = False
                        ' With no children at all, a new device node is added directly and the
                        ' search is skipped.
                        If NodoPadre.FirstNode Is Nothing Then
                            H1 = NodoPadre.Nodes.Add(NomeIconaHardware)
                            ' The new node's Tag repeats the parent's connection data and location
                            ' identifiers and adds the hardware and type identifiers. These are
                            ' the same members this method reads from NodoPadre.Tag.
                            H1.Tag = New TipoNodo(TipoNodoAlberoStruttura.Device)
                            H1.Tag.NomeServer = NomeServer
                            H1.Tag.NomeDataBase = NomeDataBase
                            H1.Tag.ConfigurazioneLanleRix = oConfigurazioneLanleRix
                            H1.Tag.VersioneDataBase = oVersioneDatabase
                            H1.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            H1.Tag.SIDArea = NodoPadre.Tag.SIDArea
                            H1.Tag.SIDSito = NodoPadre.Tag.SIDSito
                            H1.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                            H1.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                            H1.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                            H1.Tag.SIDPostazione = NodoPadre.Tag.SIDPostazione
                            H1.Tag.SIDHardware = oSIDHardware
                            H1.Tag.SIDTipoHardware = oSIDTipoHardware
                            H1.ImageIndex = Indice
                            H1.SelectedImageIndex = Indice
                        Else
                            ' The loop runs once per child. For example, children with indexes 0
                            ' to 2 give three passes, each comparing that child's SIDHardware as a
                            ' string with the row's value.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' The loop does not stop at a match. If several children have the
                                ' same SIDHardware, each is updated and H1 ends on the last one.
                                If H2.Tag.SIDHardware.ToString = oSIDHardware.ToString Then
                                    SwNodoEsiste = True
                                    H1 = H2
                                    ' A matched node only gets its text, type and icons refreshed.
                                    ' Its other Tag values, such as the location identifiers, are
                                    ' left as they were.
                                    H1.Text = NomeIconaHardware
                                    H1.Tag.SIDTipoHardware = oSIDTipoHardware
                                    H1.ImageIndex = Indice
                                    H1.SelectedImageIndex = Indice
                                End If
                                H2 = H2.NextNode
                            Next
                            ' When no child matched, a fully populated device node is appended
                            ' after the existing children.
                            If Not SwNodoEsiste Then
                                H1 = NodoPadre.Nodes.Add(NomeIconaHardware)
                                H1.Tag = New TipoNodo(TipoNodoAlberoStruttura.Device)
                                H1.Tag.NomeServer = NomeServer
                                H1.Tag.NomeDataBase = NomeDataBase
                                H1.Tag.ConfigurazioneLanleRix = oConfigurazioneLanleRix
                                H1.Tag.VersioneDataBase = oVersioneDatabase
                                H1.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                H1.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                H1.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                H1.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                H1.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                H1.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                                H1.Tag.SIDPostazione = NodoPadre.Tag.SIDPostazione
                                H1.Tag.SIDHardware = oSIDHardware
                                H1.Tag.SIDTipoHardware = oSIDTipoHardware
                                H1.ImageIndex = Indice
                                H1.SelectedImageIndex = Indice
                            End If
                        End If
                    End If
                    ' The reader is closed only on the success path; after a failed query Dr is
                    ' Nothing and is not touched.
                    .Close()
                End With
            Else
                ' The red node's Tag is a StringaInformativa TipoNodo that carries no connection
                ' or identifier values. Its icon is looked up by key, and IndexOfKey returns -1
                ' when the key is not in the image list.
                H1 = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                H1.ForeColor = Color.Red
                H1.Tag = New TipoNodo(TipoNodoAlberoStruttura.StringaInformativa)
                H1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                H1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
            End If
            Finally
            ' This close runs on every path that reached a successful open.
            Cn.Close()
            End Try
        Else
            ' Reached only when the connection could not be opened. The database error text is
            ' shown and the tree is left unchanged.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

End Class
