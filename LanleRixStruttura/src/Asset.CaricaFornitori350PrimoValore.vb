' Shows one organisation's default supplier in a Windows Forms tree, as part of the Asset user
' control. The parent node's Tag supplies the server, database, configuration, version and
' organisation id. From these the method opens a SqlConnection, reads one row from Fornitori, and
' then either renames a matching child node or builds a new supplier node with its subtree.
' Outside the STANDARD configuration, a new supplier node gets a Grafici folder with three chart
' nodes and a Contratti folder, which CaricaContratti350PrimoValore fills. A failed connection
' shows a message box, and a failed query adds a red placeholder node.
Imports System.Data.SqlClient
Imports System.Windows.Forms.TreeView
Imports System.Math
Imports LanleRix.StoredProcedures
Imports LanleRix.DBM
Imports LanleRix.Registry
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.Forms
Imports DormeNix.RemoteMethods
Imports LanleRix.ModuliStampa
Imports LanleRix.FunzioniComuni
Imports LanleRix.ModuliComuni

Imports LanleRixCon.MetodiRemoti
Imports BrariDex.MetodiRemoti

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Variabili "

#End Region 'Variabili

#Region " Metodi Privati "

    ''' <summary>
    ''' Reads the default system supplier of the organisation held in NodoPadre.Tag and shows it
    ''' under NodoPadre. If a child with the same SIDFornitore exists it is renamed, otherwise a
    ''' supplier node is added. NodoPadre.Tag is read late-bound, so a Tag missing NomeServer,
    ''' NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase or SIDOrganizzazione fails only at
    ''' run time.
    ''' </summary>
    Private Sub CaricaFornitori350PrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)

        Dim Nodo As System.Windows.Forms.TreeNode

        Dim NodoGrafici As System.Windows.Forms.TreeNode

        Dim NodoBaklog As System.Windows.Forms.TreeNode
        Dim NodoSLA As System.Windows.Forms.TreeNode
        Dim NodoValutazione As System.Windows.Forms.TreeNode
        Dim NodoContratti As System.Windows.Forms.TreeNode

        ' SU is used only to build the connection string for NomeServer and NomeDatabase, with the
        ' control's ConnectionTimeOut_internal passed at construction.
        Dim SU As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim NomeServer As String
        Dim NomeDatabase As String

        Dim DataConfigurazioneLanlerix As ConfigurazioneLanleRix

        Dim VersioneDatabase As System.Version

        Dim SqlConn As SqlConnection
        Dim SqlCmd As SqlCommand
        Dim Sqlrda As SqlDataReader = Nothing

        ' Errore is shared by the open step and the query step and is never reset to False. The
        ' check before the query can therefore be reached only when the connection opened.
        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim IndiceCampo As Integer
        Dim SIDOrganizzazione As Guid
        Dim SIDFornitore As Guid
        Dim DescrizioneFornitore As String
        Dim SwDisabled As Boolean
        Dim Sql As String


        Dim PrimaCella As System.Windows.Forms.TreeNode
        Dim TrovataCella As Boolean

        ' The Tag values are copied into locals once and then written unchanged into the Tag of
        ' every node this method creates. New nodes therefore inherit the parent's connection data
        ' and organisation.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        DataConfigurazioneLanlerix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDatabase = NodoPadre.Tag.VersioneDataBase

        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        SqlConn = New SqlConnection(SU.StringaConnessione(NomeServer, NomeDatabase))
        ' An open failure is only recorded here. The Else branch at the end reports it with a
        ' message box and adds nothing to the tree.
        Try
            SqlConn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        If Errore = False Then
            ' The Finally of this Try closes the connection on every path after a successful open,
            ' including when the reader fails or node building throws.
            Try

            ' Carica Fornitori 3.5.0
            Sql = "Select SIDFornitore, DescrizioneFornitore, SwDisabled"
            Sql += " from Fornitori"
            ' The organisation Guid is embedded as text, in the 36-character hyphenated form that
            ' Guid.ToString gives. The supplier filter on the next line uses the same form.
            Sql &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' The filter on FunzioniRentador.GUID_SISTEMA means the query returns at most the rows
            ' of that one supplier id within the organisation.
            Sql &= "   and SIDFornitore = '" & FunzioniRentador.GUID_SISTEMA.ToString & "'"

            SqlCmd = New SqlCommand(Sql, SqlConn)

            ' A failing ExecuteReader sets Errore and skips the With block, so the red
            ' access-denied node further down is added instead.
            Try
                Sqlrda = SqlCmd.ExecuteReader
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try

            If Errore = False Then
                With Sqlrda
                    If .HasRows Then
                        ' Only the first row is read. If the query returned more than one row for
                        ' the pair, the others are ignored.
                        .Read()
                        ' The columns are read by position, so IndiceCampo must follow the SELECT
                        ' order: 0 is SIDFornitore, 1 is DescrizioneFornitore, 2 is SwDisabled.
                        IndiceCampo = 0
                        SIDFornitore = .GetGuid(IndiceCampo)
                        IndiceCampo += 1
                        ' GetString throws on a database NULL, so a row with no description stops
                        ' the method after the reader has opened.
                        DescrizioneFornitore = .GetString(IndiceCampo).Trim
                        IndiceCampo += 1
                        SwDisabled = .GetBoolean(IndiceCampo)
                        ' Rows can only come back with GUID_SISTEMA as their id, so every
                        ' description shown here gets the default suffix.
                        If SIDFornitore = FunzioniRentador.GUID_SISTEMA Then
                            DescrizioneFornitore &= " (" & My.Resources.Predefinito & ")"
                        End If
                        ' The suffixes stack in this order. A description "Alfa" with default text
                        ' P and disabled text D becomes "Alfa (P) (D)", with D in upper case.
                        If SwDisabled Then
                            DescrizioneFornitore &= " (" & My.Resources.Disabilitato.ToUpper & ")"
                        End If
                        ' PrimaCella starts at the first child and is later moved along with
                        ' NextNode. TrovataCella records whether any child already carries this
                        ' supplier.
                        PrimaCella = NodoPadre.FirstNode
                        TrovataCella = False
                        ' When the parent has no children, a new node can be added without
                        ' searching for an existing one.
                        If NodoPadre.FirstNode Is Nothing Then
                            Nodo = NodoPadre.Nodes.Add(DescrizioneFornitore)
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Fornitore)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDatabase
                            Nodo.Tag.ConfigurazioneLanleRix = DataConfigurazioneLanlerix
                            Nodo.Tag.VersioneDataBase = VersioneDatabase
                            Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                            Nodo.Tag.SIDFornitore = SIDFornitore
                            ' IndexOfKey returns -1 when the key is not in the image list, so a
                            ' missing icon key leaves the node without that image instead of
                            ' raising an error.
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                            ' In the STANDARD configuration, the supplier node is left with no
                            ' children. Any other configuration value adds the Grafici and
                            ' Contratti folders below.
                            If DataConfigurazioneLanlerix <> ConfigurazioneLanleRix.STANDARD Then
                                NodoGrafici = Nodo.Nodes.Add(My.Resources.Grafici)
                                NodoGrafici.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoGrafici)
                                NodoGrafici.Tag.NomeServer = NomeServer
                                NodoGrafici.Tag.NomeDataBase = NomeDatabase
                                NodoGrafici.Tag.ConfigurazioneLanleRix = DataConfigurazioneLanlerix
                                NodoGrafici.Tag.VersioneDataBase = VersioneDatabase
                                ' This reads the organisation again from the parent's Tag. It is
                                ' the same value that was copied into SIDOrganizzazione above.
                                NodoGrafici.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoGrafici.Tag.SIDFornitore = SIDFornitore
                                NodoGrafici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                ' Folder nodes use the closed-folder image normally and the
                                ' open-folder image when selected. The chart nodes use the same
                                ' image for both states.
                                NodoGrafici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                NodoBaklog = NodoGrafici.Nodes.Add(My.Resources.Backlog)
                                NodoBaklog.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoGraficoBacklog)
                                NodoBaklog.Tag.NomeServer = NomeServer
                                NodoBaklog.Tag.NomeDataBase = NomeDatabase
                                NodoBaklog.Tag.ConfigurazioneLanleRix = DataConfigurazioneLanlerix
                                NodoBaklog.Tag.VersioneDataBase = VersioneDatabase
                                NodoBaklog.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoBaklog.Tag.SIDFornitore = SIDFornitore
                                NodoBaklog.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                NodoBaklog.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                ' The SLA label joins a resource string with a fixed " (SLA)"
                                ' suffix that is not localised.
                                NodoSLA = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                                NodoSLA.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoGraficoSLA)
                                NodoSLA.Tag.NomeServer = NomeServer
                                NodoSLA.Tag.NomeDataBase = NomeDatabase
                                NodoSLA.Tag.ConfigurazioneLanleRix = DataConfigurazioneLanlerix
                                NodoSLA.Tag.VersioneDataBase = VersioneDatabase
                                NodoSLA.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoSLA.Tag.SIDFornitore = SIDFornitore
                                NodoSLA.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                NodoSLA.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                NodoValutazione = NodoGrafici.Nodes.Add(My.Resources.Valutazione)
                                NodoValutazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoGraficoValutazione)
                                NodoValutazione.Tag.NomeServer = NomeServer
                                NodoValutazione.Tag.NomeDataBase = NomeDatabase
                                NodoValutazione.Tag.ConfigurazioneLanleRix = DataConfigurazioneLanlerix
                                NodoValutazione.Tag.VersioneDataBase = VersioneDatabase
                                NodoValutazione.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoValutazione.Tag.SIDFornitore = SIDFornitore
                                NodoValutazione.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                NodoValutazione.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                ' Contratti hangs directly under the supplier node, as a sibling
                                ' of Grafici, not inside it.
                                NodoContratti = Nodo.Nodes.Add(My.Resources.Contratti)
                                NodoContratti.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoContratti)
                                NodoContratti.Tag.NomeServer = NomeServer
                                NodoContratti.Tag.NomeDataBase = NomeDatabase
                                NodoContratti.Tag.ConfigurazioneLanleRix = DataConfigurazioneLanlerix
                                NodoContratti.Tag.VersioneDataBase = VersioneDatabase
                                NodoContratti.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoContratti.Tag.SIDFornitore = SIDFornitore
                                NodoContratti.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                NodoContratti.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                ' The contracts node gets its Tag first, so it already holds the
                                ' connection data and SIDFornitore when it is passed to
                                ' CaricaContratti350PrimoValore.
                                CaricaContratti350PrimoValore(NodoContratti)
                            End If
                        Else
                            ' IndiceCampo is reused here as a plain counter. With children at
                            ' indexes 0 to 2, the loop runs three times, and PrimaCella steps
                            ' through the same three nodes by NextNode.
                            For IndiceCampo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Each child's Tag must expose an SIDFornitore that converts to
                                ' Guid. The member is read late-bound, so a child with any other
                                ' Tag throws at run time.
                                If CType(PrimaCella.Tag.SIDFornitore, Guid) = SIDFornitore Then
                                    TrovataCella = True
                                    ' The loop does not stop at a match, so every child with this
                                    ' SIDFornitore is renamed. Nodo ends up as the last one found,
                                    ' and its existing subtree is left as it is.
                                    Nodo = PrimaCella
                                    Nodo.Text = DescrizioneFornitore
                                End If
                                PrimaCella = PrimaCella.NextNode
                            Next
                            ' Only when no child matched is a new supplier node built. This branch
                            ' repeats the empty-parent branch above, so a change to either must be
                            ' made in both.
                            If TrovataCella = False Then
                                Nodo = NodoPadre.Nodes.Add(DescrizioneFornitore)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Fornitore)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDatabase
                                Nodo.Tag.ConfigurazioneLanleRix = DataConfigurazioneLanlerix
                                Nodo.Tag.VersioneDataBase = VersioneDatabase
                                Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                Nodo.Tag.SIDFornitore = SIDFornitore
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                                ' The same STANDARD check as above applies. A supplier added next
                                ' to existing children gets the chart and contract folders only in
                                ' the other configurations.
                                If DataConfigurazioneLanlerix <> ConfigurazioneLanleRix.STANDARD Then
                                    NodoGrafici = Nodo.Nodes.Add(My.Resources.Grafici)
                                    NodoGrafici.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoGrafici)
                                    NodoGrafici.Tag.NomeServer = NomeServer
                                    NodoGrafici.Tag.NomeDataBase = NomeDatabase
                                    NodoGrafici.Tag.ConfigurazioneLanleRix = DataConfigurazioneLanlerix
                                    NodoGrafici.Tag.VersioneDataBase = VersioneDatabase
                                    NodoGrafici.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoGrafici.Tag.SIDFornitore = SIDFornitore
                                    NodoGrafici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoGrafici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                    NodoBaklog = NodoGrafici.Nodes.Add(My.Resources.Backlog)
                                    NodoBaklog.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoGraficoBacklog)
                                    NodoBaklog.Tag.NomeServer = NomeServer
                                    NodoBaklog.Tag.NomeDataBase = NomeDatabase
                                    NodoBaklog.Tag.ConfigurazioneLanleRix = DataConfigurazioneLanlerix
                                    NodoBaklog.Tag.VersioneDataBase = VersioneDatabase
                                    NodoBaklog.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoBaklog.Tag.SIDFornitore = SIDFornitore
                                    NodoBaklog.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                    NodoBaklog.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                    NodoSLA = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                                    NodoSLA.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoGraficoSLA)
                                    NodoSLA.Tag.NomeServer = NomeServer
                                    NodoSLA.Tag.NomeDataBase = NomeDatabase
                                    NodoSLA.Tag.ConfigurazioneLanleRix = DataConfigurazioneLanlerix
                                    NodoSLA.Tag.VersioneDataBase = VersioneDatabase
                                    NodoSLA.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoSLA.Tag.SIDFornitore = SIDFornitore
                                    NodoSLA.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                    NodoSLA.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                    NodoValutazione = NodoGrafici.Nodes.Add(My.Resources.Valutazione)
                                    NodoValutazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoGraficoValutazione)
                                    NodoValutazione.Tag.NomeServer = NomeServer
                                    NodoValutazione.Tag.NomeDataBase = NomeDatabase
                                    NodoValutazione.Tag.ConfigurazioneLanleRix = DataConfigurazioneLanlerix
                                    NodoValutazione.Tag.VersioneDataBase = VersioneDatabase
                                    NodoValutazione.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoValutazione.Tag.SIDFornitore = SIDFornitore
                                    NodoValutazione.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                    NodoValutazione.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                    NodoContratti = Nodo.Nodes.Add(My.Resources.Contratti)
                                    NodoContratti.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoContratti)
                                    NodoContratti.Tag.NomeServer = NomeServer
                                    NodoContratti.Tag.NomeDataBase = NomeDatabase
                                    NodoContratti.Tag.ConfigurazioneLanleRix = DataConfigurazioneLanlerix
                                    NodoContratti.Tag.VersioneDataBase = VersioneDatabase
                                    NodoContratti.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoContratti.Tag.SIDFornitore = SIDFornitore
                                    NodoContratti.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoContratti.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                    ' As in the first branch, the contracts are loaded only for a
                                    ' newly created supplier node. A renamed node is not reloaded
                                    ' here.
                                    CaricaContratti350PrimoValore(NodoContratti)
                                End If
                            End If
                        End If
                    End If

                    ' The reader is closed on every successful query, whether or not a row was
                    ' found. When no row is returned, the tree is left unchanged.
                    .Close()

                End With
            Else
                ' The placeholder uses the Nessuno node type and carries no connection data in its
                ' Tag. Code that acts on the supplier id therefore finds no supplier on it.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nessuno)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
            End If

            Finally
            ' The connection is closed here after the reader has been closed on the success path,
            ' or right away when the query failed.
            SqlConn.Close()
            End Try

        Else
            ' Only a connection failure reaches this branch. The database's own error text is
            ' appended to the localised message, and no node is added.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub

#End Region 'Metodi

End Class
