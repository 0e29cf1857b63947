' Reads the organisation's default contract from the Contratti table and mirrors it as a branch
' under a tree node whose late-bound Tag supplies server, database, configuration, schema version
' and organisation. The method opens its own SqlConnection, runs one parameterised query and reads
' only the first row. If no child of the parent matches the contract GUID, it builds a fixed
' subtree: Grafici with Backlog and SLA leaves, then Coperture and Priorità folders. Those two
' folders are filled by loaders chosen from the database version. A matching existing node only
' gets its text refreshed. Connection and query failures are reported in different ways.
Imports System.Math
Imports System.Drawing.Imaging
Imports LanleRix.StoredProcedures
Imports LanleRix.CommandToString
Imports LanleRix.FunzioniBase
Imports LanleRix.ValidateControl
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRixRecorder.Comandi
Imports LanleRix.Parametri


Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Contratti "
    ''' <summary>
    ''' Adds or refreshes the organisation's default contract under NodoPadre: the row whose
    ''' SIDContratto equals FunzioniRentador.GUID_SISTEMA. NodoPadre.Tag is late-bound and must
    ''' expose NomeServer, NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase and
    ''' SIDOrganizzazione. If the connection fails, a message box is shown and no node is added.
    ''' </summary>
    Private Sub CaricaContratti250PrimoValore(ByRef NodoPadre As TreeNode)

        ' nd ends up as the contract node, or as the access-denied node. nd1 has two jobs: it is
        ' the cursor in the sibling scan and the current category folder. nd2 holds the leaves
        ' under Grafici.
        Dim nd As New TreeNode
        Dim nd1 As TreeNode
        Dim nd2 As TreeNode

        ' These values are read late-bound, so a Tag without one of these members fails at run
        ' time. They are copied into locals once and then written into every node's Tag, so each
        ' child can reach the same database by itself.
        Dim nome_server As String = NodoPadre.Tag.NomeServer
        Dim NomeDatabase As String = NodoPadre.Tag.NomeDataBase
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        Dim VersioneDB As Version = NodoPadre.Tag.VersioneDataBase

        Dim y As Integer

        Dim TrovatoContratto As Boolean

        Dim Errore As Boolean
        Dim MessaggioErrore As String

        Dim sSQL As String

        Dim GuidContratto As Guid
        Dim DescrizioneContratto As String

        ' MetodoSP is used here only to build the connection string from server and database
        ' names, with the control's connection timeout.
        Dim MetodoSP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim myReader As SqlClient.SqlDataReader

        Cn = New SqlClient.SqlConnection(MetodoSP.StringaConnessione(nome_server, NomeDatabase))

        ' Errore only records a failure of Cn.Open. That failure is shown as a message box at the
        ' end, instead of the exception leaving the method.
        Errore = False
        Try
            Cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        If Not (Errore) Then

            ' The query filters on both organisation and the fixed system contract GUID. The code
            ' reads at most the first returned row.
            sSQL = "Select SIDContratto, DescrizioneContratto"
            sSQL &= " from Contratti"
            sSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            sSQL &= "   and SIDContratto = @SIDContratto"

            Cmd = New SqlClient.SqlCommand(sSQL, Cn)
            ' Both GUIDs are sent as text from ToString, not as Guid values.
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            Cmd.Parameters.AddWithValue("@SIDContratto", FunzioniRentador.GUID_SISTEMA.ToString)

            ' CheckQuery is kept apart from Errore: a query failure produces a red placeholder
            ' node in the tree, while an open failure produces a message box. MessaggioErrore is
            ' set on this path but is not displayed.
            Dim CheckQuery As Boolean = False
            Try
                myReader = Cmd.ExecuteReader
            Catch ex As Exception
                CheckQuery = True
                MessaggioErrore = ex.Message
            End Try

            ' Any failure of ExecuteReader ends up here, not only a permissions error. The
            ' connection stays open and is closed in the Finally below.
            Try
            If CheckQuery Then

                ' The placeholder Tag is a bare TipoNodo of kind NonAutorizzato. Unlike the
                ' contract nodes, it carries no server, database or organisation values.
                nd = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                nd.ForeColor = Color.Red

                nd.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.NonAutorizzato)

                nd.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                nd.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)


            Else
                With myReader

                    ' With no matching row, the tree is left unchanged and the reader is simply
                    ' closed.
                    If .HasRows Then

                        .Read()

                        ' GetGuid(0) needs column 0 to come back as a uniqueidentifier. The
                        ' description is trimmed and gets the localized default marker in
                        ' parentheses: a stored "Base  " becomes "Base (" + Predefinito + ")".
                        GuidContratto = .GetGuid(0)
                        DescrizioneContratto = Trim(.GetString(1)) & " (" & My.Resources.Resources.Predefinito & ")"

                        ' nd1 starts at the first child so the scan in the Else branch can walk
                        ' siblings with NextNode.
                        nd1 = NodoPadre.FirstNode

                        TrovatoContratto = False

                        ' A parent with no children needs no search, so the whole contract subtree
                        ' is built at once.
                        If (NodoPadre.FirstNode Is Nothing) Then

                            ' The new contract node is appended as the parent's last child. Its
                            ' Tag carries the five inherited values plus the contract GUID. Every
                            ' node below it gets the same six values, so the handlers for any node
                            ' can open the right database for this contract.
                            nd = NodoPadre.Nodes.Add(DescrizioneContratto)
                            nd.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.Contratto)
                            nd.Tag.NomeServer = nome_server
                            nd.Tag.NomeDataBase = NomeDatabase
                            nd.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            nd.Tag.VersioneDataBase = VersioneDB
                            nd.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            nd.Tag.SIDContratto = GuidContratto

                            nd.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                            nd.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)

                            ' Folder nodes use a closed-folder image and switch to the open-folder
                            ' image when selected. Leaf chart nodes use the same image in both
                            ' states.
                            nd1 = nd.Nodes.Add(My.Resources.Resources.Grafici)
                            nd1.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.Grafici)
                            nd1.Tag.NomeServer = nome_server
                            nd1.Tag.NomeDataBase = NomeDatabase
                            nd1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            nd1.Tag.VersioneDataBase = VersioneDB
                            nd1.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            nd1.Tag.SIDContratto = GuidContratto

                            nd1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                            nd1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                            'Qui ci vada il primo figlio.

                            nd2 = nd1.Nodes.Add(My.Resources.Resources.Backlog)
                            nd2.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.Backlog)
                            nd2.Tag.NomeServer = nome_server
                            nd2.Tag.NomeDataBase = NomeDatabase
                            nd2.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            nd2.Tag.VersioneDataBase = VersioneDB
                            nd2.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            nd2.Tag.SIDContratto = GuidContratto

                            nd2.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                            nd2.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                            ' The SLA label is the localized text followed by a literal " (SLA)".
                            nd2 = nd1.Nodes.Add(My.Resources.Resources.Livello_del_servizio & " (SLA)")
                            nd2.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.SLA)
                            nd2.Tag.NomeServer = nome_server
                            nd2.Tag.NomeDataBase = NomeDatabase
                            nd2.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            nd2.Tag.VersioneDataBase = VersioneDB
                            nd2.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            nd2.Tag.SIDContratto = GuidContratto

                            nd2.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                            nd2.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                            'Qui ci vada il secondo figlio

                            nd1 = nd.Nodes.Add(My.Resources.Resources.Coperture)
                            nd1.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.CategorieCoperture)
                            nd1.Tag.NomeServer = nome_server
                            nd1.Tag.NomeDataBase = NomeDatabase
                            nd1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            nd1.Tag.VersioneDataBase = VersioneDB
                            nd1.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            nd1.Tag.SIDContratto = GuidContratto

                            nd1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                            nd1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                            '******************************************************************************
                            'Versione 3.0.0

                            If VersioneDB <= New Version(3, 0, 1) Then
                                ' The loader receives the Coperture folder as its parent. It runs
                                ' before Priorità is created, so its nodes sit under Coperture.
                                CaricaContrattiTipiCopertura250PrimoValore(nd1)
                            Else
                                CaricaContrattiTipiCopertura302PrimoValore(nd1)
                            End If

                            'Qui ci va il terzo figlio.
                            nd1 = nd.Nodes.Add(My.Resources.Resources.Priorità)
                            nd1.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.CategoriePriorita)
                            nd1.Tag.NomeServer = nome_server
                            nd1.Tag.NomeDataBase = NomeDatabase
                            nd1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            nd1.Tag.VersioneDataBase = VersioneDB
                            nd1.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            nd1.Tag.SIDContratto = GuidContratto

                            nd1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                            nd1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                            '******************************************************************************
                            'Versione 3.0.0
                            If VersioneDB <= New Version(3, 0, 1) Then
                                CaricaContrattiTipiPriorità250PrimoValore(nd1)
                            Else
                                CaricaContrattiTipiPriorità302PrimoValore(nd1)
                            End If

                        Else

                            ' The bounds are the first and last child indexes, so the loop runs
                            ' once per child. y only counts; nd1 is the node actually examined,
                            ' advanced with NextNode.
                            For y = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                ' Each child's Tag must expose SIDContratto, since it is read
                                ' late-bound. Matching compares the GUID strings.
                                If nd1.Tag.SIDContratto.ToString = GuidContratto.ToString Then
                                    ' The loop does not stop at a match. If several children
                                    ' match, nd ends as the last one, and each match gets its Text
                                    ' rewritten.
                                    TrovatoContratto = True
                                    nd = nd1
                                    ' Only the label of an existing contract node is refreshed.
                                    ' Its Grafici, Coperture and Priorità children are not rebuilt
                                    ' or reloaded.
                                    nd.Text = DescrizioneContratto
                                End If

                                nd1 = nd1.NextNode

                            Next

                            ' Without a match, the same subtree as in the empty-parent case is
                            ' appended after the existing children. Any change to the layout must
                            ' be made in both branches.
                            If Not TrovatoContratto Then

                                nd = NodoPadre.Nodes.Add(DescrizioneContratto)
                                nd.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.Contratto)
                                nd.Tag.NomeServer = nome_server
                                nd.Tag.NomeDataBase = NomeDatabase
                                nd.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                nd.Tag.VersioneDataBase = VersioneDB
                                nd.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                nd.Tag.SIDContratto = GuidContratto

                                nd.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                                nd.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)

                                ' Grafici is the first child, holding the Backlog and SLA chart
                                ' leaves below.
                                nd1 = nd.Nodes.Add(My.Resources.Resources.Grafici)
                                nd1.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.Grafici)
                                nd1.Tag.NomeServer = nome_server
                                nd1.Tag.NomeDataBase = NomeDatabase
                                nd1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                nd1.Tag.VersioneDataBase = VersioneDB
                                nd1.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                nd1.Tag.SIDContratto = GuidContratto

                                nd1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                nd1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                'Qui ci vada il primo figlio.

                                nd2 = nd1.Nodes.Add(My.Resources.Resources.Backlog)
                                nd2.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.Backlog)
                                nd2.Tag.NomeServer = nome_server
                                nd2.Tag.NomeDataBase = NomeDatabase
                                nd2.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                nd2.Tag.VersioneDataBase = VersioneDB
                                nd2.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                nd2.Tag.SIDContratto = GuidContratto

                                nd2.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                nd2.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                                nd2 = nd1.Nodes.Add(My.Resources.Resources.Livello_del_servizio & " (SLA)")
                                nd2.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.SLA)
                                nd2.Tag.NomeServer = nome_server
                                nd2.Tag.NomeDataBase = NomeDatabase
                                nd2.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                nd2.Tag.VersioneDataBase = VersioneDB
                                nd2.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                nd2.Tag.SIDContratto = GuidContratto

                                nd2.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                nd2.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                                'Qui ci vada il secondo figlio

                                nd1 = nd.Nodes.Add(My.Resources.Resources.Coperture)
                                nd1.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.CategorieCoperture)
                                nd1.Tag.NomeServer = nome_server
                                nd1.Tag.NomeDataBase = NomeDatabase
                                nd1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                nd1.Tag.VersioneDataBase = VersioneDB
                                nd1.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                nd1.Tag.SIDContratto = GuidContratto

                                nd1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                nd1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                '******************************************************************************
                                'Versione 3.0.0
                                If VersioneDB <= New Version(3, 0, 1) Then
                                    CaricaContrattiTipiCopertura250PrimoValore(nd1)
                                Else
                                    CaricaContrattiTipiCopertura302PrimoValore(nd1)
                                End If

                                'Qui ci va il terzo figlio.
                                nd1 = nd.Nodes.Add(My.Resources.Resources.Priorità)
                                nd1.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.CategoriePriorita)
                                nd1.Tag.NomeServer = nome_server
                                nd1.Tag.NomeDataBase = NomeDatabase
                                nd1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                nd1.Tag.VersioneDataBase = VersioneDB
                                nd1.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                nd1.Tag.SIDContratto = GuidContratto

                                nd1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                nd1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                '******************************************************************************
                                'Versione 3.0.0
                                If VersioneDB <= New Version(3, 0, 1) Then
                                    CaricaContrattiTipiPriorità250PrimoValore(nd1)
                                Else
                                    CaricaContrattiTipiPriorità302PrimoValore(nd1)
                                End If

                            End If

                        End If

                    End If

                    ' The reader is closed before the connection so that Cn.Close in the Finally runs
                    ' on a connection with no open reader.
                    .Close()

                End With

            End If

            Finally
                ' The Finally runs on both the placeholder path and the normal path, and also if
                ' building the subtree or a loader throws. This means the connection opened above
                ' is always closed once the query has been attempted.
                If myReader IsNot Nothing Then myReader.Close()
                Cn.Close()
            End Try

        Else

            ' The localized prefix and the exception text from Cn.Open form the body, and
            ' Attenzione is the caption. On this path the tree is not modified and no node is
            ' added.
            MsgBox(My.Resources.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)

        End If

        ' NodoPadre is passed ByRef but is never reassigned. Callers see only the changes made to
        ' its Nodes collection.
        Return


    End Sub

#End Region

End Class
