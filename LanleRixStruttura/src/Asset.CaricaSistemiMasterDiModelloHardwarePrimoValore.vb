' Refreshes the children of a hardware-model node in the asset tree with the master system that
' takes that model as an accessory. The parent node's Tag supplies the server, database,
' configuration, version, organization and type/producer/model identifiers, and each node it
' creates copies them onward. Stale loading-message children are removed first. Then one joined
' query runs, and only its first row becomes an existing or new SISTEMA_MASTER child. Connection
' failures show a message box, while query failures leave a red access-denied child that the next
' call removes again.
Imports System.Data.SqlClient
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' NodoPadre must carry a late-bound Tag exposing NomeServer, NomeDataBase,
    ''' ConfigurazioneLanleRix, VersioneDataBase, SIDOrganizzazione and the three hardware SIDs.
    ''' Existing children are read through the same late binding when they are matched.
    ''' </summary>
    Private Sub CaricaSistemiMasterDiModelloHardwarePrimoValore(ByRef NodoPadre As Windows.Forms.TreeNode)

        Dim NodoSistemaMaster As New Windows.Forms.TreeNode
        Dim StringaConnessione As String
        Dim StringaNomeServer As String
        Dim StringaDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim SID As Long
        Dim UltimoIndice As Long
        Dim SIDOrganizzazione As Guid
        Dim SIDTipoHardware As Guid
        Dim SIDProduttoreHardware As Guid
        Dim SIDModelloHardware As Guid
        Dim NodoRicercato As Boolean
        Dim NodoSelezionato As Windows.Forms.TreeNode
        Dim ConnessioneHardware As SqlConnection
        Dim ErroreConnessione As Boolean
        Dim MessaggioErroreConnessione As String
        Dim ErroreTabelle As Boolean
        Dim SelezioneHardware As SqlDataReader
        Dim ComandoSql As String
        Dim Comando As SqlCommand
        Dim SIDTipoHardwareMaster As Guid
        Dim SIDProduttoreHardwareMaster As Guid
        Dim SIDModelloHardwareMaster As Guid
        Dim TipoHardware As String
        Dim ProduttoreHardware As String
        Dim ModelloHardware As String
        Dim PartNumber As String
        Dim IndiceImmagine As Integer
        Dim StringaNodo As String
        Dim OS As LanleRix.StoredProcedures.SP

        ' The SP helper is built with the control's connection timeout and is used here only to
        ' compose the connection string.
        OS = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        StringaNomeServer = NodoPadre.Tag.NomeServer
        StringaDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
        SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
        SIDModelloHardware = NodoPadre.Tag.SIDModelloHardware
        ' The loop walks children by index, but it reaches each node through NodoSelezionato. The
        ' next sibling is captured before the current node may be removed, because after Remove
        ' the removed node no longer leads to its old neighbour.
        If Not NodoPadre.FirstNode Is Nothing Then
            NodoSelezionato = NodoPadre.FirstNode
            UltimoIndice = NodoPadre.LastNode.Index
            For SID = NodoPadre.FirstNode.Index To UltimoIndice
                NodoSistemaMaster = NodoSelezionato
                ' On the last index there is no sibling to move to, so the pointer stays put.
                ' Removing that node then ends the loop.
                If SID <> UltimoIndice Then
                    NodoSelezionato = NodoSelezionato.NextNode
                End If
                ' Only placeholder nodes, such as loading or access-denied messages, are dropped.
                ' Real master-system children stay so they can be matched and updated below.
                If NodoSistemaMaster.Tag.TipoNodo = LanleRix.StoredProcedures.TipoNodoAlberoStruttura.MESSAGGIO_DI_CARICAMENTO Then
                    NodoSistemaMaster.Remove()
                End If
            Next
        End If
        StringaConnessione = OS.StringaConnessione(StringaNomeServer, StringaDataBase)
        ConnessioneHardware = New SqlConnection(StringaConnessione)
        ' An open failure is recorded instead of thrown. The message text is kept for the message
        ' box shown in the final Else branch.
        Try
            ConnessioneHardware.Open()
        Catch EX As Exception
            ErroreConnessione = True
            MessaggioErroreConnessione = EX.Message
        End Try
        If Not ErroreConnessione Then
            ' The query returns the hardware models that list the parent's model as an accessory
            ' in ModelliHardwareAccessori. It also returns the type and producer descriptions and
            ' the part number of each such model.
            ComandoSql = "Select ModelliHardware.SIDTipoHardware,"
            ComandoSql &= " ModelliHardware.SIDProduttoreHardware,"
            ComandoSql &= " ModelliHardware.SIDModelloHardware,"
            ComandoSql &= " TipiHardware.DescrizioneTipoHardware,"
            ComandoSql &= " ProduttoriHardware.DescrizioneProduttore,"
            ComandoSql &= " ModelliHardware.DescrizioneModello,"
            ComandoSql &= " ModelliHardware.PartNumber"
            ComandoSql &= " from ModelliHardware"
            ComandoSql &= " inner join TipiHardware"
            ' The joins repeat SIDOrganizzazione and the parent keys, so type and producer
            ' descriptions are matched within the same organization and hierarchy.
            ComandoSql &= "   on ModelliHardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            ComandoSql &= "   and ModelliHardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            ComandoSql &= " inner join ProduttoriHardware"
            ComandoSql &= "   on ModelliHardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            ComandoSql &= "   and ModelliHardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            ComandoSql &= "   and ModelliHardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
            ComandoSql &= " inner join ModelliHardwareAccessori"
            ComandoSql &= "   on ModelliHardware.SIDOrganizzazione = ModelliHardwareAccessori.SIDOrganizzazione"
            ComandoSql &= "   and ModelliHardware.SIDTipoHardware = ModelliHardwareAccessori.SIDTipoHardware"
            ComandoSql &= "   and ModelliHardware.SIDProduttoreHardware = ModelliHardwareAccessori.SIDProduttoreHardware"
            ComandoSql &= "   and ModelliHardware.SIDModelloHardware = ModelliHardwareAccessori.SIDModelloHardware"
            ' The parent node's four identifiers are compared with the accessory-side columns, not
            ' with the master model's own keys.
            ComandoSql &= " where ModelliHardwareAccessori.SIDOrganizzazione = @SIDOrganizzazione"
            ComandoSql &= "   and ModelliHardwareAccessori.SIDTipoHardwareAccessorio = @SIDTipoHardware"
            ComandoSql &= "   and ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio = @SIDProduttoreHardware"
            ComandoSql &= "   and ModelliHardwareAccessori.SIDModelloHardwareAccessorio = @SIDModelloHardware"
            ' The ordering decides which row is treated as the first value. With several matching
            ' masters, the one whose type, producer, model and part number sort first
            ' alphabetically is shown.
            ComandoSql &= " order by TipiHardware.DescrizioneTipoHardware, ProduttoriHardware.DescrizioneProduttore,"
            ComandoSql &= "   ModelliHardware.DescrizioneModello, ModelliHardware.PartNumber"
            Comando = New SqlCommand(ComandoSql, ConnessioneHardware)
            ' Values are bound as parameters rather than concatenated into the SQL text.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)
            Comando.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardware)
            Comando.Parameters.AddWithValue("@SIDModelloHardware", SIDModelloHardware)
            ' Errors from running the query, such as missing tables or denied permissions, are
            ' recorded separately from connection errors. They lead to the access-denied node
            ' instead of a message box.
            Try
                SelezioneHardware = Comando.ExecuteReader
            Catch EX As Exception
                ErroreTabelle = True
                MessaggioErroreConnessione = EX.Message
            End Try
            ' This Finally closes the connection on every path after a successful Open, including
            ' when building nodes throws.
            Try
            If Not ErroreTabelle Then
                With SelezioneHardware
                    Try
                    ' Only the first row is read. If there are no rows, nothing is added and the
                    ' existing children stay as they are.
                    If .HasRows Then
                        .Read()
                        SIDTipoHardwareMaster = .GetGuid(0)
                        SIDProduttoreHardwareMaster = .GetGuid(1)
                        SIDModelloHardwareMaster = .GetGuid(2)
                        ' Descriptions are trimmed so that padding from fixed-length columns does
                        ' not leak into the node text.
                        TipoHardware = Trim(.GetString(3))
                        ProduttoreHardware = Trim(.GetString(4))
                        ModelloHardware = Trim(.GetString(5))
                        PartNumber = Trim(.GetString(6))
                        ' The icon is picked from the master's hardware type, not from the
                        ' parent's type.
                        IndiceImmagine = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(StringaNomeServer, StringaDataBase,
                                                                                              NodoPadre.Tag.SIDOrganizzazione, SIDTipoHardwareMaster)
                        NodoSelezionato = NodoPadre.FirstNode
                        NodoRicercato = False
                        If NodoPadre.FirstNode Is Nothing Then
                            ' The text is type, producer and model separated by spaces. For
                            ' example "A", "B", "C" with part number "PN1" gives "A B C (PN1)",
                            ' and with a blank part number gives "A B C".
                            StringaNodo = TipoHardware & " " & ProduttoreHardware & " " & ModelloHardware
                            If Trim(PartNumber) <> "" Then
                                StringaNodo &= " (" & PartNumber & ")"
                            End If
                            NodoSistemaMaster = NodoPadre.Nodes.Add(StringaNodo)
                            ' The new node inherits the parent's connection context and keys and
                            ' adds the master keys. A later call can then match it by all six SIDs
                            ' and expand it further.
                            NodoSistemaMaster.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.SISTEMA_MASTER)
                            NodoSistemaMaster.Tag.NomeServer = StringaNomeServer
                            NodoSistemaMaster.Tag.NomeDataBase = StringaDataBase
                            NodoSistemaMaster.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoSistemaMaster.Tag.VersioneDataBase = VersioneDataBase
                            NodoSistemaMaster.Tag.SIDOrganizzazione = SIDOrganizzazione
                            NodoSistemaMaster.Tag.SIDTipoHardware = SIDTipoHardware
                            NodoSistemaMaster.Tag.SIDProduttoreHardware = SIDProduttoreHardware
                            NodoSistemaMaster.Tag.SIDModelloHardware = SIDModelloHardware
                            NodoSistemaMaster.Tag.SIDTipoHardwareMaster = SIDTipoHardwareMaster
                            NodoSistemaMaster.Tag.SIDProduttoreHardwareMaster = SIDProduttoreHardwareMaster
                            NodoSistemaMaster.Tag.SIDModelloHardwareMaster = SIDModelloHardwareMaster
                            NodoSistemaMaster.ImageIndex = IndiceImmagine
                            NodoSistemaMaster.SelectedImageIndex = IndiceImmagine
                        Else
                            ' The scan starts from NodoSelezionato, which was reset to FirstNode
                            ' above. Every child is checked, and the pointer becomes Nothing only
                            ' after the last one.
                            For SID = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' A child counts as the same master only when both the accessory
                                ' keys and the master keys all match. "And" evaluates all six
                                ' comparisons.
                                If CType(NodoSelezionato.Tag.SIDTipoHardware, Guid) = SIDTipoHardware And CType(NodoSelezionato.Tag.SIDProduttoreHardware, Guid) = SIDProduttoreHardware And
                                    CType(NodoSelezionato.Tag.SIDModelloHardware, Guid) = SIDModelloHardware And
                                    CType(NodoSelezionato.Tag.SIDTipoHardwareMaster, Guid) = SIDTipoHardwareMaster And
                                    CType(NodoSelezionato.Tag.SIDProduttoreHardwareMaster, Guid) = SIDProduttoreHardwareMaster And
                                    CType(NodoSelezionato.Tag.SIDModelloHardwareMaster, Guid) = SIDModelloHardwareMaster Then
                                    NodoRicercato = True
                                    NodoSistemaMaster = NodoSelezionato
                                    StringaNodo = TipoHardware & " " & ProduttoreHardware & " " & ModelloHardware
                                    If Trim(PartNumber) <> "" Then
                                        StringaNodo &= " (" & PartNumber & ")"
                                    End If
                                    ' A matching child keeps its Tag and subtree, so expanded
                                    ' branches survive a reload. Only the text and icon are
                                    ' refreshed from the current row.
                                    NodoSistemaMaster.Text = StringaNodo
                                    NodoSistemaMaster.ImageIndex = IndiceImmagine
                                    NodoSistemaMaster.SelectedImageIndex = IndiceImmagine
                                End If
                                NodoSelezionato = NodoSelezionato.NextNode
                            Next
                            ' If no child matched, the master is added as a new node, configured
                            ' exactly like the empty-parent case above.
                            If Not NodoRicercato Then
                                StringaNodo = TipoHardware & " " & ProduttoreHardware & " " & ModelloHardware
                                If Trim(PartNumber) <> "" Then
                                    StringaNodo &= " (" & PartNumber & ")"
                                End If
                                NodoSistemaMaster = NodoPadre.Nodes.Add(StringaNodo)
                                NodoSistemaMaster.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.SISTEMA_MASTER)
                                NodoSistemaMaster.Tag.NomeServer = StringaNomeServer
                                NodoSistemaMaster.Tag.NomeDataBase = StringaDataBase
                                NodoSistemaMaster.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoSistemaMaster.Tag.VersioneDataBase = VersioneDataBase
                                NodoSistemaMaster.Tag.SIDOrganizzazione = SIDOrganizzazione
                                NodoSistemaMaster.Tag.SIDTipoHardware = SIDTipoHardware
                                NodoSistemaMaster.Tag.SIDProduttoreHardware = SIDProduttoreHardware
                                NodoSistemaMaster.Tag.SIDModelloHardware = SIDModelloHardware
                                NodoSistemaMaster.Tag.SIDTipoHardwareMaster = SIDTipoHardwareMaster
                                NodoSistemaMaster.Tag.SIDProduttoreHardwareMaster = SIDProduttoreHardwareMaster
                                NodoSistemaMaster.Tag.SIDModelloHardwareMaster = SIDModelloHardwareMaster
                                NodoSistemaMaster.ImageIndex = IndiceImmagine
                                NodoSistemaMaster.SelectedImageIndex = IndiceImmagine
                            End If
                        End If
                    End If
                    Finally
                    ' The reader is closed before the connection, and this happens even if node
                    ' building fails.
                    .Close()
                    End Try
                End With
            Else
                ' The message node is tagged MESSAGGIO_DI_CARICAMENTO so that the cleanup at the
                ' start of the next call removes it. Repeated failures therefore never stack up
                ' more than one of these nodes.
                NodoSistemaMaster = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoSistemaMaster.ForeColor = Drawing.Color.Red
                NodoSistemaMaster.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.MESSAGGIO_DI_CARICAMENTO)
                ' The icon index comes from the key of the unknown/forbidden image in the dynamic
                ' image list.
                NodoSistemaMaster.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                NodoSistemaMaster.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
            End If
            Finally
            ConnessioneHardware.Close()
            End Try
        Else
            ' When the connection could not be opened, no tree change is made apart from the
            ' placeholder cleanup already done. The user sees the driver's error text after a
            ' localized prefix.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio &
                   ": " & MessaggioErroreConnessione, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub

End Class
