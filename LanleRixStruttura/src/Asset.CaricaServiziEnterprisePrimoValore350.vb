' Fills one level of an asset structure tree. Given a parent node whose Tag carries the server,
' database, configuration, database version, organization and service group, it queries that
' group's enterprise services and shows the first one as a child node. A new service node gets a
' category folder, loaded by CaricaGruppiDiOggettiPrimoValore, and from database version 3.5.0 on
' a technical roles folder, loaded by CaricaRuoliTecniciPrimoValore. Context passes down by
' copying it into each child's Tag. An existing child with the same service ID is only renamed,
' and a connection failure shows a message box while a query failure adds a red access-denied
' node.
Imports LanleRix.Registry
Imports System.Data.SqlClient
Imports LanleRix.Forms.FormNavigazioneCalendario
Imports System.Xml.XPath
Imports LanleRix.ImageControls
Imports LanleRix.Forms
Imports System.Windows.Forms
Imports LanleRix.Forms.FormNavigazioneTreeViewConRaggruppamento
Imports LanleRixCon.MetodiRemoti
Imports LanleRix.IconeHardware

Partial Public Class Asset
    Inherits UserControl

    '************************************************************************************************
    'La routine di atterraggio in profondità è la seguente e considerano Nodo padre sotto l'ultimo
    '************************************************************************************************
    Private Sub CaricaServiziEnterprisePrimoValore350(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        'Routine nata il 15/05/2006
        Dim Nodo As New System.Windows.Forms.TreeNode
        Dim Nodo4 As New System.Windows.Forms.TreeNode
        Dim Nodo5 As New System.Windows.Forms.TreeNode
        'Migliorie apportate il 21/05/2008
        Dim LocaleNomeServer As String
        Dim LocaleNomeDataBase As String
        Dim LocaleConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim LocaleVersioneDataBase As System.Version
        Dim LocaleIDOrganizzazione As System.Guid
        Dim LocaleIDGruppoDiServizi As System.Guid
        ' Tag is read late-bound, so the parent's Tag must expose all six members; the values are
        ' cached in locals and reused for every child node built below.
        LocaleNomeServer = NodoPadre.Tag.NomeServer
        LocaleNomeDataBase = NodoPadre.Tag.NomeDataBase
        LocaleConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        LocaleVersioneDataBase = NodoPadre.Tag.VersioneDataBase
        LocaleIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        LocaleIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
        ' The SP object is used here only to build the connection string, and it takes the
        ' control's connection timeout setting.
        Dim OGGETTO_SP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)
        Dim ConnessioneSQL As New System.Data.SqlClient.SqlConnection(OGGETTO_SP.StringaConnessione(LocaleNomeServer, LocaleNomeDataBase))
        ' Happened and MessaggioErrore are shared by the open step and the query step, and the
        ' step that sets them decides the outcome: a failed open ends in the message box at the
        ' bottom, a failed query ends in the access-denied node.
        Dim Happened As Boolean = False
        Dim MessaggioErrore As String = Nothing
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            Happened = True
            MessaggioErrore = ex.Message
        End Try
        If Happened = False Then
            ' The two IDs go in as parameters, and ordering by description makes the single row
            ' read below the alphabetically first service of the group.
            Dim CommandText As String = "Select SIDServizioEnterprise, DescrizioneServizioEnterprise"
            CommandText &= " from SEGruppiDiServiziServiziEnterprise"
            CommandText &= " where SIDOrganizzazione = @SIDOrganizzazione"
            CommandText &= "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
            CommandText &= " order by DescrizioneServizioEnterprise"
            Dim Comando As New System.Data.SqlClient.SqlCommand(CommandText, ConnessioneSQL)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", LocaleIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDGruppoDiServizi", LocaleIDGruppoDiServizi)
            Dim LettoreDati As System.Data.SqlClient.SqlDataReader = Nothing
            ' Once the connection is open, this Finally closes the reader and the connection on
            ' every path, including when building the nodes throws.
            Try
            Try
                LettoreDati = Comando.ExecuteReader()
            Catch ex As Exception
                Happened = True
                MessaggioErrore = ex.Message
            End Try
            If Happened = False Then
                With LettoreDati
                    ' With no rows nothing is added and the parent stays exactly as it was.
                    If .HasRows = True Then
                        Dim SIDServizioEnterprise As System.Guid
                        Dim DescrizioneServizioEnterprise As String
                        ' Only one Read is made, so at most one service enters the tree per call;
                        ' GetGuid and GetString throw on NULL, so both columns must hold values.
                        .Read()
                        SIDServizioEnterprise = .GetGuid(0)
                        DescrizioneServizioEnterprise = Trim(.GetString(1))
                        ' The same icon code is stored in the Tag and used for both the normal and
                        ' the selected image, so the service node keeps one picture when it is
                        ' selected.
                        Dim CodiceIcona As Integer = Icone_internal.CodiceIconaDinamicaPerSIDServizioEnterprise(LocaleNomeServer, LocaleNomeDataBase, LocaleIDOrganizzazione, SIDServizioEnterprise)
                        Dim NodoIniziale As TreeNode = NodoPadre.FirstNode
                        Dim ServizioEnterpriseTrovato As Boolean = False
                        ' An empty parent takes the new node directly; otherwise the existing
                        ' children are searched first so that a reload does not add the same
                        ' service twice.
                        If NodoPadre.FirstNode Is Nothing Then
                            '********************************
                            'AGGIUNTA DEL NODO APPARTENENTE
                            '********************************
                            'Inserisco al finedi rendere indipendente le due routine
                            '**************************************************************************************************************************************************************************
                            'SECONDO VALORE 14/10/2006 importante come esempio
                            '**************************************************************************************************************************************************************************
                            Nodo = NodoPadre.Nodes.Add(DescrizioneServizioEnterprise)
                            ' Nodo.Tag is filled before the folders are created because Nodo4 and
                            ' Nodo5 copy the organization, group and service IDs from it.
                            Nodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.servizioEnterprise)
                            Nodo.Tag.NomeServer = LocaleNomeServer
                            Nodo.Tag.NomeDataBase = LocaleNomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = LocaleConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = LocaleVersioneDataBase
                            Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Nodo.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                            Nodo.Tag.SIDServizioEnterprise = SIDServizioEnterprise
                            Nodo.Tag.TipoIcona = CodiceIcona
                            Nodo.ImageIndex = CodiceIcona
                            Nodo.SelectedImageIndex = CodiceIcona
                            Nodo4 = Nodo.Nodes.Add(My.Resources.Gruppi_di_oggetti)
                            Nodo4.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.categoria)
                            Nodo4.Tag.NomeServer = LocaleNomeServer
                            Nodo4.Tag.NomeDataBase = LocaleNomeDataBase
                            Nodo4.Tag.ConfigurazioneLanleRix = LocaleConfigurazioneLanleRix
                            Nodo4.Tag.VersioneDataBase = LocaleVersioneDataBase
                            Nodo4.Tag.SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                            Nodo4.Tag.SIDGruppoDiServizi = Nodo.Tag.SIDGruppoDiServizi
                            Nodo4.Tag.SIDServizioEnterprise = Nodo.Tag.SIDServizioEnterprise

                            ' IndexOfKey returns -1 when the key is not in the image list; the
                            ' folder shows the closed picture normally and the open one when
                            ' selected.
                            Nodo4.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                            Nodo4.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                            ' The folder is already attached under the service node when its
                            ' content is loaded.
                            CaricaGruppiDiOggettiPrimoValore(Nodo4)
                            'Tipologia lavori
                            If LocaleVersioneDataBase >= New System.Version(3, 5, 0) Then
                                Nodo5 = Nodo.Nodes.Add(My.Resources.Ruoli_tecnici)
                                Nodo5.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.ruoliTecnici)
                                Nodo5.Tag.NomeServer = LocaleNomeServer
                                Nodo5.Tag.NomeDataBase = LocaleNomeDataBase
                                Nodo5.Tag.ConfigurazioneLanleRix = LocaleConfigurazioneLanleRix
                                Nodo5.Tag.VersioneDataBase = LocaleVersioneDataBase
                                Nodo5.Tag.SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                                Nodo5.Tag.SIDGruppoDiServizi = Nodo.Tag.SIDGruppoDiServizi
                                Nodo5.Tag.SIDServizioEnterprise = Nodo.Tag.SIDServizioEnterprise
                                Nodo5.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                Nodo5.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                CaricaRuoliTecniciPrimoValore(Nodo5)
                            End If
                        Else
                            ' The counter only fixes the number of passes at Nodes.Count;
                            ' NodoIniziale walks the siblings through NextNode, and every child's
                            ' Tag must carry a Guid SIDServizioEnterprise or the CType throws.
                            For I As Integer = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If CType(NodoIniziale.Tag.SIDServizioEnterprise, System.Guid) = SIDServizioEnterprise Then
                                    ' The loop does not stop at a match, so every matching child
                                    ' gets the current description and Nodo ends as the last one;
                                    ' its folders are not rebuilt.
                                    ServizioEnterpriseTrovato = True
                                    Nodo = NodoIniziale
                                    Nodo.Text = DescrizioneServizioEnterprise
                                End If
                                NodoIniziale = NodoIniziale.NextNode
                            Next
                            If ServizioEnterpriseTrovato = False Then
                                ' This branch repeats the empty-parent build step for step, so a
                                ' change to the layout of the child nodes has to be made in both
                                ' places.
                                Nodo = NodoPadre.Nodes.Add(DescrizioneServizioEnterprise)
                                Nodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.servizioEnterprise)
                                Nodo.Tag.NomeServer = LocaleNomeServer
                                Nodo.Tag.NomeDataBase = LocaleNomeDataBase
                                Nodo.Tag.ConfigurazioneLanleRix = LocaleConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = LocaleVersioneDataBase
                                Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                                Nodo.Tag.SIDServizioEnterprise = SIDServizioEnterprise
                                Nodo.Tag.TipoIcona = CodiceIcona

                                Nodo.ImageIndex = CodiceIcona
                                Nodo.SelectedImageIndex = CodiceIcona
                                Nodo4 = Nodo.Nodes.Add(My.Resources.Gruppi_di_oggetti)
                                Nodo4.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.categoria)
                                Nodo4.Tag.NomeServer = LocaleNomeServer
                                Nodo4.Tag.NomeDataBase = LocaleNomeDataBase
                                Nodo4.Tag.ConfigurazioneLanleRix = LocaleConfigurazioneLanleRix
                                Nodo4.Tag.VersioneDataBase = LocaleVersioneDataBase
                                Nodo4.Tag.SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                                Nodo4.Tag.SIDGruppoDiServizi = Nodo.Tag.SIDGruppoDiServizi
                                Nodo4.Tag.SIDServizioEnterprise = Nodo.Tag.SIDServizioEnterprise
                                Nodo4.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                Nodo4.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                CaricaGruppiDiOggettiPrimoValore(Nodo4)
                                'Tipologia lavori
                                If LocaleVersioneDataBase >= New System.Version(3, 5, 0) Then
                                    Nodo5 = Nodo.Nodes.Add(My.Resources.Ruoli_tecnici)
                                    Nodo5.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.ruoliTecnici)
                                    Nodo5.Tag.NomeServer = LocaleNomeServer
                                    Nodo5.Tag.NomeDataBase = LocaleNomeDataBase
                                    Nodo5.Tag.ConfigurazioneLanleRix = LocaleConfigurazioneLanleRix
                                    Nodo5.Tag.VersioneDataBase = LocaleVersioneDataBase
                                    Nodo5.Tag.SIDOrganizzazione = Nodo.Tag.SIDOrganizzazione
                                    Nodo5.Tag.SIDGruppoDiServizi = Nodo.Tag.SIDGruppoDiServizi
                                    Nodo5.Tag.SIDServizioEnterprise = Nodo.Tag.SIDServizioEnterprise
                                    Nodo5.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                    Nodo5.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                    CaricaRuoliTecniciPrimoValore(Nodo5)
                                End If
                            End If
                        End If
                    End If
                    ' The reader is closed here on the normal path, and the Finally block closes
                    ' it again on every path.
                    .Close()
                End With
            Else
                ' Reached only when ExecuteReader failed with the connection open; this node's Tag
                ' holds just its type, without the server, database and ID fields the other nodes
                ' carry.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.accessoNegato)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)
            End If
            Finally
                If LettoreDati IsNot Nothing Then LettoreDati.Close()
                ConnessioneSQL.Close()
            End Try
        Else
            ' Reached only when Open failed; no node is added, so the message box is the only sign
            ' of the error.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub
End Class
