' Adds or refreshes one hardware child under a tree node that stands for an object group. The
' server, database and the four group keys come from the parent's late-bound Tag. The query
' returns the hardware linked to that group, and only the first row of the chosen ordering is
' used. Icone_internal supplies the row's text and icon. The child is matched to existing children
' by SIDHardware, so repeated calls update it instead of duplicating it. If the connection fails,
' a message box appears and the tree is left unchanged. If the query fails, a red placeholder node
' is added.
#Region " Imports "

Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.ComunicazioneConSmartphone
Imports LanleRix.Regole
Imports System.Security.Cryptography
Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.Config.Registro
Imports LanleRix.Http.WebRequestLanleRix
Imports LanleRixCon.MetodiRemoti

#End Region

Partial Public Class Asset
    Inherits UserControl

#Region " Variabili Globali "

#End Region

#Region " Properties "

#End Region

#Region " Procedure "

    ''' <summary>
    ''' NodoPadre is never reassigned, so ByRef has no effect on the caller's variable. Tag is an
    ''' Object, so NomeServer, NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase and the four
    ''' SID members are resolved at run time and must exist on it.
    ''' </summary>
    Private Sub CaricaHardwareDentroGruppiDiOggettiPrimoValore(ByRef NodoPadre As TreeNode)

        Dim Nodo As New TreeNode
        Dim SPNet As New SP(ConnectionTimeOut_internal)
        Dim NomeServer As String = CStr(NodoPadre.Tag.NomeServer)
        Dim NomeDataBase As String = CStr(NodoPadre.Tag.NomeDataBase)
        ' The stored configuration must convert to an Integer before it becomes the enum value.
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix = CType(CInt(NodoPadre.Tag.ConfigurazioneLanleRix), ConfigurazioneLanleRix)
        Dim VersioneDataBase As Version = CType(NodoPadre.Tag.VersioneDataBase, Version)
        Dim ConnessioneSQL As SqlClient.SqlConnection = New SqlClient.SqlConnection(SPNet.StringaConnessione(NomeServer, NomeDataBase))
        ' The same flag carries a failure from either the Open or the ExecuteReader step, and each
        ' later step runs only while it is still False.
        Dim swErrore As Boolean
        Dim MessaggioErrore As String = ""
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            swErrore = True
            MessaggioErrore = ex.Message
        End Try
        If Not swErrore Then
            Dim Select_Command As String = "select Hardware.SIDOrganizzazione, Hardware.SIDPostazione,"
            Select_Command += "   Hardware.SIDHardware, Hardware.SIDTipoHardware,"
            Select_Command += "   Hardware.DescrizioneHardware, Hardware.NomeNetBIOS"

            ' The three extra description columns only exist so the query can order by them. The
            ' reader takes columns 0 to 3, which are the same in both query shapes.
            If SwOrdinaHardwarePerTipoProduttoreModello Then
                Select_Command += "   ,TipiHardware.DescrizioneTipoHardware,"
                Select_Command += "   ProduttoriHardware.DescrizioneProduttore,"
                Select_Command += "   ModelliHardware.DescrizioneModello"
            End If

            Select_Command += " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"

            Select_Command += " inner join Hardware"

            Select_Command += "   on SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
            Select_Command += "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware"

            ' With the flag on, these are inner joins, so a hardware row with no matching type,
            ' producer or model row is not returned at all. Producers are matched on type plus
            ' producer, and models on type, producer and model.
            If SwOrdinaHardwarePerTipoProduttoreModello Then
                Select_Command += " inner join TipiHardware"
                Select_Command += "   on Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"

                Select_Command += " inner join ProduttoriHardware"
                Select_Command += "   on Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
                Select_Command += "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"

                Select_Command += " inner join ModelliHardware"
                Select_Command += "   on Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
                Select_Command += "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
                Select_Command += "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
            End If

            Select_Command += " where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = @SIDOrganizzazione"
            Select_Command += "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = @SIDGruppoDiServizi"
            Select_Command += "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = @SIDServizioEnterprise"
            Select_Command += "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = @SIDGruppoDiOggetti"

            ' Only the first row is read, so the ordering decides which hardware is shown. With
            ' the flag on, the row with the lowest type, producer and model descriptions wins.
            ' Otherwise, the row with the lowest hardware description wins, with the NetBIOS name
            ' as the tie-break.
            If SwOrdinaHardwarePerTipoProduttoreModello Then
                Select_Command += " order by TipiHardware.DescrizioneTipoHardware,"
                Select_Command += "   ProduttoriHardware.DescrizioneProduttore,"
                Select_Command += "   ModelliHardware.DescrizioneModello,"
                Select_Command += "   Hardware.DescrizioneHardware, Hardware.NomeNetBiOS"
            Else
                Select_Command += " order by Hardware.DescrizioneHardware, Hardware.NomeNetBiOS"
            End If

            Dim Select_SqlCommand As New SqlClient.SqlCommand(Select_Command, ConnessioneSQL)
            ' Each key is sent as the string form of the parent's SID value.
            Select_SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            Select_SqlCommand.Parameters.AddWithValue("@SIDGruppoDiServizi", NodoPadre.Tag.SIDGruppoDiServizi.ToString)
            Select_SqlCommand.Parameters.AddWithValue("@SIDServizioEnterprise", NodoPadre.Tag.SIDServizioEnterprise.ToString)
            Select_SqlCommand.Parameters.AddWithValue("@SIDGruppoDiOggetti", NodoPadre.Tag.SIDGruppoDiOggetti.ToString)
            Dim Select_SqlDataReader As SqlClient.SqlDataReader = Nothing
            Try
                Select_SqlDataReader = Select_SqlCommand.ExecuteReader()
            Catch ex As Exception
                swErrore = True
                MessaggioErrore = ex.Message
            End Try
            If Not swErrore Then
                With Select_SqlDataReader
                    Try
                    ' If there are no rows, nothing is added or changed, and any existing children
                    ' stay as they are.
                    If .HasRows Then

                        ' Read is called once, so any further rows are ignored.
                        .Read()

                        Dim SIDOrganizzazione As Guid = .GetGuid(0)
                        Dim SIDPostazione As Guid = .GetGuid(1)
                        Dim SIDHardware As Guid = .GetGuid(2)
                        Dim SIDTipoHardware As Guid = .GetGuid(3)

                        ' This call leaves its result in StringaHardwareCorrente, so it must run
                        ' before that property is read on the next line.
                        Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware)
                        Dim StringaDescrizione As String = Icone_internal.StringaHardwareCorrente

                        Dim ImageIndex As Integer = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware)

                        Dim NodoFiglio As TreeNode = NodoPadre.FirstNode
                        Dim Trovato As Boolean = False
                        ' If the parent has no children, the new node is added directly and the
                        ' search is skipped.
                        If (NodoPadre.FirstNode Is Nothing) Then

                            Nodo = NodoPadre.Nodes.Add(StringaDescrizione)
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TNAS_Hardware)

                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDataBase

                            Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Nodo.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                            Nodo.Tag.SIDServizioEnterprise = NodoPadre.Tag.SIDServizioEnterprise
                            Nodo.Tag.SIDGruppoDiOggetti = NodoPadre.Tag.SIDGruppoDiOggetti
                            Nodo.Tag.SIDPostazione = SIDPostazione
                            Nodo.Tag.SIDHardware = SIDHardware
                            Nodo.Tag.SIDTipoHardware = SIDTipoHardware

                            Nodo.ImageIndex = ImageIndex
                            Nodo.SelectedImageIndex = ImageIndex
                        Else

                            ' The index range only sets how many passes run; the walk itself
                            ' follows NextNode. For example, with children at indexes 0 to 2,
                            ' there are three passes over the first, second and third child. After
                            ' the last pass NodoFiglio becomes Nothing, but it is not used again.
                            ' There is no Exit For, so every child with a matching SIDHardware
                            ' gets updated, and Nodo ends up as the last match.
                            For IndiceNodo As Integer = (NodoPadre.FirstNode.Index) To (NodoPadre.LastNode.Index)

                                If CType(NodoFiglio.Tag.SIDHardware, Guid) = SIDHardware Then
                                    Trovato = True
                                    Nodo = NodoFiglio
                                    Nodo.Text = StringaDescrizione
                                    ' Only the text, type, SIDHardware and icon are refreshed.
                                    ' SIDPostazione and the connection members keep the values set
                                    ' when the node was created.
                                    Nodo.Tag.SIDTipoHardware = SIDTipoHardware
                                    Nodo.Tag.SIDHardware = SIDHardware

                                    Nodo.ImageIndex = ImageIndex
                                    Nodo.SelectedImageIndex = ImageIndex
                                End If

                                NodoFiglio = NodoFiglio.NextNode

                            Next

                            ' If no child matched, a new node is appended at the end of the
                            ' parent's Nodes, filled the same way as in the empty-parent branch.
                            If Not Trovato Then

                                Nodo = NodoPadre.Nodes.Add(StringaDescrizione)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TNAS_Hardware)

                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDataBase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDataBase

                                Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                                Nodo.Tag.SIDServizioEnterprise = NodoPadre.Tag.SIDServizioEnterprise
                                Nodo.Tag.SIDGruppoDiOggetti = NodoPadre.Tag.SIDGruppoDiOggetti
                                Nodo.Tag.SIDPostazione = SIDPostazione
                                Nodo.Tag.SIDHardware = SIDHardware
                                Nodo.Tag.SIDTipoHardware = SIDTipoHardware

                                Nodo.ImageIndex = ImageIndex
                                Nodo.SelectedImageIndex = ImageIndex

                            End If

                        End If

                    End If
                    Finally
                    ' The Finally closes the reader before the connection, and it runs even if the
                    ' description or icon lookups throw.
                    .Close()
                    ConnessioneSQL.Close()
                    End Try
                End With

            Else
                ' The query failed, so a non-selectable placeholder is added. Each failing call
                ' adds another one, because existing children are not checked here.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Drawing.Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TNAS_NonValorizzabile)
                ' IndexOfKey returns -1 when the key is not in the ImageList.
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                ' The query failed; on the other branch the Finally above closes the connection.
                ConnessioneSQL.Close()
            End If

        Else
            ' Opening the connection failed, so the tree is left untouched and the user sees the
            ' exception text.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, , My.Resources.Attenzione)
        End If

    End Sub

#End Region

End Class
