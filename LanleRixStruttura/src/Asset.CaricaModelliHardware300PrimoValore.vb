' Fills one level of a tree of hardware models. It takes connection settings and three identifiers
' from a parent node's Tag, runs a parameterized query against ModelliHardware, and uses only the
' first row it returns. It looks for a direct child of the parent with that model identifier. If
' one exists, its caption and icon are updated; if not, a new model node is appended. Each new
' model node gets three folder children in a fixed order, except when the type identifier is
' GUID_SISTEMA, and a matched node's folders are later picked back up by position. A failed query
' adds a red error node, while a failed connection shows a message box and leaves the tree
' untouched.
Imports LanleRix.Forms.Controlli.Collections
Imports System.Data
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports System.Data.SqlDbType
Imports LanleRix.ModuliComuni.Enumerazioni
Imports LanleRix.ModuliComuni.FunzioniRentador
Imports LanleRix.Registry


Partial Public Class Asset
Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Loads only the first model, by description order, for the type and manufacturer stored in
    ''' the parent's Tag. It then refreshes the matching child node or adds a new one. The parent's
    ''' Tag is read late-bound and must expose NomeServer, NomeDataBase, ConfigurazioneLanleRix,
    ''' VersioneDataBase, the three SID keys and TipoIcona.
    ''' </summary>
    Private Sub CaricaModelliHardware300PrimoValore(ByRef NodoPadre As TreeNode)
        ' Procedura di caricamento della lista Modelli decisi nei nodi Tipologie
        ' della struttura fisica
        Dim NuovoNodo1, NuovoNodo2, NuovoNodo3, Nodo4 As New TreeNode
        ' Connection settings are read once from the parent so they can be handed on unchanged to
        ' every node created below it.
        Dim NomeServer, NomeDatabase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim Indice As Integer
        Dim NodoAppoggio As TreeNode
        Dim Disponibile As Boolean

        Dim MessaggiErrore As String = ""
        Dim Errore As Boolean = False
        Dim Sql As String
        Dim SqlConnessione As SqlConnection
        Dim SqlCommand As SqlCommand
        Dim SqlDataReader As SqlDataReader
        Dim ErroreGenerico As Boolean = False


        ' These hold the first row's values; both strings start empty, so nothing leftover can
        ' reach a caption when the query returns no rows.
        Dim SIDModelloHardware As Guid
        Dim DescrizioneModello As String = ""
        Dim PartNumberModello As String = ""
        Dim DescrizioneModelloAppoggio As String = ""

        ' Tag is read late-bound, so a Tag object lacking any of these members fails at run time
        ' with a missing-member error, not at compile time.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase


        ' The timeout value goes into the SP helper, whose StringaConnessione result for this
        ' server and database becomes the connection string.
        Dim ClsSP As New SP(ConnectionTimeOut_internal)
        ' Creo la connessione
        SqlConnessione = New SqlConnection(ClsSP.StringaConnessione(NomeServer, NomeDatabase))

        ' Apro la connessione.
        Try
            ' An open failure is recorded in Errore and MessaggiErrore instead of being thrown, so
            ' the final Else branch can report it to the user.
            SqlConnessione.Open()
        Catch ex As Exception
            Errore = True
            MessaggiErrore = ex.Message
        End Try

        If Not Errore Then
            ' This Try/Finally makes sure the reader and connection are closed even if building
            ' the tree raises an exception partway through.
            Try
            ' Inizializzo il reader per l'interrogazione della tabella
            Sql = "Select SIDModelloHardware, DescrizioneModello, PartNumber"
            Sql = Sql & " from ModelliHardware"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql & "   and SIDTipoHardware = @SIDTipoHardware"
            Sql = Sql & "   and SIDProduttoreHardware = @SIDProduttoreHardware"
            Sql = Sql & " order by DescrizioneModello"

            SqlCommand = New SqlClient.SqlCommand(Sql, SqlConnessione)
            ' The identifiers are passed as strings through AddWithValue, so the parameters are
            ' typed from the String values, not as Guid.
            SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            SqlCommand.Parameters.AddWithValue("@SIDTipoHardware", NodoPadre.Tag.SIDTipoHardware.ToString)
            SqlCommand.Parameters.AddWithValue("@SIDProduttoreHardware", NodoPadre.Tag.SIDProduttoreHardware.ToString)

            Try
                ' A query failure is recorded in ErroreGenerico and handled by the error-node
                ' branch below, not by the message box used for connection failures.
                SqlDataReader = SqlCommand.ExecuteReader
            Catch ex As Exception
                ErroreGenerico = True
                MessaggiErrore = ex.Message
            End Try

            If Not ErroreGenerico Then
                With SqlDataReader
                    ' When no rows come back, the tree is left as it is and only the reader is
                    ' closed.
                    If .HasRows Then
                        ' Comincio a leggere i dati
                        .Read()
                        ' Columns are read by position, in the order of the select list:
                        ' identifier, description, part number. GetString does not accept DBNull,
                        ' so description and part number must be non-null in the first row.
                        SIDModelloHardware = .GetGuid(0)
                        DescrizioneModello = Trim(.GetString(1))
                        PartNumberModello = Trim(.GetString(2))
                        ' The model whose identifier equals GUID_SISTEMA is labeled with the
                        ' localized resource text, not its stored description.
                        If SIDModelloHardware = FunzioniRentador.GUID_SISTEMA Then
                            DescrizioneModello = My.Resources.Modello_non_definito
                        End If
                        ' ricerco i nodi sotto al contenitore Tipologie
                        NodoAppoggio = NodoPadre.FirstNode
                        Disponibile = False
                        ' With no children yet, no search is needed and the model node is created
                        ' directly.
                        If NodoPadre.FirstNode Is Nothing Then
                            ' The caption adds the part number in parentheses only when it is not
                            ' blank after trimming. For example, description "Server A" with part
                            ' number "P-1" gives "Server A (P-1)", while a part number of only
                            ' spaces gives just "Server A".
                            If Trim(PartNumberModello) <> "" Then
                                DescrizioneModelloAppoggio = DescrizioneModello & " (" & PartNumberModello & ")"
                            Else
                                DescrizioneModelloAppoggio = DescrizioneModello
                            End If
                            NuovoNodo1 = NodoPadre.Nodes.Add(DescrizioneModelloAppoggio)
                            ' The new Tag gets the parent's settings and identifiers plus the
                            ' model identifier, so code handling this node can read its Tag the
                            ' same way this method reads the parent's.
                            NuovoNodo1.Tag = New TipoNodo(TipoNodoAlberoStruttura.attModello300)
                            NuovoNodo1.Tag.NomeServer = NomeServer
                            NuovoNodo1.Tag.NomeDataBase = NomeDatabase
                            NuovoNodo1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NuovoNodo1.Tag.VersioneDataBase = VersioneDataBase
                            NuovoNodo1.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NuovoNodo1.Tag.SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
                            NuovoNodo1.Tag.SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
                            NuovoNodo1.Tag.SIDModelloHardware = SIDModelloHardware
                            NuovoNodo1.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
                            ' Model nodes show the same image index as their parent, taken from
                            ' TipoIcona.
                            NuovoNodo1.ImageIndex = NodoPadre.Tag.TipoIcona
                            NuovoNodo1.SelectedImageIndex = NodoPadre.Tag.TipoIcona

                            ' SIDTipoHardware must convert to Guid here. For the GUID_SISTEMA type
                            ' the model node gets no folder children.
                            If CType(NodoPadre.Tag.SIDTipoHardware, Guid) <> FunzioniRentador.GUID_SISTEMA Then
                                ' These folders are added in a fixed order: Documenti, then
                                ' Accessori, then Accessorio di. The update path further down
                                ' finds them again by index 0, 1 and 2, so changing this order
                                ' breaks that lookup.
                                NuovoNodo3 = NuovoNodo1.Nodes.Add(My.Resources.Documenti)
                                NuovoNodo3.Tag = New TipoNodo(TipoNodoAlberoStruttura.attDocumentiModello300)
                                NuovoNodo3.Tag.NomeServer = NomeServer
                                NuovoNodo3.Tag.NomeDataBase = NomeDatabase
                                NuovoNodo3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NuovoNodo3.Tag.VersioneDataBase = VersioneDataBase
                                NuovoNodo3.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NuovoNodo3.Tag.SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
                                NuovoNodo3.Tag.SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
                                NuovoNodo3.Tag.SIDModelloHardware = SIDModelloHardware
                                NuovoNodo3.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
                                ' Folder nodes show a closed folder when unselected and an open
                                ' folder when selected. IndexOfKey returns -1 if the key is absent
                                ' from the image list.
                                NuovoNodo3.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                NuovoNodo3.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                Nodo4 = NuovoNodo1.Nodes.Add(My.Resources.Accessori)
                                Nodo4.Tag = New TipoNodo(TipoNodoAlberoStruttura.attAccessoriModello300)
                                Nodo4.Tag.NomeServer = NomeServer
                                Nodo4.Tag.NomeDataBase = NomeDatabase
                                Nodo4.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo4.Tag.VersioneDataBase = VersioneDataBase
                                Nodo4.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo4.Tag.SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
                                Nodo4.Tag.SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
                                Nodo4.Tag.SIDModelloHardware = SIDModelloHardware
                                Nodo4.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
                                Nodo4.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                Nodo4.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                NuovoNodo2 = NuovoNodo1.Nodes.Add(My.Resources.Accessorio_di)
                                NuovoNodo2.Tag = New TipoNodo(TipoNodoAlberoStruttura.attAccessorioDiModello300)
                                NuovoNodo2.Tag.NomeServer = NomeServer
                                NuovoNodo2.Tag.NomeDataBase = NomeDatabase
                                NuovoNodo2.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NuovoNodo2.Tag.VersioneDataBase = VersioneDataBase
                                NuovoNodo2.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NuovoNodo2.Tag.SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
                                NuovoNodo2.Tag.SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
                                NuovoNodo2.Tag.SIDModelloHardware = SIDModelloHardware
                                NuovoNodo2.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
                                NuovoNodo2.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                NuovoNodo2.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                            End If

                        Else
                            ' The loop runs once per direct child, because the index span from
                            ' first to last child equals the child count minus one. Indice only
                            ' counts passes, and NodoAppoggio is the node actually examined; it
                            ' keeps going to the last child even after a match.
                            For Indice = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Identifiers are compared as strings, so every child's Tag must
                                ' expose SIDModelloHardware.
                                If NodoAppoggio.Tag.SIDModelloHardware.ToString = SIDModelloHardware.ToString Then
                                    ' Il nodo esiste già
                                    Disponibile = True
                                    NuovoNodo1 = NodoAppoggio
                                    If Trim(PartNumberModello) <> "" Then
                                        DescrizioneModelloAppoggio = DescrizioneModello & " (" & PartNumberModello & ")"
                                    Else
                                        DescrizioneModelloAppoggio = DescrizioneModello
                                    End If
                                    ' The caption is rebuilt from the row just read, so changes to
                                    ' the description or part number show up on an existing node.
                                    NuovoNodo1.Text = DescrizioneModelloAppoggio
                                    NuovoNodo1.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
                                    NuovoNodo1.ImageIndex = NodoPadre.Tag.TipoIcona
                                    NuovoNodo1.SelectedImageIndex = NodoPadre.Tag.TipoIcona
                                    If CType(NodoPadre.Tag.SIDTipoHardware, Guid) <> FunzioniRentador.GUID_SISTEMA Then
                                        ' This assumes a matched node still has at least three
                                        ' children in creation order. With fewer, the index access
                                        ' throws.
                                        NuovoNodo3 = NuovoNodo1.Nodes(0)
                                        Nodo4 = NuovoNodo1.Nodes(1)
                                        NuovoNodo2 = NuovoNodo1.Nodes(2)
                                    End If
                                End If
                                NodoAppoggio = NodoAppoggio.NextNode
                            Next

                            ' When no child matched, the model is appended after the existing
                            ' children and built the same way as in the empty-parent case.
                            If Not Disponibile Then
                                If Trim(PartNumberModello) <> "" Then
                                    DescrizioneModelloAppoggio = DescrizioneModello & " (" & PartNumberModello & ")"
                                Else
                                    DescrizioneModelloAppoggio = DescrizioneModello
                                End If

                                ' This duplicates the construction used when the parent had no
                                ' children; any change to node setup has to be made in both
                                ' places.
                                NuovoNodo1 = NodoPadre.Nodes.Add(DescrizioneModelloAppoggio)
                                NuovoNodo1.Tag = New TipoNodo(TipoNodoAlberoStruttura.attModello300)
                                NuovoNodo1.Tag.NomeServer = NomeServer
                                NuovoNodo1.Tag.NomeDataBase = NomeDatabase
                                NuovoNodo1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NuovoNodo1.Tag.VersioneDataBase = VersioneDataBase
                                NuovoNodo1.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NuovoNodo1.Tag.SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
                                NuovoNodo1.Tag.SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
                                NuovoNodo1.Tag.SIDModelloHardware = SIDModelloHardware
                                NuovoNodo1.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
                                NuovoNodo1.ImageIndex = NodoPadre.Tag.TipoIcona
                                NuovoNodo1.SelectedImageIndex = NodoPadre.Tag.TipoIcona

                                ' The same GUID_SISTEMA rule applies here: folders are added only
                                ' for other hardware types, in the order the update path relies
                                ' on.
                                If CType(NodoPadre.Tag.SIDTipoHardware, Guid) <> FunzioniRentador.GUID_SISTEMA Then
                                    NuovoNodo3 = NuovoNodo1.Nodes.Add(My.Resources.Documenti)
                                    NuovoNodo3.Tag = New TipoNodo(TipoNodoAlberoStruttura.attDocumentiModello300)
                                    NuovoNodo3.Tag.NomeServer = NomeServer
                                    NuovoNodo3.Tag.NomeDataBase = NomeDatabase
                                    NuovoNodo3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NuovoNodo3.Tag.VersioneDataBase = VersioneDataBase
                                    NuovoNodo3.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NuovoNodo3.Tag.SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
                                    NuovoNodo3.Tag.SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
                                    NuovoNodo3.Tag.SIDModelloHardware = SIDModelloHardware
                                    NuovoNodo3.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
                                    NuovoNodo3.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                    NuovoNodo3.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                    Nodo4 = NuovoNodo1.Nodes.Add(My.Resources.Accessori)
                                    Nodo4.Tag = New TipoNodo(TipoNodoAlberoStruttura.attAccessoriModello300)
                                    Nodo4.Tag.NomeServer = NomeServer
                                    Nodo4.Tag.NomeDataBase = NomeDatabase
                                    Nodo4.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo4.Tag.VersioneDataBase = VersioneDataBase
                                    Nodo4.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    Nodo4.Tag.SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
                                    Nodo4.Tag.SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
                                    Nodo4.Tag.SIDModelloHardware = SIDModelloHardware
                                    Nodo4.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
                                    Nodo4.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                    Nodo4.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                    NuovoNodo2 = NuovoNodo1.Nodes.Add(My.Resources.Accessorio_di)
                                    NuovoNodo2.Tag = New TipoNodo(TipoNodoAlberoStruttura.attAccessorioDiModello300)
                                    NuovoNodo2.Tag.NomeServer = NomeServer
                                    NuovoNodo2.Tag.NomeDataBase = NomeDatabase
                                    NuovoNodo2.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NuovoNodo2.Tag.VersioneDataBase = VersioneDataBase
                                    NuovoNodo2.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NuovoNodo2.Tag.SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
                                    NuovoNodo2.Tag.SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
                                    NuovoNodo2.Tag.SIDModelloHardware = SIDModelloHardware
                                    NuovoNodo2.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
                                    NuovoNodo2.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                    NuovoNodo2.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)
                                End If
                            End If
                        End If
                    End If

                    ' The reader is closed here once the rows are used. The Finally block below
                    ' also guards it on paths that skip this line.
                    .Close()
                End With
            Else
                ' After a query failure, a red Errore-type node is added with the parent's icon.
                ' Its Tag gets no connection settings or identifiers.
                NuovoNodo1 = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NuovoNodo1.ForeColor = System.Drawing.Color.Red
                NuovoNodo1.Tag = New TipoNodo(TipoNodoAlberoStruttura.Errore)
                NuovoNodo1.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
                NuovoNodo1.ImageIndex = NodoPadre.Tag.TipoIcona
                NuovoNodo1.SelectedImageIndex = NodoPadre.Tag.TipoIcona
            End If

            Finally
                ' The reader is closed only if ExecuteReader assigned it; the connection is closed
                ' on every path that got past a successful open.
                If SqlDataReader IsNot Nothing Then SqlDataReader.Close()
                SqlConnessione.Close()
            End Try
        Else
            ' Connection failures are reported in a modal box that joins the localized prefix with
            ' the exception message. The method then leaves without touching the tree.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggiErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            Exit Sub
        End If

    End Sub

End Class
