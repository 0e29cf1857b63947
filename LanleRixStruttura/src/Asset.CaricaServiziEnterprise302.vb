' Fills a tree node that stands for a group of services with one child per enterprise service read
' from the SEGruppiDiServiziServiziEnterprise table, filtered by the organization and group GUIDs
' held in the parent's Tag. The single method opens its own SQL connection and, when a progress
' bar exists, runs a count query to size it. It then reads the services ordered by description and
' either creates a new service node or renames an existing one with the same GUID. Each new
' service node gets Documenti and Gruppi di oggetti folders, plus Ruoli tecnici when the database
' version is at least 3.5.0, and each folder is passed to its own PrimoValore loader. Server,
' database, configuration, version and GUIDs are copied from the parent Tag into every service and
' folder Tag it creates, while cursor, tree batching, reader, connection and progress bar are
' restored in a Finally block.
Imports LanleRix.Forms.clsElementiComboBox

Imports LanleRix.Struttura.clsAttributi
Imports LanleRix.Struttura.Albero
Imports LanleRix.Struttura.Albero.clsAlberoStruttura
Imports LanleRix.Struttura.Asset.Nodo
Imports LanleRix.Struttura.BarraStatoStruttura
Imports LanleRix.Struttura.BarraStatoStruttura.clsBarraStatoStruttura
Imports LanleRix.Struttura.BarreDegliStrumenti
Imports LanleRix.Struttura.Configurazione
Imports LanleRix.Struttura.StrutturaComune
Imports LanleRix.Struttura.StrutturaComune.IPAggiungiElemento
Imports LanleRix.Struttura.StrutturaComune.IPAggiungiElementoTraSpersi

Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.EncryptDecrypt
Imports LanleRix.StoredProcedures.ModuliComune
Imports LanleRix.StoredProcedures.ModuliComune.BugReportModuliComune.clsBugReport
Imports LanleRix.StoredProcedures.ModuliComune.ConnectionTimeOut_Modulo

Imports LanleRix.Struttura.Configurazione.clsConfigurazione
Imports LanleRix.StoredProcedures.TipoTestoDimensionamentoTastiera
Imports LanleRix.StoredProcedures.TipoGenerazioneIDStruttura
Imports LanleRix.StoredProcedures.clsDocumentiPuntamento

Imports LanleRix.StoredProcedures.Configurazioni
Imports LanleRix.Registry.clsRegistry
Imports LanleRix.StoredProcedures.EsportazioneAccount
Imports LanleRix.StoredProcedures.TaskProcess.clsGestioneTaskAutomatici
Imports LanleRix.IconeHardware.ClassificazioneIconeHardware
Imports LanleRix.Forms.Tastiera.KeyboardManagement
Imports LanleRix.Forms.Tastiera
Imports LanleRix.StoredProcedures.StoreProceduresRemote
Imports System.Threading.Thread
Imports LanleRix.ImageControls.clsPictureBox
Imports LanleRix.Forms.Documentale
Imports LanleRix.ModuliComuni
Imports LanleRix.DBM.TastiDatabase

Partial Public Class Asset
    Inherits UserControl

    ''' <summary>
    ''' NodoPadre must carry a Tag exposing NomeServer, NomeDataBase, ConfigurazioneLanleRix,
    ''' VersioneDataBase, SIDOrganizzazione and SIDGruppoDiServizi, all read late-bound. The method
    ''' can run again on a node that already has children: it then reconciles rather than rebuilds,
    ''' so existing service nodes keep their subtrees. Nodes whose GUID is no longer returned by the
    ''' query are not removed here.
    ''' </summary>
    Private Sub CaricaServiziEnterprise302(ByRef NodoPadre As TreeNode)
        ' Each variable gets its own New TreeNode from the As New list, but every one is later
        ' replaced by the node returned from Nodes.Add, so those initial instances never reach the
        ' tree.
        Dim _
            NodoFiglioServizioEnterprise,
            NodoFiglioServizioEnterprise_Documenti,
            NodoFiglioServizioEnterprise_GruppiDiOggetti,
            NodoFiglioServizioEnterprise_RuoliTecnici _
                As New TreeNode
        ' The parent is flagged as opened before any query runs, so the flag stays True even when
        ' the connection or a query fails and only an error node is shown.
        NodoPadre.Tag.NodoAperto = True
        Dim _
            NomeServer,
            NomeDatabase _
                As String
        Dim _
            ConfigurazioneLanleRix _
                As ConfigurazioneLanleRix
        Dim _
            VersioneDataBase _
                As Version
        Dim _
            SIDOrganizzazione,
            SIDGruppoDiServizi,
            SIDServizioEnterprise _
                As Guid
        ' Both counters are reused: first as index bounds in the cleanup loop over existing
        ' children, then ConteggioNodi becomes the progress counter and ConteggioNodiFigli the
        ' index of the reconcile loop.
        Dim _
            ConteggioNodi,
            ConteggioNodiFigli _
                As Long
        ' Set per row when an existing child already holds the row's GUID; while it stays False a
        ' new service node is appended.
        Dim _
            FlagTestataInserita _
                As Boolean
        Dim _
            NodoServizioEnterprise _
                As TreeNode
        Dim _
            ConnessioneDati As SqlClient.SqlConnection
        Dim _
            ComandoSql _
                As SqlClient.SqlCommand
        ' Starts as Nothing so the Finally block can tell whether any reader was ever opened
        ' before closing it.
        Dim _
            RSTemporaneo _
                As SqlClient.SqlDataReader = Nothing
        ' Single error flag shared by the connection open and both queries; once True, every later
        ' step is skipped and only the error node or message box remains.
        Dim _
            ErroreSegnalato _
                As Boolean
        Dim _
            Messaggio _
                As String
        Dim _
            SQLString _
                As String
        Dim _
            NomeServizioEnterprise _
                As String
        ' True only when a progress bar is present; it gates every access to
        ' ProgressBarCaricamentoDati_internal so the method also works without one.
        Dim _
            FlagCaricaAvanzamentoLavori _
                As Boolean
        Dim _
            Valore _
                As Long
        Dim _
            Ogg_StoreProcedure _
                As LanleRix.StoredProcedures.SP
        ' Paired with Albero.EndUpdate and MostraCursoreDefault in the Finally block, so the tree
        ' repaints once at the end and the cursor returns to normal even after an exception.
        RaiseEvent MostraCursoreClessidra()
        Albero.BeginUpdate()
        ' These context values are copied unchanged into every service and folder Tag created
        ' below, so child loaders can open their own connections from the node alone.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
        ' Built with the control's configured connection timeout; its StringaConnessione result is
        ' the only thing used from it here.
        Ogg_StoreProcedure =
            New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        ' Removes error placeholders left by an earlier failed load so a retry does not pile up
        ' several red nodes; real service nodes are kept for reconciliation.
        If NodoPadre.FirstNode IsNot Nothing Then
            NodoServizioEnterprise = NodoPadre.FirstNode
            ' The last index is taken once, before any removal; the walk then follows NextNode
            ' links rather than indexes, so shrinking the collection does not skip or repeat
            ' nodes.
            ConteggioNodiFigli = NodoPadre.LastNode.Index
            For ConteggioNodi = NodoPadre.FirstNode.Index To _
                ConteggioNodiFigli
                ' The current node is saved and the cursor is advanced before Remove is called,
                ' because a detached node no longer has a usable NextNode. On the last index the
                ' cursor is not advanced, which avoids stepping onto Nothing.
                NodoFiglioServizioEnterprise = NodoServizioEnterprise
                If Not ConteggioNodi = ConteggioNodiFigli Then _
                    NodoServizioEnterprise = NodoServizioEnterprise.NextNode
                ' Only nodes tagged ErroreCaricamentoDatabase are removed, matching the red nodes
                ' this method adds on query failure.
                If NodoFiglioServizioEnterprise.Tag.
                    TipoNodo = _
                    TipoNodoAlberoStruttura.ErroreCaricamentoDatabase Then NodoFiglioServizioEnterprise.Remove()
            Next
        End If
        ' The connection object is created outside the Try, so the Finally block can always call
        ' Close on it; only Open is guarded.
        ConnessioneDati = New SqlClient.SqlConnection(
            Ogg_StoreProcedure.
            StringaConnessione(NomeServer, NomeDatabase))
        Try
        ' The inner Try catches only the Open failure and records its message, which is shown
        ' later in the MsgBox branch instead of being rethrown.
        Try
            ConnessioneDati.Open()
        Catch ex As Exception
            ErroreSegnalato = True
            Messaggio = ex.Message
        End Try
        If Not ErroreSegnalato Then
            ' Without a progress bar the count query is skipped entirely, saving one round trip to
            ' the server.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                FlagCaricaAvanzamentoLavori = True
                ProgressBarCaricamentoDati_internal.Visible = True
                ' Counts the same rows that the main query will read, using the same WHERE clause,
                ' so the bar's Maximum matches the number of loop iterations.
                SQLString = "Select count(*) as NumeroRecord"
                SQLString += " from SEGruppiDiServiziServiziEnterprise"
                SQLString +=
                    " where SIDOrganizzazione = @SIDOrganizzazione"
                SQLString +=
                    "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
                ComandoSql = New SqlClient.SqlCommand(SQLString,
                                                      ConnessioneDati)
                ' The GUIDs are sent as their string form; SQL Server converts the nvarchar
                ' parameter when comparing it with the column.
                ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione",
                    NodoPadre.Tag.SIDOrganizzazione.ToString())
                ComandoSql.Parameters.AddWithValue("@SIDGruppoDiServizi",
                    NodoPadre.Tag.SIDGruppoDiServizi.ToString())
                Try
                    ' A failure here, for example a missing permission on the table, marks the
                    ' error and leads to the ACCESSO_NEGATO node below.
                    RSTemporaneo = ComandoSql.ExecuteReader
                Catch ex As Exception
                    ErroreSegnalato = True
                    Messaggio = ex.Message
                End Try
                If Not ErroreSegnalato Then
                    With RSTemporaneo
                        ' count(*) always returns one row of type int, so GetInt32 on the first
                        ' column fits; the HasRows test only guards an unexpected empty result.
                        If .HasRows Then
                            .Read()
                            Valore = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum =
                                CInt(Valore)
                        Else
                            ' A zero Maximum means the clamp in the main loop never lets Value
                            ' move, so the bar stays empty.
                            ProgressBarCaricamentoDati_internal.Maximum =
                                0
                        End If
                        ' The count reader must be closed before the next ExecuteReader on the
                        ' same connection, since a SqlConnection allows only one open reader at a
                        ' time unless multiple active result sets are enabled.
                        .Close()
                    End With
                Else
                    ' The failure is shown as a red child with the forbidden-service icon and the
                    ' ErroreCaricamentoDatabase type, which is exactly what the cleanup loop
                    ' removes on the next call.
                    NodoFiglioServizioEnterprise = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    With NodoFiglioServizioEnterprise
                        .ForeColor = Color.Red
                        .Tag =
                            New TipoNodo(TipoNodoAlberoStruttura.
                                ErroreCaricamentoDatabase)
                        .ImageIndex =
                            Icone_internal.ImageListDinamica.Images.IndexOfKey(
                                Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)
                        .SelectedImageIndex =
                            Icone_internal.ImageListDinamica.Images.IndexOfKey(
                                Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)
                    End With
                End If
            Else
                ' With no bar to size there is no count query, so the error flag stays as the
                ' successful connection left it.
                FlagCaricaAvanzamentoLavori = False
                ErroreSegnalato = False
            End If
            ' Reached after a successful connection, and skipped when the count query failed so
            ' the service list is not attempted twice.
            If Not ErroreSegnalato Then
                If FlagCaricaAvanzamentoLavori Then
                    ' Progress starts at zero and advances by one per row read.
                    ConteggioNodi = 0
                    ProgressBarCaricamentoDati_internal.Value =
                        CInt(ConteggioNodi)
                End If
                ' Ordered by description, so on a first load the children appear alphabetically;
                ' services added on later calls are appended at the end instead.
                SQLString = "Select SIDServizioEnterprise, DescrizioneServizioEnterprise"
                SQLString += " from SEGruppiDiServiziServiziEnterprise"
                SQLString +=
                    " where SIDOrganizzazione = @SIDOrganizzazione"
                SQLString +=
                    "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
                SQLString += " order by DescrizioneServizioEnterprise"
                ComandoSql = New SqlClient.SqlCommand(SQLString,
                                                      ConnessioneDati)
                ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione",
                    NodoPadre.Tag.SIDOrganizzazione.ToString())
                ComandoSql.Parameters.AddWithValue("@SIDGruppoDiServizi",
                    NodoPadre.Tag.SIDGruppoDiServizi.ToString())
                Try
                    RSTemporaneo = ComandoSql.ExecuteReader
                Catch ex As Exception
                    ErroreSegnalato = True
                    Messaggio = ex.Message
                End Try
                If Not ErroreSegnalato Then
                    With RSTemporaneo
                        If .HasRows Then
                            ' Each row is one enterprise service, either matched to an existing
                            ' child by GUID or created as a new child with its three folders.
                            Do While .Read
                                If FlagCaricaAvanzamentoLavori Then
                                    ConteggioNodi = ConteggioNodi + CLng(1)
                                    ' The clamp protects against rows added between the count and
                                    ' this query: with Maximum 5, the sixth row gives
                                    ' ConteggioNodi 6 and Value stays at 5, instead of the
                                    ' ProgressBar throwing for a value above Maximum.
                                    If _
                                        ConteggioNodi <=
                                        ProgressBarCaricamentoDati_internal.
                                            Maximum Then _
                                        ProgressBarCaricamentoDati_internal.Value =
                                            CInt(ConteggioNodi)
                                End If
                                ' Column 0 is the service GUID used for matching and column 1 the
                                ' display text; Trim removes padding from fixed-width
                                ' descriptions.
                                SIDServizioEnterprise = .GetGuid(0)
                                NomeServizioEnterprise = Trim(.GetString(1))
                                ' Resets the reconcile cursor to the first child for every row,
                                ' because the scan below walks the whole sibling list each time.
                                NodoServizioEnterprise = _
                                    NodoPadre.FirstNode
                                FlagTestataInserita = False
                                ' Empty parent, as on a first expansion: no existing children need
                                ' matching, so the node is created directly. The build steps here
                                ' are repeated in the not-found branch below.
                                If NodoPadre.FirstNode Is Nothing Then
                                    'Documenti - Inizio
                                    NodoFiglioServizioEnterprise =
                                        NodoPadre.Nodes.Add(
                                            NomeServizioEnterprise)
                                    ' The ServizioEnterprise Tag carries the full context plus the
                                    ' service's own GUID; the folders below copy their GUIDs from
                                    ' this Tag, so it must be filled before they are created.
                                    NodoFiglioServizioEnterprise.Tag =
                                        New TipoNodo(TipoNodoAlberoStruttura.
                                            ServizioEnterprise)
                                    With NodoFiglioServizioEnterprise.Tag
                                        .NomeServer = NomeServer
                                        .NomeDataBase = NomeDatabase
                                        .ConfigurazioneLanleRix =
                                            ConfigurazioneLanleRix
                                        .VersioneDataBase = VersioneDataBase
                                        .SIDOrganizzazione =
                                            NodoPadre.Tag.SIDOrganizzazione
                                        .SIDGruppoDiServizi =
                                            NodoPadre.Tag.SIDGruppoDiServizi
                                        .SIDServizioEnterprise =
                                            SIDServizioEnterprise
                                    End With
                                    ' Both normal and selected images use the same service icon;
                                    ' IndexOfKey gives -1 if the key is not in the image list.
                                    NodoFiglioServizioEnterprise.ImageIndex =
                                        Icone_internal.ImageListDinamica.
                                            Images.IndexOfKey(
                                            Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE)
                                    NodoFiglioServizioEnterprise.SelectedImageIndex =
                                        Icone_internal.ImageListDinamica.
                                            Images.IndexOfKey(
                                            Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE)
                                    ' Documenti folder, created under the service node and tagged
                                    ' so the tree knows which loader handles it.
                                    NodoFiglioServizioEnterprise_Documenti =
                                        NodoFiglioServizioEnterprise.Nodes.
                                            Add(My.Resources.Documenti)
                                    NodoFiglioServizioEnterprise_Documenti.
                                        Tag =
                                        New TipoNodo(TipoNodoAlberoStruttura.
                                            CartellaDocumentiServizioEnterprise)
                                    With _
                                        NodoFiglioServizioEnterprise_Documenti.Tag
                                        .NomeServer = NomeServer
                                        .NomeDataBase = NomeDatabase
                                        .ConfigurazioneLanleRix =
                                            ConfigurazioneLanleRix
                                        .VersioneDataBase = VersioneDataBase
                                        ' The folder's GUIDs come from the parent service Tag just
                                        ' filled, so all three folders of a service share its
                                        ' organization, group and service GUIDs.
                                        .SIDOrganizzazione =
                                            NodoFiglioServizioEnterprise.Tag.SIDOrganizzazione
                                        .SIDGruppoDiServizi =
                                            NodoFiglioServizioEnterprise.Tag.SIDGruppoDiServizi
                                        .SIDServizioEnterprise =
                                            NodoFiglioServizioEnterprise.Tag.SIDServizioEnterprise
                                    End With
                                    NodoFiglioServizioEnterprise_Documenti.
                                        ImageIndex =
                                        Icone_internal.ImageListDinamica.Images.IndexOfKey(
                                            Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                    ' Folders show a closed icon normally and an open icon when
                                    ' selected.
                                    NodoFiglioServizioEnterprise_Documenti.
                                        SelectedImageIndex =
                                        Icone_internal.ImageListDinamica.Images.IndexOfKey(
                                            Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                    ' The folder is handed to its loader straight after its Tag is
                                    ' complete, because the loader reads the context from that
                                    ' Tag.
                                    CaricaDocumentiServizioEnterprisePrimoValore(NodoFiglioServizioEnterprise_Documenti)
                                    'Documenti - Fine
                                    'Gruppi di oggetti - Inzio
                                    NodoFiglioServizioEnterprise_GruppiDiOggetti =
                                        NodoFiglioServizioEnterprise.Nodes.
                                            Add(My.Resources.Gruppi_di_oggetti)
                                    ' Gruppi di oggetti folder, built the same way as Documenti
                                    ' but with its own node type and loader.
                                    NodoFiglioServizioEnterprise_GruppiDiOggetti.
                                        Tag =
                                        New TipoNodo(TipoNodoAlberoStruttura.
                                            GruppiDiOggettiServizioEnterprise)
                                    With _
                                        NodoFiglioServizioEnterprise_GruppiDiOggetti.Tag
                                        .NomeServer = NomeServer
                                        .NomeDataBase = NomeDatabase
                                        .ConfigurazioneLanleRix =
                                            ConfigurazioneLanleRix
                                        .VersioneDataBase = VersioneDataBase
                                        .SIDOrganizzazione =
                                            NodoFiglioServizioEnterprise.Tag.SIDOrganizzazione
                                        .SIDGruppoDiServizi =
                                            NodoFiglioServizioEnterprise.Tag.SIDGruppoDiServizi
                                        .SIDServizioEnterprise =
                                            NodoFiglioServizioEnterprise.Tag.SIDServizioEnterprise
                                    End With
                                    NodoFiglioServizioEnterprise_GruppiDiOggetti.
                                        ImageIndex =
                                        Icone_internal.ImageListDinamica.Images.IndexOfKey(
                                            Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoFiglioServizioEnterprise_GruppiDiOggetti.
                                        SelectedImageIndex =
                                        Icone_internal.ImageListDinamica.Images.IndexOfKey(
                                            Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                    ' Called only after the folder's Tag and icons are set,
                                    ' matching the order used for Documenti.
                                    CaricaGruppiDiOggettiPrimoValore(
                                        NodoFiglioServizioEnterprise_GruppiDiOggetti)
                                    'Gruppi di oggetti - Fine
                                    'Ruoli tecnici - Inizio
                                    If VersioneDataBase >= New Version(3, 5, 0) Then
                                        ' Third folder, tagged
                                        ' CartellaRuoliTecniciServizioEnterprise and filled with
                                        ' the same context as the other two.
                                        NodoFiglioServizioEnterprise_RuoliTecnici =
                                            NodoFiglioServizioEnterprise.Nodes.
                                                Add(My.Resources.Ruoli_tecnici)
                                        NodoFiglioServizioEnterprise_RuoliTecnici.
                                            Tag =
                                            New TipoNodo(TipoNodoAlberoStruttura.
                                                CartellaRuoliTecniciServizioEnterprise)
                                        With _
                                            NodoFiglioServizioEnterprise_RuoliTecnici.Tag
                                            .NomeServer = NomeServer
                                            .NomeDataBase = NomeDatabase
                                            .ConfigurazioneLanleRix =
                                                ConfigurazioneLanleRix
                                            .VersioneDataBase = VersioneDataBase
                                            .SIDOrganizzazione =
                                                NodoFiglioServizioEnterprise.Tag.
                                                    SIDOrganizzazione
                                            .SIDGruppoDiServizi =
                                                NodoFiglioServizioEnterprise.Tag.
                                                    SIDGruppoDiServizi
                                            .SIDServizioEnterprise =
                                                NodoFiglioServizioEnterprise.Tag.
                                                    SIDServizioEnterprise
                                        End With
                                        NodoFiglioServizioEnterprise_RuoliTecnici.
                                            ImageIndex =
                                            Icone_internal.ImageListDinamica.
                                                Images.IndexOfKey(
                                                Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        NodoFiglioServizioEnterprise_RuoliTecnici.
                                            SelectedImageIndex =
                                            Icone_internal.ImageListDinamica.
                                                Images.IndexOfKey(
                                                Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                        ' Loader for the technical roles folder, reached only when
                                        ' the version gate above passes.
                                        CaricaRuoliTecniciPrimoValore(NodoFiglioServizioEnterprise_RuoliTecnici)
                                    End If
                                    'Ruoli tecnici - Fine
                                Else
                                    ' Walks every existing child and compares GUIDs; the loop does
                                    ' not stop at a match, so NodoServizioEnterprise ends at
                                    ' Nothing after the last child.
                                    For ConteggioNodiFigli = NodoPadre.FirstNode.Index To _
                                        NodoPadre.LastNode.Index
                                        ' Every remaining child is expected to be a service node
                                        ' whose Tag holds a GUID, since error nodes were removed
                                        ' before the query ran.
                                        If CType(NodoServizioEnterprise.Tag.
                                                    SIDServizioEnterprise, Guid) =
                                            SIDServizioEnterprise Then
                                            ' On a match only the text is refreshed, so a renamed
                                            ' service updates in place and keeps its expanded
                                            ' folders and loaded subtree.
                                            FlagTestataInserita = True
                                            NodoFiglioServizioEnterprise = _
                                                NodoServizioEnterprise
                                            NodoFiglioServizioEnterprise.Text =
                                                NomeServizioEnterprise
                                        End If
                                        ' Advancing through NextNode rather than indexing keeps
                                        ' the walk aligned with the For bounds, which are taken
                                        ' before any node could be added in this row.
                                        NodoServizioEnterprise = _
                                            NodoServizioEnterprise.NextNode
                                    Next
                                    ' No child carries this GUID, so the service is new since the
                                    ' last load and is appended at the end of the list with its
                                    ' folders.
                                    If Not FlagTestataInserita Then
                                        'Documenti - Inizio
                                        NodoFiglioServizioEnterprise =
                                            NodoPadre.Nodes.Add(
                                                NomeServizioEnterprise)
                                        ' Same Tag contents as the first-load branch: the parent
                                        ' context plus this row's GUID.
                                        NodoFiglioServizioEnterprise.Tag =
                                            New TipoNodo(TipoNodoAlberoStruttura.
                                                ServizioEnterprise)
                                        With _
                                            NodoFiglioServizioEnterprise.Tag
                                            .NomeServer = NomeServer
                                            .NomeDataBase = NomeDatabase
                                            .ConfigurazioneLanleRix =
                                                ConfigurazioneLanleRix
                                            .VersioneDataBase = VersioneDataBase
                                            .SIDOrganizzazione =
                                                NodoPadre.Tag.
                                                    SIDOrganizzazione
                                            .SIDGruppoDiServizi =
                                                NodoPadre.Tag.
                                                    SIDGruppoDiServizi
                                            .SIDServizioEnterprise =
                                                SIDServizioEnterprise
                                        End With
                                        NodoFiglioServizioEnterprise.
                                            ImageIndex =
                                            Icone_internal.ImageListDinamica.
                                                Images.IndexOfKey(
                                                Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE)
                                        NodoFiglioServizioEnterprise.
                                            SelectedImageIndex =
                                            Icone_internal.ImageListDinamica.
                                                Images.IndexOfKey(
                                                Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE)
                                        ' Documenti folder for a newly appended service, built
                                        ' exactly as in the first-load branch.
                                        NodoFiglioServizioEnterprise_Documenti =
                                            NodoFiglioServizioEnterprise.Nodes _
                                                .Add(My.Resources.Documenti)
                                        NodoFiglioServizioEnterprise_Documenti _
                                            .Tag =
                                            New TipoNodo(TipoNodoAlberoStruttura.
                                                CartellaDocumentiServizioEnterprise)
                                        With _
                                            NodoFiglioServizioEnterprise_Documenti.Tag
                                            .NomeServer = NomeServer
                                            .NomeDataBase = NomeDatabase
                                            .ConfigurazioneLanleRix =
                                                ConfigurazioneLanleRix
                                            .VersioneDataBase = VersioneDataBase
                                            .SIDOrganizzazione =
                                                NodoFiglioServizioEnterprise.Tag.
                                                    SIDOrganizzazione
                                            .SIDGruppoDiServizi =
                                                NodoFiglioServizioEnterprise.Tag.
                                                    SIDGruppoDiServizi
                                            .SIDServizioEnterprise =
                                                NodoFiglioServizioEnterprise.Tag.
                                                    SIDServizioEnterprise
                                        End With
                                        NodoFiglioServizioEnterprise_Documenti.
                                            ImageIndex =
                                            Icone_internal.ImageListDinamica.
                                                Images.IndexOfKey(
                                                Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        NodoFiglioServizioEnterprise_Documenti.
                                            SelectedImageIndex =
                                            Icone_internal.ImageListDinamica.
                                                Images.IndexOfKey(
                                                Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                        ' Loader call made once the Documenti folder's Tag and
                                        ' icons are complete.
                                        CaricaDocumentiServizioEnterprisePrimoValore(NodoFiglioServizioEnterprise_Documenti)
                                        'Documenti - Fine
                                        'Gruppi di oggetti - Inzio
                                        NodoFiglioServizioEnterprise_GruppiDiOggetti =
                                            NodoFiglioServizioEnterprise.Nodes _
                                                .Add(My.Resources.Gruppi_di_oggetti)
                                        ' Gruppi di oggetti folder for the appended service, with
                                        ' the same node type and context as in the first-load
                                        ' branch.
                                        NodoFiglioServizioEnterprise_GruppiDiOggetti _
                                            .Tag =
                                            New TipoNodo(TipoNodoAlberoStruttura.
                                                GruppiDiOggettiServizioEnterprise)
                                        With _
                                            NodoFiglioServizioEnterprise_GruppiDiOggetti.Tag
                                            .NomeServer = NomeServer
                                            .NomeDataBase = NomeDatabase
                                            .ConfigurazioneLanleRix =
                                                ConfigurazioneLanleRix
                                            .VersioneDataBase = VersioneDataBase
                                            .SIDOrganizzazione =
                                                NodoFiglioServizioEnterprise.Tag.
                                                    SIDOrganizzazione
                                            .SIDGruppoDiServizi =
                                                NodoFiglioServizioEnterprise.Tag.
                                                    SIDGruppoDiServizi
                                            .SIDServizioEnterprise =
                                                NodoFiglioServizioEnterprise.Tag.
                                                    SIDServizioEnterprise
                                        End With
                                        NodoFiglioServizioEnterprise_GruppiDiOggetti.
                                            ImageIndex =
                                            Icone_internal.ImageListDinamica.
                                                Images.IndexOfKey(
                                                Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        NodoFiglioServizioEnterprise_GruppiDiOggetti.
                                            SelectedImageIndex =
                                            Icone_internal.ImageListDinamica.
                                                Images.IndexOfKey(
                                                Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                        ' Same ordering rule as above: the loader runs only after
                                        ' the folder is fully tagged.
                                        CaricaGruppiDiOggettiPrimoValore(
                                            NodoFiglioServizioEnterprise_GruppiDiOggetti)
                                        'Gruppi di oggetti - Fine
                                        'Ruoli tecnici - Inizio
                                        If VersioneDataBase >= New Version(3, 5, 0) Then
                                            ' Ruoli tecnici folder, added only when the version
                                            ' gate for 3.5.0 passes, as in the first-load branch.
                                            NodoFiglioServizioEnterprise_RuoliTecnici =
                                                NodoFiglioServizioEnterprise.
                                                    Nodes.
                                                    Add(My.Resources.Ruoli_tecnici)
                                            NodoFiglioServizioEnterprise_RuoliTecnici.
                                                Tag =
                                                New _
                                                    TipoNodo(
                                                        TipoNodoAlberoStruttura.
                                                            CartellaRuoliTecniciServizioEnterprise
                                                    )
                                            With _
                                                NodoFiglioServizioEnterprise_RuoliTecnici.Tag
                                                .NomeServer = NomeServer
                                                .NomeDataBase = NomeDatabase
                                                .ConfigurazioneLanleRix =
                                                    ConfigurazioneLanleRix
                                                .VersioneDataBase =
                                                    VersioneDataBase
                                                .SIDOrganizzazione =
                                                    NodoFiglioServizioEnterprise.
                                                        Tag.
                                                        SIDOrganizzazione
                                                .SIDGruppoDiServizi =
                                                    NodoFiglioServizioEnterprise.
                                                        Tag.
                                                        SIDGruppoDiServizi
                                                .SIDServizioEnterprise =
                                                    NodoFiglioServizioEnterprise.
                                                        Tag.
                                                        SIDServizioEnterprise
                                            End With
                                            NodoFiglioServizioEnterprise_RuoliTecnici.
                                                ImageIndex =
                                                Icone_internal.ImageListDinamica.
                                                    Images.IndexOfKey(
                                                    Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                            NodoFiglioServizioEnterprise_RuoliTecnici.
                                                SelectedImageIndex =
                                                Icone_internal.ImageListDinamica.
                                                    Images.IndexOfKey(
                                                    Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                            ' Loads the first content of the technical roles
                                            ' folder for the appended service.
                                            CaricaRuoliTecniciPrimoValore(NodoFiglioServizioEnterprise_RuoliTecnici)
                                        End If
                                        'Ruoli tecnici - Fine
                                    End If
                                End If
                            Loop
                        End If
                        ' Closes the main reader here on success; the Finally block covers the
                        ' cases where an exception interrupted the loop before this line.
                        .Close()
                    End With
                Else
                    ' A failure of the main query gives the same red ACCESSO_NEGATO placeholder as
                    ' a failed count query, so the next call removes it in the cleanup loop.
                    NodoFiglioServizioEnterprise = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    With NodoFiglioServizioEnterprise
                        .ForeColor = Color.Red
                        .Tag =
                            New TipoNodo(TipoNodoAlberoStruttura.
                                ErroreCaricamentoDatabase)
                        .ImageIndex =
                            Icone_internal.ImageListDinamica.Images.IndexOfKey(
                                Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)
                        .SelectedImageIndex =
                            Icone_internal.ImageListDinamica.Images.IndexOfKey(
                                Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)
                    End With
                End If
            End If
        Else
            ' Only a failed Open reaches this message box, with the exception text captured by the
            ' inner Catch; query failures are shown as red nodes instead.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio _
                   & ": " & Messaggio, , My.Resources.Attenzione)
        End If
        Finally
            ' The reader is closed here if it was ever opened, including when an exception left it
            ' open mid-loop.
            If Not RSTemporaneo Is Nothing Then RSTemporaneo.Close()
            ' Always runs, because the connection was created before the Try; on a connection that
            ' never opened it has no effect.
            ConnessioneDati.Close()
        ' The bar is hidden only when this call showed it, so a bar that was not used keeps its
        ' state.
        If FlagCaricaAvanzamentoLavori Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If
        ' Ends the batch started at the top and restores the cursor, so the tree repaints and the
        ' user regains control even after an exception.
        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub
End Class
